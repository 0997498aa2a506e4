Imports System.IO
Imports Byd.Connection
Imports DataDynamics.ActiveReports
Imports jp.pelrora.LabelPrintClient.DpcPlanTransaction
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>The label reports through the project's report classes, each test on a fresh database and spool folder.</summary>
Public Class ReportTests
    Inherits FreshDatabase

    ' A 2 x 3 inch page holding three 1-inch label positions, one below the other.
    Private Const SmallLayout As String =
        "<ActiveReportsLayout><Sections><Section Type=""Detail"" Name=""Detail1"" Height=""1440"">" &
        "<Control Type=""AR.Image"" Name=""Picture1"" Left=""0"" Top=""0"" Width=""2880"" Height=""1440"" />" &
        "<Control Type=""AR.Field"" Name=""txtName"" DataField=""name"" Left=""144"" Top=""144"" Width=""2000"" Height=""300"" Text=""txtName"" />" &
        "<Control Type=""AR.Field"" Name=""txtFixed"" DataField=""no_such_column"" Tag=""0"" Left=""144"" Top=""720"" Width=""1400"" Height=""300"" Text=""固定"" />" &
        "<Control Type=""AR.Label"" Name=""yoyakuLabel1"" Left=""1600"" Top=""720"" Width=""800"" Height=""300"" Caption=""予約"" />" &
        "</Section></Sections><PageSettings PaperWidth=""2880"" PaperHeight=""4320"" /></ActiveReportsLayout>"

    ''' <summary>
    ''' Each test instance writes SmallLayout to its own temp file named by a new GUID, so instances
    ''' never share a layout file.
    ''' </summary>
    Private ReadOnly _layout As String = Path.Combine(Path.GetTempPath(), "report-" & Guid.NewGuid().ToString("N") & ".rpx")

    Public Sub New()
        File.WriteAllText(_layout, SmallLayout)
    End Sub

    ''' <summary>
    ''' The layout file is deleted only after the base Dispose has run.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        File.Delete(_layout)
    End Sub

    ''' <summary>
    ''' Resolves a shipped layout by report code under printform/org through SystemContext.GetPath,
    ''' so these tests run the real report files.
    ''' </summary>
    Private Shared Function Layout(code As String) As String
        Return SystemContext.GetPath("printform/org/" & code & ".rpx")
    End Function

    ''' <summary>Runs the report over rows of (name, yoyaku_sign, kakitome_security_sbt).</summary>
    Private Shared Function RunOver(report As CustomReportBase, ParamArray rows As Object()()) As List(Of Document.Page)
        ' Every row passed in must supply three values in column order, and yoyaku_sign must be a
        ' Boolean.
        Dim table As New DataTable()
        table.Columns.Add("name", GetType(String))
        table.Columns.Add("yoyaku_sign", GetType(Boolean))
        table.Columns.Add("kakitome_security_sbt", GetType(String))
        For Each row In rows
            table.Rows.Add(row)
        Next
        report.DataSource = table
        report.Run()
        Return report.Document.Pages
    End Function

    ''' <summary>
    ''' A control repeated for each record appears once per record on a rendered page, so Named can
    ''' return several controls.
    ''' </summary>
    Private Shared Function Named(page As Document.Page, name As String) As IEnumerable(Of ARControl)
        Return page.Controls.Where(Function(c) c.Name = name)
    End Function

    <Fact>
    Public Sub BoundTextIsBlankedAtLoadAndFilledPerRecord_Tag0TextIsKept()
        Dim report As New CustomReportBase(_layout)
        ' Loading the layout clears the design-time text of the bound field txtName.
        Assert.Equal("", CObj(report.FindObject("txtName")).Text)
        ' Two records fit on one page of three positions, so both land on pages(0).
        Dim pages = RunOver(report, {"山田", False, ""}, {"佐藤", False, ""})
        Assert.Equal({"山田", "佐藤"}, Named(pages(0), "txtName").Select(Function(c) CStr(CObj(c).Text)).ToArray())
        ' txtFixed has Tag 0 and keeps its design text in every record, even though its DataField
        ' names no column of the table.
        Assert.Equal({"固定", "固定"}, Named(pages(0), "txtFixed").Select(Function(c) CStr(CObj(c).Text)).ToArray())
    End Sub

    <Fact>
    Public Sub YoyakuLabelsShowPerPage_FromThePagesFirstRecord()
        ' With three positions per page, page one begins with a True record and shows the label in
        ' all three positions; page two begins with a False record and shows none, even though its
        ' second record is True.
        Dim pages = RunOver(New CustomReportBase(_layout),
                            {"a", True, ""}, {"b", False, ""}, {"c", False, ""}, {"d", False, ""}, {"e", True, ""})
        Assert.Equal({3, 0}, pages.Select(Function(p) Named(p, "yoyakuLabel1").Count()).ToArray())
    End Sub

    <Theory>
    <InlineData(False, 0.5F)>
    <InlineData(True, 0F)>
    Public Sub MarginsShiftEveryControlButTheBackground_ForAPrintOnly_AndTheBackgroundShowsInAPreviewOnly(isPreview As Boolean, shift As Single)
        ' The background image Picture1 is rendered only when the report is constructed with
        ' isPreview True.
        Assert.Equal(If(isPreview, 1, 0), Named(RunOver(New CustomReportBase(_layout, isPreview), {"a", False, ""})(0), "Picture1").Count())
        ' txtName sits at 144 twips, which is 0.1 inch; the 0.5-inch margins move it to 0.6 when
        ' printing and leave it at 0.1 in a preview, and Picture1 stays at top 0 in both cases.
        Dim report As New CustomReportBase(_layout) With {.IsPreview = isPreview, .ShowBackgroundImage = True, .MarginTop = 0.5F, .MarginLeft = 0.5F}
        Dim page = RunOver(report, {"a", False, ""})(0)
        Assert.Equal(0.1F + shift, Named(page, "txtName").Single().Left, 3)
        Assert.Equal(0.1F + shift, Named(page, "txtName").Single().Top, 3)
        Assert.Equal(0F, Named(page, "Picture1").Single().Top)
    End Sub

    <Fact>
    Public Sub SkipLabelsLeavesBlankPositions_AndLosesNoRecord()
        ' SkipLabels 2 leaves the first two positions empty, so A lands in the third at 2 + 0.1 =
        ' 2.1 inches, and B and C move to page two.
        Dim report As New CustomReportBase(_layout) With {.SkipLabels = 2}
        Dim pages = RunOver(report, {"A", False, ""}, {"B", False, ""}, {"C", False, ""})
        Assert.Equal(2, pages.Count)
        Dim first = Named(pages(0), "txtName").Single()
        Assert.Equal("A", CObj(first).Text)
        Assert.Equal(2.1F, first.Top, 3)
        Assert.Equal({"B", "C"}, Named(pages(1), "txtName").Select(Function(c) CStr(CObj(c).Text)).ToArray())
    End Sub

    <Fact>
    Public Sub SecurityMarksShowOnlyForKakitomeSecuritySbt2()
        ' Each record gets its own page here; only the record whose sbt is exactly "2" gets the
        ' three red security labels, so " 2" with a leading space gets none, and no shape is drawn
        ' on that page.
        Dim pages = RunOver(New SecurityMarkReport1(Layout("1100783001")), {"a", False, "2"}, {"b", False, "1"}, {"c", False, " 2"})
        Dim marks = pages.Select(Function(p) p.Controls.OfType(Of Label)().Where(Function(l) l.Text = "セキュリティ").ToList()).ToList()
        Assert.Equal({3, 0, 0}, marks.Select(Function(m) m.Count).ToArray())
        Assert.Equal(Drawing.Color.FromArgb(255, 255, 0, 0), marks(0)(0).ForeColor)
        Assert.Empty(pages(0).Controls.OfType(Of Shape)())
    End Sub

    <Theory>
    <InlineData("1100001", GetType(CustomReportBase))>
    <InlineData("1100570", GetType(NoDaibikiReport))>
    <InlineData(" 1100783002", GetType(SecurityMarkReport2))>
    <InlineData("1100783003", GetType(SecurityMarkReport3))>
    Public Sub ReportFactoryChoosesTheClassByReportCode(code As String, expected As Type)
        ' The padded code " 1100783002" still chooses SecurityMarkReport2, while the layout path
        ' is built from the trimmed code.
        Assert.IsType(expected, ReportFactory.createReport(code, Layout(code.Trim())))
    End Sub

    <Fact>
    Public Sub NoDaibikiReportMasksItsAreaWhite_AndNeverPrintsItsMessage()
        Dim report = ReportFactory.createReport("1100570", Layout("1100570"))
        ' The message control exists in the loaded layout, but no copy of it is rendered, and the
        ' page's only shape is white.
        Assert.NotNull(report.FindObject("noDaibikiMessageText"))
        Dim page = RunOver(report, {"a", False, ""})(0)
        Assert.Empty(Named(page, "noDaibikiMessageText"))
        Assert.Equal(Drawing.Color.White, page.Controls.OfType(Of Shape)().Single().BackColor)
    End Sub

    ''' <summary>printout with one printer settings row, printing two labels of the plain report.</summary>
    Private Function PrintOut(printer As String, tray As String) As CustomReportBase
        ' These Shared flags are reset so that no earlier test's state sends printout down a
        ' different path.
        LabelPrintService.RePrint_Hukusya = False
        LabelPrintService.m_Ittai = False
        LabelPrintService.m_Ittai_mt = False
        Dim config As New DataSet()
        config.Tables.Add("T070SepDefLdgShtMstHer").Columns.AddRange({New DataColumn("comprint_no"), New DataColumn("edit_kbn"), New DataColumn("report_file_nm")})
        ' Under a test runner the program's folder (Application.StartupPath) is the runner's, so the layout is named by its full path.
        config.Tables(0).Rows.Add("1100001", "0", Layout("1100001"))
        config.Tables.Add("T070MstPrintrStg").Columns.AddRange({New DataColumn("printer_nm"), New DataColumn("tray_cd"), New DataColumn("yohaku_top"), New DataColumn("yohaku_left")})
        ' The printer row uses zero top and left margins.
        config.Tables(1).Rows.Add(printer, tray, "0", "0")
        Dim data As New DataTable()
        data.Columns.Add("receiver_nm_1")
        data.Rows.Add("山田 太郎") : data.Rows.Add("佐藤 花子")
        Dim report As CustomReportBase = Nothing
        Call New ItemLabelPrintProcessor(DataAccess.GetInstance()).printout(config, data, False, 0, report)
        Return report
    End Function

    <Fact>
    Public Sub APrintWritesItsPagesForTheNamedPrinterAndTray()
        ' Two runs of two labels each leave exactly two page files, and only one Tray folder
        ' exists in the whole spool: tray code 1 of LabelPrinter1 ends up in the folder Tray2.
        PrintOut("LabelPrinter1", "1")
        PrintOut("LabelPrinter1", "1")
        Assert.Equal({"page-0001.png", "page-0002.png"},
                     Directory.GetFiles(Path.Combine(Spool, "LabelPrinter1", "Tray2")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        Assert.Single(Directory.GetDirectories(Spool, "*", SearchOption.AllDirectories).Where(Function(d) Path.GetFileName(d).StartsWith("Tray")))
    End Sub

    <Theory>
    <InlineData("NoSuchPrinter", "0")>
    <InlineData("LabelPrinter2", "1")>
    Public Sub AnUnknownPrinterOrTrayFailsAsAPrinterSettingError(printer As String, tray As String)
        ' An unknown printer name, or tray code 1 on LabelPrinter2, raises PrinterSettingException
        ' before anything is spooled, so the spool folder is never created.
        Assert.Throws(Of PrinterSettingException)(Sub() PrintOut(printer, tray))
        Assert.False(Directory.Exists(Spool))
    End Sub

End Class
