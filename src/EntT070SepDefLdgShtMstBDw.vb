Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports Byd.Connection

''' <summary>
''' 「T070SepDefLdgShtMstBDw」テーブル操作
''' </summary>
''' <remarks></remarks>
Friend Class EntT070SepDefLdgShtMstBDw
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070SepDefLdgShtMstBDw

    ''' <summary>
    ''' テーブル名
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TABLE_NAME As String = "T070SepDefLdgShtMstBDw"

    ''' <summary>
    ''' Every member shown here is Shared, so callers use the class without creating an instance;
    ''' being Friend, the constructor can only be called from within the same assembly.
    ''' </summary>
    Friend Sub New()
    End Sub

    ''' <summary>
    ''' 「明細情報」以外を取得する
    ''' </summary>
    ''' <param name="comPrintNo">帳票ID</param>
    ''' <param name="comPrintEdaNo">帳票枝番</param>
    ''' <returns>結果</returns>
    ''' <remarks></remarks>
    Public Shared Function SelectReportDefineDetailData(ByVal comPrintNo As String, _
                                                        ByVal comPrintEdaNo As String) As DataTable
        ' The query text is built first from the two report keys and the session values held in
        ' SystemContext, then handed to FillData, which runs it and returns the rows as a
        ' DataTable named after TABLE_NAME.
        Dim sql As String = SelectReportDefineDetailDataSql(comPrintNo, comPrintEdaNo)
        Return FillData(sql)
    End Function

    ''' <summary>
    ''' 「明細情報」以外を取得するSQLを作成する
    ''' </summary>
    ''' <param name="comPrintNo">帳票ID</param>
    ''' <param name="comPrintEdaNo">帳票枝番</param>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Shared Function SelectReportDefineDetailDataSql(ByVal comPrintNo As String, _
                                                            ByVal comPrintEdaNo As String) As String
        ' SQL生成
        Dim sql As StringBuilder = New StringBuilder
        ' The select list covers three item map, literal and break groups, a fourth map and
        ' literal with no break column, and then the font settings.
        sql.Append("select ")
        sql.Append("body.comreport_no ")
        sql.Append(", body.comprint_eda_no ")
        sql.Append(", body.group_no ")
        sql.Append(", body.group_eda_no ")
        sql.Append(", body.edit_kbn ")
        sql.Append(", body.datafield ")
        sql.Append(", body.item_map_nm01 ")
        sql.Append(", body.item_leteral01 ")
        sql.Append(", body.break_kbn01 ")
        sql.Append(", body.item_map_nm02 ")
        sql.Append(", body.item_leteral02 ")
        sql.Append(", body.break_kbn02 ")
        sql.Append(", body.item_map_nm03 ")
        sql.Append(", body.item_leteral03 ")
        sql.Append(", body.break_kbn03 ")
        sql.Append(", body.item_map_nm04 ")
        sql.Append(", body.item_leteral04 ")
        sql.Append(", body.font_nm ")
        sql.Append(", body.font_size ")
        sql.Append(", body.bold_kbn ")
        sql.Append(", body.underline_kbn ")
        sql.Append(", body.italic_kbn ")
        ' Each fragment begins or ends with a space so the joined pieces stay separate words;
        ' dropping one would, for example, run italic_kbn and from together into one token.
        sql.Append("from ")
        sql.Append("T070SepDefLdgShtMstBDw body ")
        sql.Append(" where ")
        ' The member and PC conditions are always applied, while the login group and user
        ' conditions below are added only when those values are set, so an empty group or user ID
        ' widens the result to every group or user under the same member and PC.
        sql.Append("body.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append(" and body.com_pc_id =  " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        ''ログイングループコードの存在チェック
        If Not String.IsNullOrEmpty(SystemContext.LoginGroupID) Then
            sql.Append(" and body.login_group_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        End If
        ''ログインユーザーコードが設定されている場合検索条件に追加
        If Not String.IsNullOrEmpty(SystemContext.LoginUserID) Then
            sql.Append(" and body.login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        End If
        ' Both report keys are written into the text through SqlHelper rather than bound as
        ' parameters, so the returned string is complete and FillData runs it as is.
        sql.Append(" and body.comreport_no = " + SqlHelper.GetSqlCharForString(comPrintNo))
        ' comprint_eda_no is written as a number literal, while comreport_no is written as a
        ' quoted string.
        sql.Append(" and body.comprint_eda_no = " + SqlHelper.GetSqlCharForNumber(comPrintEdaNo))
        ' Rows come sorted by group_no, then group_eda_no.
        sql.Append(" order by ")
        sql.Append("body.group_no")
        sql.Append(", body.group_eda_no")

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' データセット作成
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <returns>データセット</returns>
    ''' <remarks>SQLより情報を取得し、データセットを返す</remarks>
    Private Shared Function FillData(ByVal sql As String) As DataTable
        ' When no row matches, the filled table is returned with zero rows rather than Nothing.
        Dim result As DataTable = Nothing
        'INSTANCE取得
        Dim accessor As DataAccess = Nothing
        ' The accessor is obtained from DataAccess.GetInstance rather than created here, and this
        ' method does not dispose it; only the prepared query is released.
        accessor = DataAccess.GetInstance()

        Using prepared As PreparedQuery = accessor.CreatePreparedQuery(sql)
            Try
                Dim data = New DataTable()
                prepared.Fill(data)
                ' Query errors are not caught here and reach the caller.
                data.TableName = TABLE_NAME
                result = data
            Finally
                prepared.Dispose()
            End Try
        End Using

        Return result
    End Function

End Class
