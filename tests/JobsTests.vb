Imports System.IO
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.DpcPlanTransaction
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms

''' <summary>The jobs end to end as a caller runs them: the shipping-label dialog over the example's sample plan rows
''' (examples/ShowLabelDialog/sample-plan.sql), the test-print window, UpdateTsuisekiNo and TestPrint. Forms run under
''' Xvfb; a DialogDriver answers every message box with its first button (OK / Yes). Each test has a fresh database,
''' center store and spool folder.</summary>
Public Class JobsTests
    Inherits FreshDatabase

    ''' <summary>
    ''' The settings file is read before any test runs, because the reprint test writes print flags
    ''' into it; Dispose writes this text back so the next test starts from the same settings.
    ''' </summary>
    Private ReadOnly m_Settings As String = File.ReadAllText(SystemContext.GetPath(SystemContext.SettingsPath))

    Public Sub New()
        ' The sample plan rows are loaded into each fresh database, so every test starts from the
        ' same four rows for report 1100001.
        Execute(File.ReadAllText(SystemContext.GetPath("sample-plan.sql")))
        ' Under a test runner the program's folder (Application.StartupPath) is the runner's: name the layouts in full.
        Using query = DataAccess.GetInstance().CreatePreparedQuery("update T070SepDefLdgShtMstHer set report_file_nm = :dir || report_file_nm")
            ' The folder value ends in a separator, so joining it with report_file_nm gives a full
            ' layout path.
            query.SetString("dir", SystemContext.GetPath("printform\org\"))
            query.ExecuteNoQuery()
        End Using
    End Sub

    Public Overrides Sub Dispose()
        ' The base class closes the database and deletes its files first, and only then are the
        ' settings restored.
        MyBase.Dispose()
        File.WriteAllText(SystemContext.GetPath(SystemContext.SettingsPath), m_Settings)
    End Sub

    Private Shared Function Numbers() As String()
        ' Rows are sorted by kanri_no, so the numbers line up with P00000000001 onward; a row not
        ' yet numbered reads as an empty string.
        Return Column("select tsuiseki_no from T070DpcPlnTrxHer_1 where print_no = '1100001' order by kanri_no")
    End Function

    ''' <summary>The spooled pages, as printer/tray/file.</summary>
    Private Function Pages() As String()
        ' The spool folder is created only when something is printed, so no folder means no pages.
        If Not Directory.Exists(Spool) Then Return New String() {}
        ' Each path is made relative to the spool folder with forward slashes and then sorted,
        ' giving stable texts such as LabelPrinter1/Tray1/page-0001.png.
        Return Directory.GetFiles(Spool, "*.png", SearchOption.AllDirectories).Select(Function(f) f.Substring(Spool.Length + 1).Replace("\"c, "/"c)).OrderBy(Function(f) f).ToArray()
    End Function

    ''' <summary>The form's control of that name (late bound).</summary>
    Private Shared Function ControlNamed(form As Form, name As String) As Object
        ' The search also looks inside nested containers and takes the first match; a missing name
        ' throws because the result array is empty.
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>The dialog as the example opens it: the user's plan rows of the report code.</summary>
    Private Shared Function Dialog(code As String, Optional reprint As Boolean = False) As ShippingLabelPrintForm
        Dim data As DataTable = Nothing
        ' Both conditions are passed to the query, so only U0001's rows for this report code are
        ' loaded.
        EntT070DpcPlnTrxHer.SelectTransactionData(data, "T070DpcPlnTrxHer_1.login_user_id = 'U0001'", "T070DpcPlnTrxHer_1.print_no = '" & code & "'")
        Dim form As New ShippingLabelPrintForm With {.PrintData = data, .ComPrintNo = code, .ReportName = code, .RePrint = reprint}
        ' Show is not modal, so the form loads its labels and printer lists and the call returns
        ' at once for the test to work on it.
        form.Show()
        Return form
    End Function

    ''' <summary>Runs the action and returns the page count of the preview viewer it opened (0 if none).</summary>
    Private Shared Function Viewed(action As Action) As Integer
        Dim count As Integer = 0
        ' The preview window is modal, so its handler is queued before the action runs; a test
        ' that never opens a viewer leaves count at 0.
        DialogDriver.WhenShown(Of PrintPreviewForm)(
            Sub(viewer)
                ' Asking for a page past the end lands on the last one, so the zero-based
                ' PageIndex plus 1 gives the page count, e.g. index 2 for three pages.
                viewer.ShowPage(Integer.MaxValue)
                count = viewer.PageIndex + 1
                viewer.Close()
            End Sub)
        action()
        Return count
    End Function

    ''' <summary>Prints the report code's rows through the dialog, answering Yes; returns the messages shown.</summary>
    Private Shared Function Printed(code As String, Optional reprint As Boolean = False, Optional setUp As Action(Of ShippingLabelPrintForm) = Nothing) As List(Of String)
        ' The driver answers every question with Yes and records each message text, so the list
        ' holds the texts shown during the print.
        Using form = Dialog(code, reprint), driver As New DialogDriver
            If setUp IsNot Nothing Then setUp(form)
            ' The control comes back as Object, so PerformClick is bound late.
            ControlNamed(form, "printCommand").PerformClick()
            Return driver.Messages
        End Using
    End Function

    <Fact>
    Public Sub StartAndTestPrint_PreviewsThisMachinesWorkRows()
        ' A preview first writes this machine's work rows, which gives the test-print window data
        ' to show.
        Using form = Dialog("1100001"), driver As New DialogDriver
            Viewed(Sub() ControlNamed(form, "previewCommand").PerformClick())
        End Using
        ' With the context's member ID blank, the assert below shows that the test-print window
        ' sets it from its text box.
        SystemContext.ComMemberID = String.Empty
        Using form As New PrintTestForm, driver As New DialogDriver
            form.Show()
            ControlNamed(form, "ComMemberIDText").Text = "M0001"
            ControlNamed(form, "PCIDText").Text = "01"
            ControlNamed(form, "LoginGroupIDText").Text = "G01"
            ControlNamed(form, "LoginUserIDText").Text = "U0001"
            Assert.Equal(1, Viewed(Sub() ControlNamed(form, "TestDataCreateCommand").PerformClick()))
            Assert.Equal("M0001", SystemContext.ComMemberID)
        End Using
    End Sub

    <Fact>
    Public Sub OpenDialog_ShowsNameCountsAndDefaultPrinter_AndCancelCloses()
        Using form = Dialog("1100001")
            ' The dialog shows the report name, the sheet count and the row count: four plan rows
            ' fit on one sheet.
            Assert.Equal({"1100001", "1枚", "4件"}, {ControlNamed(form, "printNameLabel").Text, ControlNamed(form, "printCntLabel").Text, ControlNamed(form, "dataCntLabel").Text})
            Assert.Equal({"LabelPrinter1", "Tray1"}, {ControlNamed(form, "cmbPrinterName").Text, ControlNamed(form, "cmbTrayName").Text})
            Assert.True(ControlNamed(form, "PosSelectCommand").Visible)
            ControlNamed(form, "exitCommand").PerformClick()
            Assert.True(form.IsDisposed OrElse Not form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub OpenDialog_ForAReportWithoutLabelConfig_ShowsItsCounts()
        ' Without any label config rows, the dialog still counts the same one sheet and four rows.
        Execute("delete from T070PrtLblCnfMst")
        Using form = Dialog("1100001")
            Assert.Equal({"1枚", "4件"}, {ControlNamed(form, "printCntLabel").Text, ControlNamed(form, "dataCntLabel").Text})
        End Using
    End Sub

    <Fact>
    Public Sub Preview_ShowsTheLabels_WithoutNumbersOrPrintingOrTouchingThePlanRows()
        Using form = Dialog("1100001"), driver As New DialogDriver
            Assert.Equal(1, Viewed(Sub() ControlNamed(form, "previewCommand").PerformClick()))
        End Using
        ' A preview writes work rows with the placeholder number XXXXXXXXXXXX instead of drawing
        ' real numbers from the range.
        Assert.Equal(4, Column("select tracking_no from T070WrkTblPriIvc where machine_id = 'MACHINE01'").Count(Function(n) n = "XXXXXXXXXXXX"))
        ' No plan row gets a tracking number and nothing is spooled, so a preview changes neither
        ' the numbers nor the printer output.
        Assert.All(Numbers(), Sub(n) Assert.Equal("", n))
        Assert.Empty(Pages())
    End Sub

    <Fact>
    Public Sub Print_Offline_TakesNumbersFromTheLocalRange_PrintsAndMarksTheRows()
        Printed("1100001")
        ' Each number is an eleven-digit base followed by one check digit; the four rows take
        ' bases 10000000000 to 10000000003, with check digits 4, 5, 6 and 0.
        Assert.Equal({"100000000004", "100000000015", "100000000026", "100000000030"}, Numbers())
        ' The range's current number moves to 10000000004, the base after the four that were used.
        Assert.Equal({"10000000004"}, Column("select tsuiseki_no_now from T070TsuisekiNo"))
        ' Each of the four printed rows gets its print date stamped in table 3.
        Assert.Equal(4, Column("select okuriprint_ymd from T070DpcPlnTrxHer_3 where okuriprint_ymd is not null and kanri_no like 'P0000000000%'").Length)
        Assert.Equal({"LabelPrinter1/Tray1/page-0001.png"}, Pages())
    End Sub

    <Fact>
    Public Sub Print_Online_AsksTheCenterForARangeWhenTheLocalOneIsUsedUp()
        ' Setting env_kbn to '0' makes this test online, as its name states.
        Execute("update T070MemberDic set env_kbn = '0'")
        ' This current number puts the local range past its end, so the numbers must come from the
        ' center.
        Execute("update T070TsuisekiNo set tsuiseki_no_now = '10000001000'")
        Printed("1100001")
        ' The four numbers carry bases 10000001000 to 10000001003, which lie outside the local
        ' range.
        Assert.Equal({"100000010003", "100000010014", "100000010025", "100000010036"}, Numbers())
        Assert.Single(Pages())
    End Sub

    ''' <summary>
    ''' Sets the label config and system-control flags that the hand-entered-number tests rely on;
    ''' field11 defaults to "1", and the reprint tests pass "0".
    ''' </summary>
    Private Shared Sub HandNumbered(Optional field11 As String = "1")
        Execute("update T070PrtLblCnfMst set yobi5_kbn = '2'")
        Execute("update T070SysControl set field11 = '" & field11 & "'")
    End Sub

    <Theory>
    <InlineData("", "", "100000000520", "100000000531")>
    <InlineData("100000000516", "100000000903", "100000000903", "100000000914")>
    Public Sub Print_HandEnteredNumbers_ContinueFromTheStartNumber_AndAfterThePaperEndFromTheNewStart(endNo As String, newStart As String, third As String, fourth As String)
        HandNumbered()
        Printed("1100001", setUp:=
            Sub(f)
                ' The start number's base is 10000000050 with check digit 5, so the next row gets
                ' base 10000000051 with check digit 6, which is 100000000516.
                ControlNamed(f, "startTsuisekiNoText").Text = "100000000505"
                ' In the first case the paper end is unchecked, so numbering simply runs on
                ' through 520 and 531.
                ControlNamed(f, "paperEndCheckBox").Checked = endNo <> ""
                ' In the second case the paper ends at 516, so the third row jumps to the new
                ' start 903 and the fourth row follows with 914.
                ControlNamed(f, "endTsuisekiNoText").Text = endNo
                ControlNamed(f, "newStartTsuisekiNoText").Text = newStart
            End Sub)
        Assert.Equal({"100000000505", "100000000516", third, fourth}, Numbers())
        Assert.Single(Pages())
    End Sub

    <Theory>
    <InlineData("100000000501", "開始お問い合わせ番号のチェックディジットが不正です。")>
    <InlineData("10000000050", "開始お問い合わせ番号は12文字入力してください。")>
    Public Sub Print_HandEnteredNumber_IsRefused_WhenItsCheckDigitOrLengthIsWrong(start As String, message As String)
        ' The first case has the start number's base (10000000050) with check digit 1 instead of
        ' 5; the second case is eleven characters long.
        HandNumbered()
        Assert.Equal({message}, Printed("1100001", setUp:=Sub(f) ControlNamed(f, "startTsuisekiNoText").Text = start))
        ' Nothing is printed after the refusal.
        Assert.Empty(Pages())
    End Sub

    <Fact>
    Public Sub StartPosition_SkipsTheChosenPositions_OnTheFirstSheet()
        Printed("1100001", setUp:=
            Sub(f)
                DialogDriver.WhenShown(Of StartPositionForm)(
                    Sub(p)
                        ' Index 2 gives the key 2, since each index is its key, so two positions
                        ' are skipped and the four labels spill onto a second sheet.
                        p.cmbSkipLabels.SelectedIndex = 2
                        p.cmdOk.PerformClick()
                    End Sub)
                ControlNamed(f, "PosSelectCommand").PerformClick()
                ' The sheet count shown updates as soon as the start position is chosen, before
                ' printing.
                Assert.Equal("2枚", ControlNamed(f, "printCntLabel").Text)
            End Sub)
        Assert.Equal(2, Pages().Length)
        ' Skipping positions still gives all four rows a number.
        Assert.Equal(4, Numbers().Count(Function(n) n <> ""))
    End Sub

    <Fact>
    Public Sub Reprint_PrintsTheCopies_AndSavesTheDetailFlags()
        ' The first print gives the rows their numbers and one page, so the reprint below has
        ' numbered rows to copy.
        Printed("1100001")
        HandNumbered("0")
        Dim before = Numbers()
        Printed("1100001", True,
            Sub(f)
                Assert.True(ControlNamed(f, "SaiInziPanel").Visible)
                ' With a copy count of 2, the reprint adds two pages to the first print's page,
                ' making three in all.
                ControlNamed(f, "HukusuMaisuTxt").Text = "2"
                ControlNamed(f, "TodokeChk").Checked = True
                ControlNamed(f, "KibouChk").Checked = True
            End Sub)
        Assert.Equal(3, Pages().Length)
        ' A reprint keeps the tracking numbers it found.
        Assert.Equal(before, Numbers())
        ' The detail flags are saved into the settings file as a PrintControl value.
        Assert.Contains("<PrintControl>100001</PrintControl>", File.ReadAllText(SystemContext.GetPath(SystemContext.SettingsPath)))
        SystemContext.Initialize()
        Using form = Dialog("1100001", True)
            Assert.Equal({True, False, True}, {ControlNamed(form, "TodokeChk").Checked, ControlNamed(form, "IraiChk").Checked, ControlNamed(form, "KibouChk").Checked})
        End Using
    End Sub

    <Theory>
    <InlineData("0")>
    <InlineData("501")>
    Public Sub Reprint_RefusesACopyCountOutOfRange(count As String)
        Printed("1100001")
        HandNumbered("0")
        ' A copy count of 0 or 501 lies outside the allowed 1 to 500, so the reprint stops with
        ' this message.
        Dim messages = Printed("1100001", True, Sub(f) ControlNamed(f, "HukusuMaisuTxt").Text = count)
        Assert.Equal({"複数枚指示は500以下の数で入力してください。"}, messages)
        ' Only the first print's page exists.
        Assert.Single(Pages())
    End Sub

    <Fact>
    Public Sub PrinterChange_PrintsToTheChosenPrinter_AndUncheckingRestoresTheDefault()
        Printed("1100001", setUp:=
            Sub(f)
                ControlNamed(f, "chkChangePrintEnabled").Checked = True
                ControlNamed(f, "cmbPrinterName").SelectedValue = "LabelPrinter1"
                ' Tray code 1 of LabelPrinter1 is named Tray2, so choosing it moves the tray away
                ' from the default.
                ControlNamed(f, "cmbTrayName").SelectedValue = "1"
                ' Unchecking the box puts the default tray, Tray1, back in place of the chosen
                ' one.
                ControlNamed(f, "chkChangePrintEnabled").Checked = False
                Assert.Equal("Tray1", ControlNamed(f, "cmbTrayName").Text)
                ControlNamed(f, "chkChangePrintEnabled").Checked = True
                ' The page lands under LabelPrinter2 in its Tray1 folder.
                ControlNamed(f, "cmbPrinterName").SelectedValue = "LabelPrinter2"
            End Sub)
        Assert.Equal({"LabelPrinter2/Tray1/page-0001.png"}, Pages())
    End Sub

    <Fact>
    Public Sub Print_WithNoPrinterChosen_IsRefused()
        ' With no printer settings and the selection cleared, the print is refused before anything
        ' is spooled.
        Execute("delete from T070MstPrintrStg")
        Assert.Equal({"プリンタが設定されていません。プリンタを選択してください。"}, Printed("1100001", setUp:=Sub(f) ControlNamed(f, "cmbPrinterName").SelectedIndex = -1))
        Assert.Empty(Pages())
    End Sub

    <Fact>
    Public Sub Print_WithADesignatedDeliveryDateBeforeToday_IsRefused()
        ' One row's designated delivery date is set to yesterday, which is enough to refuse the
        ' whole print.
        Execute("update T070DpcPlnTrxHer_1 set haitatsushitei_ymd = '" & Date.Today.AddDays(-1).ToString("yyyyMMdd") & "' where kanri_no = 'P00000000002'")
        Assert.Equal({"配達指定日が過去の日付のデータがあるため、印刷できません。"}, Printed("1100001"))
        Assert.Empty(Pages())
        ' The refusal comes before numbering, so no row gets a number.
        Assert.All(Numbers(), Sub(n) Assert.Equal("", n))
    End Sub

    <Fact>
    Public Sub UpdateTsuisekiNo_WritesNumbersWithoutPrinting()
        ' The form is never shown; UpdateTsuisekiNo works from PrintData and ComPrintNo alone.
        Using form As New ShippingLabelPrintForm
            Dim data As DataTable = Nothing
            EntT070DpcPlnTrxHer.SelectTransactionData(data, "T070DpcPlnTrxHer_1.print_no = '1100001'")
            form.PrintData = data
            form.ComPrintNo = "1100001"
            Assert.True(form.UpdateTsuisekiNo())
        End Using
        ' Numbering without printing gives the same four numbers as an offline print.
        Assert.Equal({"100000000004", "100000000015", "100000000026", "100000000030"}, Numbers())
        ' Each row gets its numbering date while its print date stays null.
        Assert.Equal(4, Column("select tsuiseki_no_ymd from T070DpcPlnTrxHer_3 where tsuiseki_no_ymd is not null and okuriprint_ymd is null").Length)
        Assert.Empty(Pages())
    End Sub

    <Fact>
    Public Sub TestPrint_CopiesTheOtherMachinesWorkRowsUnderTheReportCode_AndPreviewsThem()
        Using form = Dialog("1100001"), driver As New DialogDriver
            ' The preview writes work rows for this machine, MACHINE01.
            Viewed(Sub() ControlNamed(form, "previewCommand").PerformClick())
        End Using
        ' Moving every work row to MACHINE02 leaves this machine with none, so anything found
        ' after TestPrint must be a copy.
        Execute("update T070WrkTblPriIvc set machine_id = 'MACHINE02'")
        ' TestPrint copies MACHINE02's rows and previews them with report 1100570's layout, which
        ' gives three pages.
        Assert.Equal(3, Viewed(Sub() Call New LabelPrintService(DataAccess.GetInstance()).TestPrint("MACHINE02", "1100570", "0")))
        ' The four copied rows are stored under this machine with the report code 1100570.
        Assert.Equal(4, Column("select comprint_no from T070WrkTblPriIvc where machine_id = 'MACHINE01'").Count(Function(c) c = "1100570"))
    End Sub

    <Fact>
    Public Sub Print_RegisteredParcels_AsksForTheReceiptList_AndRecordsItsId()
        ' Copies each conversion row with yubin_sbt '1' and kakitome_security_sbt '1', so a
        ' registered parcel finds a matching row.
        Execute("insert into T070ConvrnPslClaCgoPdt select '1', horei_sbt, motochaku_sbt, daibiki_sbt, '1', yupack_oufuk_kbn, kukoriyo_kbn, leisure_kbn, over_25kg_kbn, haitatsu_zon_shiteiyubin_sbt, haitatsushitei_sbt, haitatsushitei_yobi_sbt, jigyoshoshishobako_kbn, daibiki_matome_kbn, yumail_spsiyo_kbn, label_print_shohin_cd, tsuiseki_no_shikibetsu_cd, no_shohin_cd, yuubin_bunrui_cd from T070ConvrnPslClaCgoPdt")
        ' Only the first plan row becomes a registered parcel.
        Execute("update T070DpcPlnTrxHer_2 set yubin_sbt = '1', kakitome_security_sbt = '1' where kanri_no = 'P00000000001'")
        Dim messages = Printed("1100001")
        Assert.Contains(messages, Function(m) m.Contains("差出票"))
        ' The receipt list id recorded begins with the member ID M0001.
        Assert.Equal({"M000100000001"}, Column("select juryosyo_id from T070DpcPlnTrxHer_3 where kanri_no = 'P00000000001'"))
        Assert.Equal(2, Pages().Length) ' the labels and the receipt list
    End Sub

    <Fact>
    Public Sub Print_TimeSlotParcels_AsksForTheSlip_AndPrintsIt()
        ' Copies each conversion row with yubin_sbt '7', so the time-slot rows below find a match.
        Execute("insert into T070ConvrnPslClaCgoPdt select '7', horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, yupack_oufuk_kbn, kukoriyo_kbn, leisure_kbn, over_25kg_kbn, haitatsu_zon_shiteiyubin_sbt, haitatsushitei_sbt, haitatsushitei_yobi_sbt, jigyoshoshishobako_kbn, daibiki_matome_kbn, yumail_spsiyo_kbn, label_print_shohin_cd, tsuiseki_no_shikibetsu_cd, no_shohin_cd, yuubin_bunrui_cd from T070ConvrnPslClaCgoPdt")
        Execute("update T070DpcPlnTrxHer_2 set yubin_sbt = '7'")
        Assert.Contains(Printed("1100001"), Function(m) m.Contains("配達時間帯指定郵便控"))
        Assert.Equal(2, Pages().Length) ' the labels and the slip
    End Sub

    <Theory>
    <InlineData("ittai")>
    <InlineData("1100570")>
    <InlineData("1100783001")>
    Public Sub ReportVariants_PreviewTheirOwnLayout(code As String)
        ' ittai is not a report code: it turns on the two config flags and then prints through
        ' 1100001.
        If code = "ittai" Then
            Execute("update T070PrtLblCnfMst set ittai_picking_kbn = '1', ittai_paid_kbn = '1'")
            code = "1100001"
        End If
        ' One plan row is moved to the report code under test, so the dialog has a row to preview
        ' with that layout.
        Execute("update T070DpcPlnTrxHer_1 set print_no = '" & code & "' where kanri_no = 'P00000000101'")
        Using form = Dialog(code), driver As New DialogDriver
            ' Only a non-zero page count is checked, since the layouts differ in their page
            ' counts.
            Assert.NotEqual(0, Viewed(Sub() ControlNamed(form, "previewCommand").PerformClick()))
        End Using
    End Sub

    <Theory>
    <InlineData("", 4)>
    <InlineData("P00000000002", 0)>
    Public Sub Print_ByADestinationUserOnline_IsRefused_WhenAConsignmentSentToItWasDeleted(deleted As String, numbered As Integer)
        Execute("update T070MemberDic set env_kbn = '0'")
        ' Adds a link from member M0002 to M0001 with PC 01 and user U0001, and every plan row is
        ' sent to M0001.
        Execute("insert into T070MemberHndlngPlcLnkageDic values ('M0002', 'M0001', '01', 'U0001')")
        Execute("update T070DpcPlnTrxHer_1 set saki_com_member_id = 'M0001'")
        ' The empty case matches no kanri_no, so nothing is marked deleted and all four rows get
        ' numbers; marking P00000000002 deleted refuses the print and numbers none.
        Execute("update T070DpcPlnTrxHer_3 set del_kbn = '1' where kanri_no = '" & deleted & "'")
        Dim messages = Printed("1100001")
        Assert.Equal(deleted <> "", messages.Contains("削除されたデータが含まれているため、印刷できません。"))
        Assert.Equal(numbered, Numbers().Count(Function(n) n <> ""))
    End Sub

    <Fact>
    Public Sub Print_ByADestinationUser_AnsweredNo_KeepsTheLinkSendDates()
        Execute("insert into T070MemberHndlngPlcLnkageDic values ('M0002', 'M0001', '01', 'U0001')")
        Execute("update T070DpcPlnTrxHer_1 set saki_com_member_id = 'M0001'")
        Execute("update T070DpcPlnTrxHer_3 set saki_renkeisoshin_ymd = '2024/05/01 09:00:00'")
        ' The driver answers No to each question, so the print stops before any page is spooled.
        Using form = Dialog("1100001"), driver As New DialogDriver(answerNo:=True)
            ControlNamed(form, "printCommand").PerformClick()
        End Using
        ' All four rows keep their link-send dates after the No answer.
        Assert.Equal(4, Column("select saki_renkeisoshin_ymd from T070DpcPlnTrxHer_3 where saki_renkeisoshin_ymd is not null and kanri_no like 'P0000000000%'").Length)
        Assert.Empty(Pages())
    End Sub

    <Theory>
    <InlineData(True, "01234567890123456", "123456789012345678901234567890123456789")>
    <InlineData(False, "99999999999900000", "000000123451234567000000009999999999997")>
    Public Sub OcrCopyTest_PutsTheSampleValuesOnThePaymentSlip_WhenChecked(checked As Boolean, customerCd As String, ocr1 As String)
        ' One sample row is moved to report 1100521 so that its preview shows the payment slip.
        Execute("update T070DpcPlnTrxHer_1 set print_no = '1100521' where kanri_no = 'P00000000101'")
        Dim texts As New Dictionary(Of String, String)
        Using form = Dialog("1100521"), driver As New DialogDriver
            ControlNamed(form, "OcrCopyTest").Checked = checked
            DialogDriver.WhenShown(Of PrintPreviewForm)(
                Sub(viewer)
                    ' The viewer keeps its pages in the non-public field _pages, which is read by
                    ' reflection so that the text boxes of the first page can be collected by
                    ' name.
                    Dim pages = DirectCast(GetType(PrintPreviewForm).GetField("_pages", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(viewer), IEnumerable(Of DataDynamics.ActiveReports.Document.Page))
                    For Each box In pages(0).Controls.OfType(Of DataDynamics.ActiveReports.TextBox)()
                        texts(box.Name) = box.Text
                    Next
                    viewer.Close()
                End Sub)
            ControlNamed(form, "previewCommand").PerformClick()
        End Using
        ' When the box is checked, the slip shows the sample customer code and OCR line; when it
        ' is not, the slip shows the other values given in the test data.
        Assert.Equal({customerCd, ocr1}, {texts("txtOkyakusamaCd"), texts("txtOcrCd1")})
    End Sub

End Class
