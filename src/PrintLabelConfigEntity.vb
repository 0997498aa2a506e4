' Reads every column of T070PrtLblCnfMst for one form number within the current session's member,
' PC, login group and login user. SelectData gathers the five equality conditions, SelectDataSql
' turns them into c_-prefixed parameters, and SelectData then binds values under those same names.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Byd.Connection

''' <summary>
''' 「T070PrtLblCnfMst」テーブル操作
''' </summary>
''' <remarks></remarks>
Friend Class PrintLabelConfigEntity
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070PrtLblCnfMst
    ''' <summary>
    ''' テーブル名
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TABLE_NAME As String = "T070PrtLblCnfMst"
    Public Shared Function SelectData(ByVal comprint_no As String) As DataTable
        Dim result As New DataTable
        Dim conditions = New Dictionary(Of String, Object)()
        conditions.Add("com_member_id", SystemContext.ComMemberID)
        conditions.Add("com_pc_id", SystemContext.ComPcID)
        conditions.Add("login_group_id", SystemContext.LoginGroupID)
        conditions.Add("login_user_id", SystemContext.LoginUserID)
        conditions.Add("comprint_no", comprint_no)
 
        Dim sql = SelectDataSql(conditions)

        Using prepared As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql)

            Try
                ' Binding walks the same dictionary SelectDataSql used, so each :c_ name in the
                ' text gets its value.
                For Each p In conditions
                    SqlUtility.Bind(prepared, String.Format("c_{0}", p.Key), p.Value)
                Next
                prepared.Fill(result)
            Catch ex As Exception
                ' A failure is only logged, and result is still returned to the caller.
                WriteErrLog.WriteErrLog(ex)
            Finally
                prepared.Close()
            End Try
        End Using

        Return result
    End Function

    Private Shared Function SelectDataSql(ByVal conditions As Dictionary(Of String, Object)) As String
        ' For example, key comprint_no yields "comprint_no = :c_comprint_no". With the five keys
        ' from SelectData, the where clause is always present.
        Dim termKeys = From c In conditions Select String.Format("{0} = :c_{0}", c.Key)

        Dim sql As StringBuilder = New StringBuilder

        sql.Append("select * from T070PrtLblCnfMst ")

        If (termKeys.Count() > 0) Then
            sql.Append("where ")
            sql.Append(String.Join(" and ", termKeys.ToArray()))
        End If

        Return sql.ToString()
    End Function
 
End Class
