' Reads rows of table T070SepDefLdgShtMstHer, limited to the current member and PC and, where set,
' the login group and user from SystemContext. Each public query has a private method that builds
' its SQL text with SqlHelper literal formatting. SelectReportDefineHeaderData runs its SQL
' through FillData, which gets its own connection from DataAccess.GetInstance. SelectComPrintEdaNo
' runs on the accessor its caller passes in.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Friend Class EntT070SepDefLdgShtMstHer
    Inherits Z01I01V01.Entity.T070SepDefLdgShtMstHer

    ''' <summary>テーブル名称</summary>
    ''' <remarks></remarks>
    Public Const TABLE_NAME As String = "T070SepDefLdgShtMstHer"

    ''' <summary>コンストラクタ</summary>
    ''' <remarks></remarks>
    Friend Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' T070ヘッダーを取得
    ''' </summary>
    ''' <param name="comPrintNo"></param>
    ''' <param name="comPrintEdaNo"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function SelectReportDefineHeaderData(ByVal comPrintNo As String, ByVal comPrintEdaNo As String) As DataTable
        ' Returns the number, branch number, name, file name, edit_kbn and item_cnt of matching
        ' rows, or an empty table when none match.
        Dim sql As String = SelectReportDefineHeaderDataSql(comPrintNo, comPrintEdaNo)
        Return FillData(sql)
    End Function

    ''' <summary>
    ''' T070ヘッダーを取得するSQL文。
    ''' </summary>
    ''' <param name="comPrintNo"></param>
    ''' <param name="comPrintEdaNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function SelectReportDefineHeaderDataSql(ByVal comPrintNo As String, ByVal comPrintEdaNo As String) As String
        Dim sql As New StringBuilder
        sql.Append("select ")
        sql.Append("header.comprint_no ")
        sql.Append(", header.comprint_eda_no ")
        sql.Append(", header.report_nm ")
        sql.Append(", header.report_file_nm ")
        sql.Append(", header.edit_kbn ")
        sql.Append(", header.item_cnt ")
        sql.Append("from ")
        sql.Append("T070SepDefLdgShtMstHer header ")

        sql.Append("where ")
        ' Member and PC conditions are always applied. The group and user conditions below are
        ' added only when SystemContext holds a non-empty value, so a session without them matches
        ' rows of every group or user for that member and PC.
        sql.Append("header.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append(" and header.com_pc_id =  " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        If Not String.IsNullOrEmpty(SystemContext.LoginGroupID) Then
            sql.Append(" and header.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        End If
        If Not String.IsNullOrEmpty(SystemContext.LoginUserID) Then
            sql.Append(" and header.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        End If
        sql.Append(" and header.comprint_no = " & SqlHelper.GetSqlCharForString(comPrintNo))
        ' The branch number goes in as a numeric literal while the print number goes in as a
        ' string literal, so the branch number is compared as a number even though it arrives as a
        ' String.
        sql.Append(" and header.comprint_eda_no = " & SqlHelper.GetSqlCharForNumber(comPrintEdaNo))
        Return sql.ToString
    End Function

    ''' <summary>
    ''' 集計コンポーネト印刷番号枝番を取得する
    ''' </summary>
    ''' <param name="copyNo">複写番号</param>
    ''' <returns>集計コンポーネト印刷番号枝番</returns>
    ''' <remarks></remarks>
    Public Shared Function SelectComPrintEdaNo(ByVal accessor As DataAccess, ByVal comPrintNo As String, ByVal copyNo As Integer) As Integer
        ' Stays -1 when the query gives no row or a value that does not parse as an integer.
        Dim comPrintEdaNo As Integer = -1
        Dim Dt As New DataTable
        Dim recordCount As Integer = 0
        Dim sql As String = SelectComPrintEdaNoSql(comPrintNo, copyNo)
        ' Uses the caller's accessor instead of opening one through DataAccess.GetInstance, so the
        ' lookup shares the caller's connection.
        Using Query As PreparedQuery = accessor.CreatePreparedQuery(sql)
            Try
                recordCount = Query.Fill(Dt)

            Finally
                Query.Close()
            End Try
        End Using
        ' max() yields one row even when nothing matches, with a null value. Its ToString gives
        ' text that TryParse rejects, so that case also ends at -1.
        If recordCount > 0 Then
            Dim num As Integer = 0
            If Integer.TryParse(Dt.Rows(0)("comprint_eda_no").ToString(),
                                System.Globalization.NumberStyles.Any,
                                System.Globalization.CultureInfo.CurrentCulture,
                                num) Then

                comPrintEdaNo = num

            End If
        End If
        Dt.Dispose()
        Return comPrintEdaNo
    End Function

    ''' <summary>
    ''' 集計コンポーネト印刷番号枝番を取得するSQL文。
    ''' </summary>
    ''' <param name="copyNo">複写番号</param>
    ''' <returns>集計コンポーネト印刷番号枝番を取得するSQL文</returns>
    ''' <remarks></remarks>
    Private Shared Function SelectComPrintEdaNoSql(ByVal comPrintNo As String, ByVal copyNo As Integer) As String
        Dim Sql As New StringBuilder
        Sql.Append("select ")
        ' Takes the highest branch number among rows for this print number and copy number.
        Sql.Append(" max(kh.comprint_eda_no) as comprint_eda_no")
        Sql.Append(" from ")
        Sql.Append(" T070SepDefLdgShtMstHer kh ")
        Sql.Append(" where ")
        Sql.Append(" kh.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        Sql.Append(" and kh.com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        ' Unlike the header query, group and user are always in the filter here, even when
        ' SystemContext holds no value for them.
        Sql.Append(" and kh.login_group_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        Sql.Append(" and kh.login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        Sql.Append(" and kh.comprint_no = " + SqlHelper.GetSqlCharForString(comPrintNo))
        Sql.Append(" and kh.copy_no = " + SqlHelper.GetSqlCharForNumber(copyNo))
        Return Sql.ToString
    End Function

    ''' <summary>
    '''データを取得する
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <returns>データ</returns>
    ''' <remarks></remarks>
    Private Shared Function FillData(ByVal sql As String) As DataTable

        Dim out As DataTable = Nothing
        Dim accessor As DataAccess = Nothing

        'データベースオープン
        accessor = DataAccess.GetInstance()
        Using Query As PreparedQuery = accessor.CreatePreparedQuery(sql)
            Try
                Dim returnData As New DataTable
                Query.Fill(returnData)
                returnData.TableName = TABLE_NAME
                out = returnData
            Finally
                Query.Dispose()
            End Try
        End Using
        Return out
    End Function

End Class
