' Stands in for Byd.Connection.PreparedQuery (outside framework): an SQL statement on a DataAccess
' connection with ':name' parameters bound by name (without the ':').
Imports Mono.Data.Sqlite

Namespace Global.Byd.Connection

    Public Class PreparedQuery
        Implements System.IDisposable

        Private ReadOnly _owner As DataAccess
        Private _command As SqliteCommand
        Private ReadOnly _rowParameters As New List(Of String)

        Friend Sub New(owner As DataAccess, command As SqliteCommand)
            _owner = owner
            _command = command
        End Sub

        ''' <summary>Runs the SELECT into the table (columns from the select list); returns the row count.</summary>
        Public Function Fill(table As DataTable) As Integer
            Return New SqliteDataAdapter(Prepared()).Fill(table)
        End Function

        ''' <summary>Runs an INSERT, UPDATE or DELETE; returns the rows affected.</summary>
        Public Function ExecuteNoQuery() As Integer
            Return Prepared().ExecuteNonQuery()
        End Function

        ''' <summary>Runs the statement once per row, the parameters declared by SetString(name) taking the row's same-named columns.</summary>
        Public Sub Insert(data As DataTable)
            For Each row As DataRow In data.Rows
                For Each name In _rowParameters
                    Bind(name, Convert.ToString(row(name)))
                Next
                ExecuteNoQuery()
            Next
        End Sub

        Public Sub SetString(name As String)
            _rowParameters.Add(name)
        End Sub

        Public Sub SetString(name As String, value As String)
            Bind(name, value)
        End Sub

        Public Sub SetInt(name As String, value As Integer)
            Bind(name, value)
        End Sub

        Public Sub SetLong(name As String, value As Long)
            Bind(name, value)
        End Sub

        Public Sub SetDouble(name As String, value As Double)
            Bind(name, value)
        End Sub

        Public Sub SetDecimal(name As String, value As Decimal)
            Bind(name, value)
        End Sub

        ''' <summary>Dates are kept as text 'yyyy/MM/dd HH:mm:ss'.</summary>
        Public Sub SetDate(name As String, value As Date)
            Bind(name, value.ToString("yyyy/MM/dd HH:mm:ss"))
        End Sub

        Friend Sub Bind(name As String, value As Object)
            Dim key = ":" & name
            If _command.Parameters.Contains(key) Then
                _command.Parameters(key).Value = value
            Else
                _command.Parameters.Add(New SqliteParameter(key, value))
            End If
        End Sub

        Private Function Prepared() As SqliteCommand
            If _command Is Nothing Then Throw New ObjectDisposedException(NameOf(PreparedQuery))
            _command.Transaction = _owner.Transaction
            Return _command
        End Function

        Public Sub Close()
            Dispose()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _command Is Nothing Then Return
            _command.Dispose()
            _command = Nothing
        End Sub

    End Class

End Namespace
