' Loads the printer settings row for one form number and branch number, limited to the current
' session's member, PC, login group and login user. SelectPrinterSettingData builds the statement
' with SelectPrinterSettingDataSql and runs it through FillData. The two are coupled because only
' comprint_eda_no is a bind parameter, and FillData supplies its value. Every other condition is
' written directly into the SQL text.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Byd.Connection

''' <summary>
''' 「T070MstPrintrStg」テーブル操作
''' </summary>
''' <remarks></remarks>
Friend Class EntT070MstPrintrStg
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MstPrintrStg
    ''' <summary>
    ''' テーブル名
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TABLE_NAME As String = "T070MstPrintrStg"

    Public Shared Function SelectPrinterSettingData(ByVal comPrintNo As String, _
                                                               ByVal comPrintEdaNo As String) As DataTable
        Dim sql As String = SelectPrinterSettingDataSql(comPrintNo, comPrintEdaNo)
        Return FillData(sql, comPrintEdaNo)
    End Function

    ''' <summary>
    ''' 指定された条件で明細テーブルから情報を取得する
    ''' </summary>
    ''' <param name="comPrintNo">帳票ID</param>
    ''' <param name="comPrintEdaNo">帳票枝番</param>
    ''' <returns>印刷設定情報</returns>
    ''' <remarks></remarks>
    Private Shared Function SelectPrinterSettingDataSql(ByVal comPrintNo As String, _
                                                               ByVal comPrintEdaNo As String) As String
        ' SQL生成
        Dim sql As StringBuilder = New StringBuilder
        sql.Append("select ")
        sql.Append("  com_member_id")
        sql.Append(", com_pc_id")
        sql.Append(", login_group_id")
        sql.Append(", login_user_id")
        sql.Append(", comprint_no")
        sql.Append(", comprint_eda_no")
        sql.Append(", printer_nm")
        sql.Append(", tray_cd")
        sql.Append(", tray_nm")
        sql.Append(", yohaku_top")
        sql.Append(", yohaku_left")
        sql.Append(", ins_ymd")
        sql.Append(", upd_ymd")
        sql.Append(" from ")
        sql.Append("T070MstPrintrStg prt ")
        sql.Append(" where ")
        ' Session values and comPrintNo are placed in the text through
        ' SqlHelper.GetSqlCharForString rather than being bound as parameters.
        sql.Append(" prt.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append(" and prt.com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sql.Append(" and prt.login_group_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        sql.Append(" and prt.login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' When SysInfo.SQLType is 1, the rows are further narrowed to the local computer's name.
        If (SystemContext.SysInfo.SQLType = 1) Then
            sql.AppendLine(" and prt.machine_id = " + SqlHelper.GetSqlCharForString(My.Computer.Name))
        End If
        sql.Append(" and prt.comprint_no = " + SqlHelper.GetSqlCharForString(comPrintNo))
        ' The branch number is the only bound parameter, and FillData sets it.
        sql.Append(" and prt.comprint_eda_no = :comprint_eda_no")

        Return sql.ToString()
    End Function


    ''' <summary>
    ''' データセット作成
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <param name="comPrintEdaNo">帳票枝番</param>
    ''' <returns>データセット</returns>
    ''' <remarks>SQLより情報を取得し、データセットを返す</remarks>
    Private Shared Function FillData(ByVal sql As String, ByVal comPrintEdaNo As String) As DataTable
        Dim result As DataTable = Nothing
        'INSTANCE取得
        Dim accessor As DataAccess = Nothing
        accessor = DataAccess.GetInstance()

        Using prepared As PreparedQuery = accessor.CreatePreparedQuery(sql)
            Try
                Dim data = New DataTable()
                ' CInt converts the branch number text, e.g. "02" becomes 2. Text that is not a
                ' number throws, and with no Catch the exception leaves the function.
                prepared.SetInt("comprint_eda_no", CInt(comPrintEdaNo))
                prepared.Fill(data)
                data.TableName = TABLE_NAME
                result = data
            Finally
                prepared.Dispose()
            End Try
        End Using

        Return result
    End Function

End Class
