Imports System.IO
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.CenterInterface
Imports jp.pelrora.LabelPrintClient.DpcPlanTransaction
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>The project's tracking-number and receipt code over the outside services: check digits, LabelPrintService.setTsuisekiNo
''' online (the center grants ranges and checks numbers), the receipt list and slip. Each test has a fresh database, center store and spool.</summary>
Public Class ServicesTests
    Inherits FreshDatabase

    ''' <summary>
    ''' Each row gives kind, number, and the number with its check digit appended. Kind 0 appends
    ''' nothing (12345 stays 12345). Kinds 7 and 9 append 2 and 1 to 100. Kinds 103 and 1031 differ
    ''' on the same input, 12 giving 121 and 123.
    ''' </summary>
    <Theory>
    <InlineData("0", 12345, 12345)>
    <InlineData("7", 100, 1002)>
    <InlineData("7", 10000000000, 100000000004)>
    <InlineData("9", 100, 1001)>
    <InlineData("103", 12, 121)>
    <InlineData("103", 1234, 12340)>
    <InlineData("1031", 12, 123)>
    <InlineData("1031", 1234, 12348)>
    Public Sub AddDigit_AppendsTheCheckDigitOfItsKind(kind As String, number As Long, expected As Long)
        Assert.Equal(CDec(expected), ItemLabelPrintProcessor.AddDigit(number, kind))
    End Sub

    <Fact>
    Public Sub AddDigit_RefusesAnUnknownKind()
        ' Kind "5" is not one of the handled kinds, so AddDigit throws ApplicationException.
        Assert.Throws(Of ApplicationException)(Function() ItemLabelPrintProcessor.AddDigit(100, "5"))
    End Sub

    ''' <summary>Online (env_kbn 0) parcel rows (yubin_sbt 0: code type 01, product 101) without numbers.</summary>
    Private Shared Function SetNumbers(count As Integer, Optional lastYubinSbt As String = "0") As DataTable
        ' env_kbn 0 makes the member online, so setTsuisekiNo works with the center; only the last
        ' row gets lastYubinSbt, and message becomes the assert's failure text.
        Execute("update T070MemberDic set env_kbn = '0'")
        Dim data As New DataTable
        For Each column As String In {"kanri_no", "tsuiseki_no", "tsuiseki_no_ymd", "print_no", "yubin_sbt", "horei_sbt", "motochaku_sbt", "daibiki_sbt", "kakitome_security_sbt"}
            data.Columns.Add(column)
        Next
        For i As Integer = 1 To count
            data.Rows.Add("K" & i, Nothing, Nothing, "1100001", If(i = count, lastYubinSbt, "0"), "0", "0", "0", "0")
        Next
        Dim message As String = String.Empty
        Assert.True(New LabelPrintService(DataAccess.GetInstance()).setTsuisekiNo(data, New TsuisekiNoInfo With {.DigitKind = "7"}, message), message)
        Return data
    End Function

    Private Shared Function LiveRangeStarts() As String()
        ' Returns the starting number of each live range of code type 01 and product 101.
        Return EntT070TsuisekiNo.selectTsuisekiNoWaku(DataAccess.GetInstance(), "01", "101", False).AsEnumerable().Select(Function(r) r("TsuisekiNoFrom").ToString()).ToArray()
    End Function

    <Fact>
    Public Sub SetTsuisekiNo_TakesNumbersFromTheRange()
        ' Two rows take 10000000000 and 10000000001 with their check digits, and the same range is
        ' still the only live one.
        Dim data = SetNumbers(2)
        Assert.Equal({"100000000004", "100000000015"}, data.AsEnumerable().Select(Function(r) r("tsuiseki_no").ToString()).ToArray())
        Assert.Equal({"10000000000"}, LiveRangeStarts())
    End Sub

    <Fact>
    Public Sub SetTsuisekiNo_LeavesARowThatNeedsNoPayment_ToItsOwnRule()
        ' yubin_sbt 1 (same codes) needs no payment, and the member's range allows it no numbers.
        Execute("create temp table c as select * from T070ConvrnPslClaCgoPdt; update c set yubin_sbt = '1'; insert into T070ConvrnPslClaCgoPdt select * from c; update T070MemberTuisekiNoWaku set tsuiseki_no_kosu = 0")
        Dim data = SetNumbers(2, "1")
        Assert.Equal({"100000000004", ""}, data.AsEnumerable().Select(Function(r) r("tsuiseki_no").ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub SetTsuisekiNo_AsksTheCenterForARangeWhenNoneIsLeft()
        ' With the current number moved to 10000001000 no range is left, so the center grants a
        ' range starting there, which gives 100000010003 and 100000010014.
        Execute("update T070TsuisekiNo set tsuiseki_no_now = '10000001000'")
        Dim data = SetNumbers(2)
        ' The granted range follows the numbers already handed out.
        Assert.Equal({"100000010003", "100000010014"}, data.AsEnumerable().Select(Function(r) r("tsuiseki_no").ToString()).ToArray())
        Assert.Equal({"10000001000"}, LiveRangeStarts())
    End Sub

    <Fact>
    Public Sub SetTsuisekiNo_ExhaustsTheRangeWhoseNumberTheCenterReportsUsed()
        ' Another user has already used the first number of the range.
        Dim used As New DataTable
        For Each column As String In {"UserID", "TsuisekiNo", "yubin_sbt", "horei_sbt", "motochaku_sbt", "daibiki_sbt", "kakitome_security_sbt", "print_no"}
            used.Columns.Add(column)
        Next
        used.Rows.Add("U0002", "100000000004", "0", "0", "0", "0", "0", "1100001")
        ' Reports 100000000004 to the center store as used by user U0002 before numbering starts;
        ' the local range is then treated as used up, and the row gets the first number of a new
        ' range at 10000001000.
        Call New TsuisekiNoOverlapCheckReq().Request(used, Nothing, Nothing, New Hashtable)

        Dim data = SetNumbers(1)
        Assert.Equal("100000010003", data.Rows(0)("tsuiseki_no").ToString())
        Assert.Equal({"10000001000"}, LiveRangeStarts())
    End Sub

    <Fact>
    Public Sub PrintJuryoshoAndHaiSiteiHikae_PrintTheListAndTheSlipOnTheDefaultPrinter()
        ' Two plans with only headers 1 and 2, each naming its recipient after its kanri_no and
        ' with kakitome_security_sbt 1.
        For Each k In {"K1", "K2"}
            Execute("insert into T070DpcPlnTrxHer_1 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no, todoke_kokyaku1_nm) values ('M0001', '01', 'G01', 'U0001', '" & k & "', 1, 1, '" & k & " 様')")
            Execute("insert into T070DpcPlnTrxHer_2 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no, kakitome_security_sbt) values ('M0001', '01', 'G01', 'U0001', '" & k & "', 1, 1, '1')")
        Next
        Dim data As New DataTable
        For Each column As String In {"kanri_no", "tracking_no_fmt", "juryosyo_id", "tsuiseki_no"}
            data.Columns.Add(column)
        Next
        data.Rows.Add("K1", "1000-0000-0004", "M000100000001", "100000000004")
        data.Rows.Add("K2", "1000-0000-0015", "M000100000001", "100000000015")
        ' The receipt list for this id and the slip both go to the default printer, which spools
        ' into LabelPrinter1's Tray1, and they leave two page files between them.
        ItemLabelPrintProcessor.PrintJuryosho("M000100000001", data)
        ItemLabelPrintProcessor.PrintHaiSiteiHikae(data)
        Dim tray As String = Path.Combine(SystemContext.SysInfo.SpoolFolder, "LabelPrinter1", "Tray1")
        Assert.Equal(2, Directory.GetFiles(tray, "page-*.png").Length)
    End Sub

End Class
