' SKELETON (to be replaced): stands in for Byd.Connection.PreparedQuery.
Namespace Global.Byd.Connection

    Public Class PreparedQuery
        Implements System.IDisposable
        Public Sub Close()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
        Public Function ExecuteNoQuery() As Integer
            Throw New NotImplementedException()
        End Function
        Public Function Fill(table As DataTable) As Integer
            Throw New NotImplementedException()
        End Function
        Public Sub Insert(data As DataTable)
        End Sub
        Public Sub SetDate(name As String, value As Date)
        End Sub
        Public Sub SetDecimal(name As String, value As Decimal)
        End Sub
        Public Sub SetDouble(name As String, value As Double)
        End Sub
        Public Sub SetInt(name As String, value As Integer)
        End Sub
        Public Sub SetLong(name As String, value As Long)
        End Sub
        Public Sub SetString(name As String)
        End Sub
        Public Sub SetString(name As String, value As String)
        End Sub
    End Class

End Namespace
