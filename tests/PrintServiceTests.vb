Imports System.IO
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.DpcPlanTransaction
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>LabelPrintService and ItemLabelPrintProcessor from plan rows to the label's print table, each test on a
''' fresh database (report 1100001: format 4-4-4, 12 digits, check digit kind 7).</summary>
Public Class PrintServiceTests
    Implements IDisposable

    Public Sub New()
        SystemContext.Initialize()
        SystemContext.SysInfo.DatabaseFile = Path.Combine(Path.GetTempPath(), "printservice-" & Guid.NewGuid().ToString("N") & ".db")
        SystemContext.ComMemberID = "M0001"
        SystemContext.LoginGroupID = "G01"
        SystemContext.LoginUserID = "U0001"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        LabelPrintService.RePrint_Hukusya = False
        LabelPrintService.m_Ittai = False
        LabelPrintService.m_Ittai_TenOverMeisaiFlg = False
        DataAccess.GetInstance().Dispose()
        File.Delete(SystemContext.SysInfo.DatabaseFile)
    End Sub

    Private Shared Sub Execute(sql As String)
        DataLayerTests.Execute(sql)
    End Sub

    ''' <summary>Plan kanriNo (headers _1/_2/_3 of meisai 1: a single parcel of yubin_sbt 0, tracking number
    ''' 1000000000 &amp; seqNo with its check digit) with one detail line per item name.</summary>
    Private Shared Sub AddPlan(kanriNo As String, seqNo As Integer, ParamArray items As String())
        Dim key = String.Format("'M0001', '01', 'G01', 'U0001', '{0}', 1, 0", kanriNo)
        Dim cols = "com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no"
        Execute("insert into T070DpcPlnTrxHer_1 (" & cols & ", seq_no, print_no, input_kbn, tsuiseki_no, todoke_kokyaku1_nm, todoke_kokyaku_zip) values (" &
                key & ", " & seqNo & ", '1100001', '1', '" & ItemLabelPrintProcessor.AddDigit(10000000000D + seqNo, "7") & "', '郵便 太郎', '1000001')")
        Execute("insert into T070DpcPlnTrxHer_2 (" & cols & ", yuso_kosu, yubin_sbt, horei_sbt, motochaku_sbt, kakitome_security_sbt) values (" & key & ", 1, '0', '0', '0', '0')")
        Execute("insert into T070DpcPlnTrxHer_3 (" & cols & ", del_kbn, daibiki_sbt) values (" & key & ", '0', '0')")
        For i = 0 To items.Length - 1
            Execute(String.Format("insert into T070DpcPlnTrxBDw (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, shohin_cd, shohin_nm, shohin_suryo, shohin_tanka, shohin_kingaku, tax_rate_kbn)" &
                                  " values ('M0001', '01', 'G01', 'U0001', '{0}', {1}, 'C{1:00}', '{2}', 1, {3}, {3}, '{4}')", kanriNo, i + 1, items(i), 100 * (i + 1), If(i Mod 2 = 0, "10", "8")))
        Next
    End Sub

    Private Shared Function Plans() As DataTable
        Dim data As DataTable = Nothing
        Assert.True(EntT070DpcPlnTrxHer.SelectTransactionData(data, "1 = 1"))
        Return data
    End Function

    Private Shared Function Info() As TsuisekiNoInfo
        Return New TsuisekiNoInfo With {.DigitKind = "7", .TsuisekiNoFormat = "4-4-4", .TsuisekiNoLength = "12"}
    End Function

    ''' <summary>Writes the print work rows of every plan, as printStart does.</summary>
    Private Shared Function WritePrintWork() As LabelPrintService
        Dim service As New LabelPrintService(DataAccess.GetInstance())
        Assert.True(service.Insert2PrintWork(Plans(), Info()))
        Return service
    End Function

    ''' <summary>Previews the work rows (print without printing) and gives the table the label was run with.</summary>
    Private Shared Function PreviewTable(service As LabelPrintService) As DataTable
        Assert.True(service.print(False, Nothing, True, "4-4-4", 12, False, False, 0))
        Return DirectCast(service._report.DataSource, DataTable)
    End Function

    <Theory>
    <InlineData(False, "P1|3|1 P2|3|2 P3|3|3 S2|2|1 S1|2|2")>
    <InlineData(True, "X|1|1")>
    Public Sub SetItemCnt_NumbersThePiecesOfEachParcel_AndKeepsOnlyLiveRowsOfThePrintState(reprint As Boolean, expected As String)
        ' A three-piece parcel (P*), an aggregated consignment of two (S*), a printed parcel and a deleted one.
        For Each plan In {"P3|3|Y1|", "P1|1|Y1|", "P2|2|Y1|", "S1|2||A1", "S2|1||A1", "X|1||", "Z|1||"}
            Dim v = plan.Split("|"c)
            AddPlan(v(0), 0)
            Execute(String.Format("update T070DpcPlnTrxHer_2 set yuso_kosu = {1}, yuso_kosu_eda_no = '{2}', yuso_kosu_syuyaku_no = '{3}', syuyaku_kanri_no = '{4}' where kanri_no = '{0}'",
                                  v(0), If(v(3) = "", If(v(2) = "", 1, 3), 2), v(1), v(2), v(3)))
            Execute(String.Format("update T070DpcPlnTrxHer_1 set syuyaku_kanri_no = '{1}' where kanri_no = '{0}'", v(0), v(3)))
        Next
        Execute("update T070DpcPlnTrxHer_3 set okuriprint_ymd = '2024/05/01 10:00:00' where kanri_no = 'X'")
        Execute("update T070DpcPlnTrxHer_3 set del_kbn = '1' where kanri_no = 'Z'")

        Dim dest As DataTable = Nothing
        Assert.True(New ItemLabelPrintProcessor(DataAccess.GetInstance()) With {.RePrint = reprint}.SetItemCnt(Plans(), dest))
        Assert.Equal(expected, String.Join(" ", dest.AsEnumerable().Select(Function(r) String.Join("|", r("kanri_no"), r("sou_kosu"), r("yuso_kosu")))))
    End Sub

    <Fact>
    Public Sub Insert2PrintWork_ReplacesThisMachinesWorkRows_WithOneRowPerDetailLine()
        Execute("insert into T070WrkTblPriIvc (machine_id, seq_no, kanri_no) values ('" & SystemContext.MachineId & "', 1, 'OLD')")
        Execute("update T070SigStgMst set CONSTANT01 = '100' where syscode = '53'")
        AddPlan("K2", 2)
        AddPlan("K1", 1, "菓子", "茶", "海苔")

        WritePrintWork()

        Dim rows As New DataTable
        Using query = DataAccess.GetInstance().CreatePreparedQuery("select * from T070WrkTblPriIvc order by seq_no")
            query.Fill(rows)
        End Using
        ' Plans in seq_no order; a plan without detail lines still gets its label. The bag number is the tracking
        ' number moved by the offset of setting 53.
        Assert.Equal({"1|K1|菓子|100000000015|100000001010", "2|K1|茶|100000000015|100000001010", "3|K1|海苔|100000000015|100000001010", "4|K2||100000000026|100000001021"},
                     rows.AsEnumerable().Select(Function(r) String.Join("|", r("seq_no"), r("kanri_no"), r("shohin_nm"), r("tracking_no"), r("fukuro_tracking_no"))).ToArray())
    End Sub

End Class
