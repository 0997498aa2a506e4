' SKELETON (to be replaced): stands in for Byd.Connection.DataAccess.
Namespace Global.Byd.Connection

    Public Class DataAccess
        Public Sub BeginTransaction()
        End Sub
        Public Sub Commit()
        End Sub
        Public Function CreatePreparedQuery(sql As String) As Global.Byd.Connection.PreparedQuery
            Throw New NotImplementedException()
        End Function
        Public Sub Dispose()
        End Sub
        Public Shared Function GetInstance() As Global.Byd.Connection.DataAccess
            Throw New NotImplementedException()
        End Function
        Public Sub Rollback()
        End Sub
    End Class

End Namespace
