Imports System.IO
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.DpcPlanTransaction
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>The data layer through the project's own entities, each test on a fresh database made from the shipped schema.</summary>
Public Class DataLayerTests
    Implements IDisposable

    Public Sub New()
        SystemContext.Initialize()
        SystemContext.SysInfo.DatabaseFile = Path.Combine(Path.GetTempPath(), "datalayer-" & Guid.NewGuid().ToString("N") & ".db")
        SystemContext.ComMemberID = "M0001"
        SystemContext.LoginGroupID = "G01"
        SystemContext.LoginUserID = "U0001"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DataAccess.GetInstance().Dispose()
        File.Delete(SystemContext.SysInfo.DatabaseFile)
    End Sub

    Private Shared Sub Execute(sql As String)
        Using query = DataAccess.GetInstance().CreatePreparedQuery(sql)
            query.ExecuteNoQuery()
        End Using
    End Sub

    <Fact>
    Public Sub SelectTsuisekiNoWaku_FindsTheLiveRange_AndSkipsExhaustedOrExpiredOnes()
        Execute("insert into T070TsuisekiNo select com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, '20000000000', '20000000099', '20000000100', '', '', '', '', '20230101000000', '1', '0' from T070TsuisekiNo")
        Execute("insert into T070TsuisekiNo select com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, '30000000000', '30000000099', '30000000000', '20000101', '', '', '', '20220101000000', '1', '0' from T070TsuisekiNo where get_ymd = '20240101000000'")
        Dim ranges = EntT070TsuisekiNo.selectTsuisekiNoWaku(DataAccess.GetInstance(), "01", "101", False)
        Assert.Equal({"10000000000"}, ranges.AsEnumerable().Select(Function(r) r("TsuisekiNoFrom").ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub DeleteTsuisekiNoWaku_ExhaustsTheRangeHoldingTheNumber()
        EntT070TsuisekiNo.DeleteTsuisekiNoWaku(DataAccess.GetInstance(), "01", "101", "10000000005")
        Assert.Equal(0, EntT070TsuisekiNo.selectTsuisekiNoWaku(DataAccess.GetInstance(), "01", "101", False).Rows.Count)
    End Sub

End Class
