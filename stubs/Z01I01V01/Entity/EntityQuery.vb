' Shared query code of the entity stand-ins in this folder (no outside type of its own).
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Friend Module EntityQuery

        ''' <summary>Runs a SELECT on the shared connection; see QueryOn.</summary>
        Friend Function Query(sql As String, ParamArray args() As Object) As DataTable
            Return QueryOn(DataAccess.GetInstance(), sql, args)
        End Function

        ''' <summary>Runs a SELECT. :com_member_id, :com_pc_id, :login_group_id and :login_user_id take the login
        ''' context; args give further parameters as name, value pairs.</summary>
        Friend Function QueryOn(accessor As DataAccess, sql As String, ParamArray args() As Object) As DataTable
            Dim table As New DataTable
            Using prepared = Prepare(accessor, sql, args)
                prepared.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>Runs an INSERT, UPDATE or DELETE on the shared connection, parameters as in QueryOn.</summary>
        Friend Function Execute(sql As String, ParamArray args() As Object) As Integer
            Using prepared = Prepare(DataAccess.GetInstance(), sql, args)
                Return prepared.ExecuteNoQuery()
            End Using
        End Function

        ''' <summary>The first row, or Nothing when there is none.</summary>
        Friend Function FirstRow(table As DataTable) As DataRow
            Return If(table.Rows.Count > 0, table.Rows(0), Nothing)
        End Function

        Private Function Prepare(accessor As DataAccess, sql As String, args() As Object) As PreparedQuery
            Dim prepared = accessor.CreatePreparedQuery(sql)
            prepared.Bind("com_member_id", SystemContext.ComMemberID)
            prepared.Bind("com_pc_id", SystemContext.ComPcID)
            prepared.Bind("login_group_id", SystemContext.LoginGroupID)
            prepared.Bind("login_user_id", SystemContext.LoginUserID)
            For i = 0 To args.Length - 2 Step 2
                prepared.Bind(CStr(args(i)), If(args(i + 1), DBNull.Value))
            Next
            Return prepared
        End Function

    End Module

End Namespace
