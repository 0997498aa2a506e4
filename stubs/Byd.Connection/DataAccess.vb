' Stands in for Byd.Connection.DataAccess (outside framework): one connection to the SQLite file named by
' SystemContext.SysInfo.DatabaseFile (created from SysInfo.SchemaFile when missing), with its own transaction.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.Byd.Connection

    Public Class DataAccess

        Private Shared _instance As DataAccess
        Private ReadOnly _path As String
        Private _connection As SqliteConnection
        Private _transaction As SqliteTransaction

        Shared Sub New()
            ' SQLite lacks the Access functions the given SQL calls; isnull is an SQLite keyword, see Prepare.
            SqliteFunction.RegisterFunction(GetType(ValFunction))
            SqliteFunction.RegisterFunction(GetType(StrFunction))
            SqliteFunction.RegisterFunction(GetType(JetIsNullFunction))
        End Sub

        Private Sub New(path As String)
            _path = path
            Dim create = Not File.Exists(path)
            If create Then Directory.CreateDirectory(System.IO.Path.GetDirectoryName(path))
            _connection = New SqliteConnection("Data Source=" & path)
            _connection.Open()
            If create Then
                Using transaction = _connection.BeginTransaction(), command = _connection.CreateCommand()
                    command.Transaction = transaction
                    command.CommandText = File.ReadAllText(SystemContext.GetPath(SystemContext.SysInfo.SchemaFile))
                    command.ExecuteNonQuery()
                    transaction.Commit()
                End Using
            End If
        End Sub

        ''' <summary>The shared connection; a new one when the configured database file has changed.</summary>
        Public Shared Function GetInstance() As DataAccess
            Dim path = DatabasePath()
            If _instance Is Nothing OrElse _instance._path <> path Then
                If _instance IsNot Nothing Then _instance.Dispose()
                _instance = New DataAccess(path)
            End If
            Return _instance
        End Function

        ''' <summary>A connection of its own to the configured database.</summary>
        Friend Shared Function Open() As DataAccess
            Return New DataAccess(DatabasePath())
        End Function

        Private Shared Function DatabasePath() As String
            Return SystemContext.GetPath(SystemContext.SysInfo.DatabaseFile)
        End Function

        ''' <summary>Starts a transaction unless one is already open.</summary>
        Public Sub BeginTransaction()
            If _transaction Is Nothing Then _transaction = _connection.BeginTransaction()
        End Sub

        ''' <summary>Commits the open transaction; nothing when none is open.</summary>
        Public Sub Commit()
            If _transaction Is Nothing Then Return
            _transaction.Commit()
            _transaction = Nothing
        End Sub

        ''' <summary>Rolls the open transaction back; nothing when none is open.</summary>
        Public Sub Rollback()
            If _transaction Is Nothing Then Return
            _transaction.Rollback()
            _transaction = Nothing
        End Sub

        Public Function CreatePreparedQuery(sql As String) As PreparedQuery
            Dim command = _connection.CreateCommand()
            command.CommandText = Prepare(sql)
            Return New PreparedQuery(Me, command)
        End Function

        Friend ReadOnly Property Transaction As SqliteTransaction
            Get
                Return _transaction
            End Get
        End Property

        ''' <summary>Maps the one-argument Access isnull( (outside string literals) to the registered jet_isnull.</summary>
        Friend Shared Function Prepare(sql As String) As String
            Dim parts = sql.Split("'"c)
            For i = 0 To parts.Length - 1 Step 2
                parts(i) = Regex.Replace(parts(i), "\bisnull\s*\(", "jet_isnull(", RegexOptions.IgnoreCase)
            Next
            Return String.Join("'", parts)
        End Function

        Public Sub Dispose()
            If _connection Is Nothing Then Return
            Rollback()
            _connection.Dispose()
            _connection = Nothing
            If _instance Is Me Then _instance = Nothing
        End Sub

        ''' <summary>Access Val: the number at the start of the text (blanks skipped), 0 when none.</summary>
        <SqliteFunction(Name:="val", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Friend Class ValFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(args() As Object) As Object
                Dim m = Regex.Match(Convert.ToString(args(0), Globalization.CultureInfo.InvariantCulture).Replace(" ", ""), "^[+-]?(\d+\.?\d*|\.\d+)")
                Dim number As Decimal = 0
                If m.Success Then number = Decimal.Parse(m.Value, Globalization.CultureInfo.InvariantCulture)
                If number = Decimal.Truncate(number) Then Return CLng(number)
                Return CDbl(number)
            End Function
        End Class

        ''' <summary>Access Str: a number as invariant text.</summary>
        <SqliteFunction(Name:="str", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Friend Class StrFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(args() As Object) As Object
                If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
                Return Convert.ToString(args(0), Globalization.CultureInfo.InvariantCulture)
            End Function
        End Class

        ''' <summary>Access one-argument IsNull.</summary>
        <SqliteFunction(Name:="jet_isnull", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Friend Class JetIsNullFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(args() As Object) As Object
                Return If(args(0) Is Nothing OrElse TypeOf args(0) Is DBNull, 1L, 0L)
            End Function
        End Class

    End Class

End Namespace
