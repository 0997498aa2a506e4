Imports System.IO
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>Base of the test classes that need a database: each test gets a fresh one made from the shipped schema and
''' master data, its own center store and spool folder, and the seed context (member M0001, PC 01, group G01, user U0001).</summary>
Public MustInherit Class FreshDatabase
    Implements IDisposable

    Protected ReadOnly Spool As String

    Protected Sub New()
        SystemContext.Initialize()
        Dim basePath As String = Path.Combine(Path.GetTempPath(), "test-" & Guid.NewGuid().ToString("N"))
        Spool = basePath & "-spool"
        SystemContext.SysInfo.DatabaseFile = basePath & ".db"
        SystemContext.SysInfo.CenterStore = basePath & "-center.db"
        SystemContext.SysInfo.SpoolFolder = Spool
        SystemContext.ComMemberID = "M0001"
        SystemContext.LoginGroupID = "G01"
        SystemContext.LoginUserID = "U0001"
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        DataAccess.GetInstance().Dispose()
        File.Delete(SystemContext.SysInfo.DatabaseFile)
        File.Delete(SystemContext.SysInfo.CenterStore)
        If Directory.Exists(Spool) Then Directory.Delete(Spool, True)
    End Sub

    Friend Shared Sub Execute(sql As String)
        Using query = DataAccess.GetInstance().CreatePreparedQuery(sql)
            query.ExecuteNoQuery()
        End Using
    End Sub

    ''' <summary>The first column of the rows of a query, as text.</summary>
    Friend Shared Function Column(sql As String) As String()
        Dim table As New DataTable
        Using query = DataAccess.GetInstance().CreatePreparedQuery(sql)
            query.Fill(table)
        End Using
        Return table.AsEnumerable().Select(Function(r) r(0).ToString()).ToArray()
    End Function

End Class
