Imports System.IO
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.DpcPlanTransaction
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>LabelPrintService and ItemLabelPrintProcessor from plan rows to the label's print table, each test on a
''' fresh database (report 1100001: format 4-4-4, 12 digits, check digit kind 7).</summary>
Public Class PrintServiceTests
    Inherits FreshDatabase

    ''' <summary>
    ''' m_Ittai_TenOverMeisaiFlg is Shared and the IttaiControl test sets it to True, so it is
    ''' cleared here, before the base Dispose, to keep it from carrying into later tests in the same
    ''' process.
    ''' </summary>
    Public Overrides Sub Dispose()
        LabelPrintService.m_Ittai_TenOverMeisaiFlg = False
        MyBase.Dispose()
    End Sub

    ''' <summary>Plan kanriNo (headers _1/_2/_3 of meisai 1: a single parcel of yubin_sbt 0, tracking number
    ''' 10000000000 + seqNo with its check digit) with one detail line per item name.</summary>
    Private Shared Sub AddPlan(kanriNo As String, seqNo As Integer, ParamArray items As String())
        ' These values fill the seven key columns of cols in the same order, so all three header
        ' rows of a plan share its kanri_no, meisai_no 1 and meisai_eda_no 0.
        Dim key = String.Format("'M0001', '01', 'G01', 'U0001', '{0}', 1, 0", kanriNo)
        Dim cols = "com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no"
        ' The tracking number is 10000000000 + seqNo with the kind 7 check digit appended by
        ' AddDigit; seqNo 1 gives 100000000015 and seqNo 2 gives 100000000026, the values
        ' Insert2PrintWork is expected to copy.
        Execute("insert into T070DpcPlnTrxHer_1 (" & cols & ", seq_no, print_no, input_kbn, tsuiseki_no, todoke_kokyaku1_nm, todoke_kokyaku_zip) values (" &
                key & ", " & seqNo & ", '1100001', '1', '" & ItemLabelPrintProcessor.AddDigit(10000000000D + seqNo, "7") & "', '郵便 太郎', '1000001')")
        ' Header 2 describes one parcel (yuso_kosu 1) with every kind column at 0, so no special
        ' handling for payment, registration or cash on delivery applies.
        Execute("insert into T070DpcPlnTrxHer_2 (" & cols & ", yuso_kosu, yubin_sbt, horei_sbt, motochaku_sbt, kakitome_security_sbt) values (" & key & ", 1, '0', '0', '0', '0')")
        Execute("insert into T070DpcPlnTrxHer_3 (" & cols & ", del_kbn, daibiki_sbt) values (" & key & ", '0', '0')")
        ' Line i + 1 gets item code C01, C02, … and price and amount 100 × (i + 1), with tax rate
        ' kbn 10 for even i and 8 for odd i; for three items that gives 100 (10), 200 (8), 300
        ' (10). With no items the loop never runs, which leaves a plan without detail lines.
        For i = 0 To items.Length - 1
            Execute(String.Format("insert into T070DpcPlnTrxBDw (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, shohin_cd, shohin_nm, shohin_suryo, shohin_tanka, shohin_kingaku, tax_rate_kbn)" &
                                  " values ('M0001', '01', 'G01', 'U0001', '{0}', {1}, 'C{1:00}', '{2}', 1, {3}, {3}, '{4}')", kanriNo, i + 1, items(i), 100 * (i + 1), If(i Mod 2 = 0, "10", "8")))
        Next
    End Sub

    ''' <summary>
    ''' The condition "1 = 1" selects every plan row, and the assert fails the test when the select
    ''' reports failure, so callers always receive a filled table.
    ''' </summary>
    Private Shared Function Plans() As DataTable
        Dim data As DataTable = Nothing
        Assert.True(EntT070DpcPlnTrxHer.SelectTransactionData(data, "1 = 1"))
        Return data
    End Function

    ''' <summary>
    ''' The tracking-number settings of report 1100001: check digit kind 7, format 4-4-4, length 12.
    ''' </summary>
    Private Shared Function Info() As TsuisekiNoInfo
        Return New TsuisekiNoInfo With {.DigitKind = "7", .TsuisekiNoFormat = "4-4-4", .TsuisekiNoLength = "12"}
    End Function

    ''' <summary>Writes the print work rows of every plan, as printStart does.</summary>
    Private Shared Sub WritePrintWork()
        ' Plans() is read at the moment of the call, so every AddPlan and update a test makes must
        ' come before WritePrintWork.
        Assert.True(New LabelPrintService(DataAccess.GetInstance()).Insert2PrintWork(Plans(), Info()))
    End Sub

    ''' <summary>The print table of the first work key with its label row, built as printProcess builds it.</summary>
    Private Shared Function PrintTable(isPreview As Boolean) As DataTable
        ' selectPrintWorkDataInit runs before selectPrintWorkData reads the work rows of the first
        ' key, and only keys.Rows(0) is used, so each test builds the table of a single plan.
        Dim processor As New ItemLabelPrintProcessor(DataAccess.GetInstance())
        Dim keys, work, define, label, printer, header, detail As DataTable
        processor.selectPrintKeyData(keys)
        processor.selectPrintWorkDataInit()
        processor.selectPrintWorkData(keys.Rows(0), work)
        processor.selectReportDefineData("1100001", define)
        processor.selectLabelSettingData("1100001", label)
        processor.selectPrinterSettingData("1100001", 0, printer)
        processor.selectReportDefineHeaderData("1100001", 0, header)
        processor.selectReportDefineDetailData("1100001", 0, detail)
        Dim configSet As New DataSet
        ' The five setting tables travel together in one DataSet, which createPrintTable and both
        ' set methods read.
        configSet.Tables.AddRange({define, label, printer, header, detail})
        Dim table = ItemLabelPrintProcessor.createPrintTable(configSet)
        Dim row As DataRow = table.NewRow()
        ' yobi2_kbn of the label settings carries the tracking-number format (the
        ' SetPrintDataToPrintTable theory changes it), and yobi3_kbn is converted to Integer
        ' before it is passed on.
        processor.setPrintDataToPrintTable(configSet, work.Rows(0), row, label.Rows(0)("yobi2_kbn"), CInt(label.Rows(0)("yobi3_kbn")), isPreview, False)
        table.Rows.Add(row)
        ' The item lines are written into the same row after it has been added to the table, taken
        ' from all work rows of the key.
        processor.setPrintShohinDataToPrintTable(configSet, work, row)
        Return table
    End Function

    ''' <summary>A step printout applies to the print table before the report runs. (The report itself needs a layout
    ''' under the program's startup folder, which is the test runner's here.)</summary>
    Private Shared Function PrintoutStep(name As String, ParamArray args As Object()) As DataTable
        ' The step methods are non-public instance methods, so they are found by name through
        ' reflection and called on a new processor; an exception thrown inside arrives wrapped in
        ' TargetInvocationException.
        Dim method = GetType(ItemLabelPrintProcessor).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return DirectCast(method.Invoke(New ItemLabelPrintProcessor(DataAccess.GetInstance()), args), DataTable)
    End Function

    ''' <summary>
    ''' Each plan string is kanri_no|yuso_kosu_eda_no|yuso_kosu_syuyaku_no|syuyaku_kanri_no; each
    ''' expected entry is kanri_no|sou_kosu|yuso_kosu of a row SetItemCnt returns, in its order.
    ''' sou_kosu comes out as the count of the group's pieces and yuso_kosu as the piece's own eda
    ''' number (P3 gives 3|3 and S1 gives 2|2), and W keeps its trailing spaces.
    ''' </summary>
    <Theory>
    <InlineData(False, "W  |1|1 P1|3|1 P2|3|2 P3|3|3 S2|2|1 S1|2|2")>
    <InlineData(True, "X|1|1")>
    Public Sub SetItemCnt_NumbersThePiecesOfEachParcel_AndKeepsOnlyLiveRowsOfThePrintState(reprint As Boolean, expected As String)
        ' A three-piece parcel (P*), an aggregated consignment of two (S*), a printed parcel, a deleted one and a
        ' kanri_no padded with spaces.
        For Each plan In {"P3|3|Y1|", "P1|1|Y1|", "P2|2|Y1|", "S1|2||A1", "S2|1||A1", "X|1||", "Z|1||", "W  |1||"}
            ' The yuso_kosu written is 2 for the consignment rows, 3 for the parcel rows that have
            ' a syuyaku number and 1 for the others, which is the size of each group.
            Dim v = plan.Split("|"c)
            AddPlan(v(0), 0)
            Execute(String.Format("update T070DpcPlnTrxHer_2 set yuso_kosu = {1}, yuso_kosu_eda_no = '{2}', yuso_kosu_syuyaku_no = '{3}', syuyaku_kanri_no = '{4}' where kanri_no = '{0}'",
                                  v(0), If(v(3) = "", If(v(2) = "", 1, 3), 2), v(1), v(2), v(3)))
            ' Header 1 gets the same syuyaku_kanri_no as header 2, so both tables agree on the
            ' consignment.
            Execute(String.Format("update T070DpcPlnTrxHer_1 set syuyaku_kanri_no = '{1}' where kanri_no = '{0}'", v(0), v(3)))
        Next
        ' A print time marks X as already printed, and del_kbn 1 marks Z as deleted; Z appears in
        ' neither expected list.
        Execute("update T070DpcPlnTrxHer_3 set okuriprint_ymd = '2024/05/01 10:00:00' where kanri_no = 'X'")
        Execute("update T070DpcPlnTrxHer_3 set del_kbn = '1' where kanri_no = 'Z'")

        Dim dest As DataTable = Nothing
        ' RePrint chooses which live rows are kept: a normal run drops the printed X, and a
        ' reprint keeps only X.
        Assert.True(New ItemLabelPrintProcessor(DataAccess.GetInstance()) With {.RePrint = reprint}.SetItemCnt(Plans(), dest))
        Assert.Equal(expected, String.Join(" ", dest.AsEnumerable().Select(Function(r) String.Join("|", r("kanri_no"), r("sou_kosu"), r("yuso_kosu")))))
    End Sub

    <Fact>
    Public Sub Insert2PrintWork_ReplacesThisMachinesWorkRows_WithOneRowPerDetailLine()
        ' A leftover work row of this machine, with kanri_no OLD, must be gone afterwards, because
        ' the expected rows hold only K1 and K2.
        Execute("insert into T070WrkTblPriIvc (machine_id, seq_no, kanri_no) values ('" & SystemContext.MachineId & "', 1, 'OLD')")
        ' Setting 53 gives the bag-number offset of 100: 10000000001 + 100 = 10000000101, which
        ' with its check digit becomes the expected 100000001010.
        Execute("update T070SigStgMst set CONSTANT01 = '100' where syscode = '53'")
        ' K2 is inserted first, with seqNo 2 and no items, so the expected order (K1's three lines
        ' first) shows that the rows follow seq_no and not the insertion order.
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

    <Theory>
    <InlineData("4-4-4", "0", False, "1000-0000-0015|0015")>
    <InlineData("12", "0", False, "100000000015|0015")>
    <InlineData("4-4-4", "2", False, "|0015")>
    <InlineData("4-4-4", "2", True, "1000-0000-0015|0015")>
    Public Sub SetPrintDataToPrintTable_CutsTheTrackingNumberByTheConfigsFormat_OrHidesItOnPrintWhenSet(format As String, display As String, isPreview As Boolean, expected As String)
        ' With no where clause this sets every label config row. yobi2_kbn "4-4-4" hyphenates the
        ' number and "12" leaves it whole. With yobi5_kbn "2" the formatted number is empty when
        ' printing but still shown in a preview, and the last four digits are filled in every
        ' case.
        Execute("update T070PrtLblCnfMst set yobi2_kbn = '" & format & "', yobi5_kbn = '" & display & "'")
        AddPlan("K1", 1, "菓子")
        WritePrintWork()

        Dim row = PrintTable(isPreview).Rows(0)

        Assert.Equal(expected, row("tracking_no_fmt").ToString() & "|" & row("tracking_no_under4").ToString())
    End Sub

    <Theory>
    <InlineData("101010", "|依頼 花子||菓子||2024/06/01")>
    <InlineData("010101", "郵便 太郎||1500||なまもの|")>
    Public Sub HukusyaControl_BlanksTheSectionsOfItsMask(mask As String, expected As String)
        AddPlan("K1", 1, "菓子")
        ' Header 1 supplies the requester name and the delivery date, header 2 the article text
        ' and header 3 the cash-on-delivery amount 1500, so every checked column has a value the
        ' mask can remove.
        Execute("update T070DpcPlnTrxHer_1 set goirai_kokyaku1_nm = '依頼 花子', haitatsushitei_ymd = '20240601'")
        Execute("update T070DpcPlnTrxHer_2 set kiji1_nm = 'なまもの'")
        Execute("update T070DpcPlnTrxHer_3 set daibiki_shinadai_kingaku = 1500")
        WritePrintWork()

        ' In both cases the six checked columns are blanked exactly where the mask has a 1,
        ' position by position, and the others keep their values.
        Dim row = PrintoutStep("HukusyaControl", PrintTable(True), mask).Rows(0)

        Assert.Equal(expected, String.Join("|", {"receiver_nm_1", "kokyaku_nm_1", "payment_amt", "shohin_nm001", "kiji_nm_1", "delivery_appoint_ymd"}.Select(Function(c) row(c).ToString())))
    End Sub

    <Fact>
    Public Sub IttaiControl_SpreadsMoreThanTenItemsOverTheLabelAndItsCopy_WithTheTotalsAndTaxOfAll()
        ' The twelve lines cost 100 to 1200: 7800 in all, 3600 on the lines taxed at 10 and 4200
        ' on those taxed at 8, which are the totals expected on both rows.
        AddPlan("202405010001", 1, Enumerable.Range(1, 12).Select(Function(i) "品" & i).ToArray())
        WritePrintWork()
        ' printProcess marks the label and adds a copy for each further ten lines.
        Dim table = PrintTable(True)
        ' As in printProcess, the original row is flagged 1 and a copy flagged 0 is added for the
        ' lines beyond ten, and the shared flag for more than ten lines is set; Dispose clears
        ' that flag.
        table.Rows(0)("ittai_okurijoprint_flg") = "1"
        table.Rows.Add(table.Rows(0).ItemArray)("ittai_okurijoprint_flg") = "0"
        LabelPrintService.m_Ittai_TenOverMeisaiFlg = True

        ' Afterwards the row with ittai_seikyuprint_flg 0 carries items 1 to 10 and the row with 1
        ' carries items 11 and 12, while each row holds the totals and tax of all twelve.
        Dim rows = PrintoutStep("IttaiControl", table).Rows

        Assert.Equal({"0|品1|品10|7800|4200|3600|638", "1|品11|品12|7800|4200|3600|638"},
                     rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r("ittai_seikyuprint_flg"), r("ittai_shohin_nm1"), r(If(r("ittai_seikyuprint_flg") = "0", "ittai_shohin_nm10", "ittai_shohin_nm2")),
                                                                           r("ittai_seikyugoukei_amt"), r("ittai_percent8_goukei_amt"), r("ittai_percent10_goukei_amt"), r("ittai_seikyushohizei_amt"))).ToArray())
    End Sub

    <Fact>
    Public Sub IttaiControl_PassesAFailureOn_InsteadOfAPartlyEditedTable()
        AddPlan("K1", 1, "品")
        WritePrintWork()

        ' A FormatException raised inside IttaiControl reaches the caller, wrapped by the
        ' reflective call, and no table is returned.
        Dim failure = Assert.Throws(Of Reflection.TargetInvocationException)(Function() PrintoutStep("IttaiControl", PrintTable(True)))
        Assert.IsType(Of FormatException)(failure.InnerException)
    End Sub

    <Fact>
    Public Sub SetDaihyoTsuisekiNo_FailsForABundleWithoutAParentNumber_WhateverALaterBundleGives()
        Dim data As New DataTable
        ' Only the columns SetDaihyoTsuisekiNo is given here, all of them strings.
        For Each columnName In {"syuyaku_kanri_no", "yuso_kosu_syuyaku_no", "yuso_kosu_eda_no", "yubin_sbt", "tsuiseki_no", "daihyo_tsuiseki_no", "todoke_kokyaku1_nm", "todoke_kokyaku2_nm"}
            data.Columns.Add(columnName)
        Next
        ' A consignment whose first piece has no number yet, then a parcel of two whose first piece has one.
        data.Rows.Add("A1", "", "1", "0", "", "-", "郵便", "太郎")
        data.Rows.Add("A1", "", "2", "0", "", "-", "郵便", "太郎")
        data.Rows.Add("", "Y1", "1", "0", "100000000004", "-", "配達", "花子")
        data.Rows.Add("", "Y1", "2", "0", "100000000015", "-", "配達", "花子")
        Dim name As String = Nothing

        Assert.False(New LabelPrintService(DataAccess.GetInstance()).SetDaihyoTsuisekiNo(data, name))
        Assert.Equal("郵便　太郎", name)
    End Sub

End Class
