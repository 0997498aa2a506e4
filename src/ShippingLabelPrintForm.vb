' Runs a dialog that prints shipping labels for the rows in PrintData. Initialize loads the
' settings for the ComPrintNo report: tracking number format, length, check digit type and paying
' type, plus the default printer and tray. It also works out the expected sheet count. CheckItem
' validates the typed tracking numbers. print gathers the inputs into a TsuisekiNoInfo, runs the
' date and deletion checks, and hands the work to LabelPrintService through a WaitingForm that
' calls back ProcessWithWaitingForm. Callers set ComPrintNo, PrintData, RePrint and IfError before
' Initialize reads them. UpdateTsuisekiNo is a separate entry point: it re-initializes and assigns
' tracking numbers without printing.
Option Explicit On

Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z02I01V01.CenterServiceAction

Public Class ShippingLabelPrintForm
    Inherits Z01I01V01.Forms.BaseSubForm
    ''' <summary>
    ''' Shared flag that mirrors the OCR copy test checkbox. Because it is Shared, its value
    ''' outlives this form instance. The one-piece branch of Initialize resets it to False, and
    ''' OcrCopyTest_CheckedChanged keeps it in step with the checkbox.
    ''' </summary>
    Public Shared OcrCopyTestFlg As Boolean = False

    ''' <summary>設定ファイルラベル帳票種類区分</summary>
    Public Property ReportType() As String
        Get
            Return _ReportType
        End Get
        Private Set(ByVal value As String)
            _ReportType = value
        End Set
    End Property
    Private _ReportType As String
    ''' <summary>設定ファイル追跡番号書式</summary>
    Public Property TsuisekiNoFormat() As String
        Get
            Return _TsuisekiNoFormat
        End Get
        Private Set(ByVal value As String)
            _TsuisekiNoFormat = value
        End Set
    End Property
    Private _TsuisekiNoFormat As String
    ''' <summary>設定ファイル追跡番号桁数</summary>
    Public Property TsuisekiNoLength() As Integer
        Get
            Return _TsuisekiNoLength
        End Get
        Private Set(ByVal value As Integer)
            _TsuisekiNoLength = value
        End Set
    End Property
    ''' <summary>
    ''' Zero means no length is configured. Initialize then disables the start number input and the
    ''' paper-end checkbox, and no MaxLength is applied to the number boxes.
    ''' </summary>
    Private _TsuisekiNoLength As Integer
    ''' <summary>設定ファイル追跡番号チェックディジット区分</summary>
    Public Property CheckDigitType() As String
        Get
            Return _CheckDigitType
        End Get
        Private Set(ByVal value As String)
            _CheckDigitType = value
        End Set
    End Property
    Private _CheckDigitType As String

    ''' <summary>
    ''' True only while previewCommand_Click is running CheckGroup and print. CheckItem uses it to
    ''' skip every tracking number check for a preview.
    ''' </summary>
    Private _IsPreview As Boolean
    ''' <summary>
    ''' Value "2" is tested throughout the form. It shows the pre-print panel, enables number
    ''' validation in CheckItem, can switch on multi-copy reprint, and makes UpdateTsuisekiNo do
    ''' nothing.
    ''' </summary>
    Private _TsuisekiNoPayingType As String
    ''' <summary>
    ''' Set by Initialize when the current member ID, PC ID and login user ID all match one entry of
    ''' GetSakiMemberUserList. It turns on the center linkage and deletion checks in print and the
    ''' ClearRenkeiSoshin call after printing.
    ''' </summary>
    Private SyukaSakiUser As Boolean = False
    ''' <summary>
    ''' Once print sets this flag, it stays True for the life of the form. From then on every first
    ''' print from this instance is refused, and so is a preview by a SyukaSakiUser.
    ''' </summary>
    Private DeleteExist As Boolean = False

#Region "プロパティ"
    ''' <summary>
    ''' 追跡NO発番区分プロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TsuisekiNoPayingType() As String
        Get
            Return _TsuisekiNoPayingType
        End Get
        Private Set(ByVal value As String)
            _TsuisekiNoPayingType = value
        End Set
    End Property

    ''' <summary>
    ''' カスタマバーコード印刷プロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsPrintCustomerBarcode() As Boolean
        Set(ByVal value As Boolean)
            _IsPrintCustomerBarcode = value
        End Set
        Get
            Return _IsPrintCustomerBarcode
        End Get
    End Property
    Private _IsPrintCustomerBarcode As Boolean

#End Region

    ''' <summary>
    ''' Service that does the printing and the tracking number updates. It is created once per form
    ''' with the DataAccess instance, and print copies the per-run settings onto its fields before
    ''' each run.
    ''' </summary>
    Private svc As LabelPrintService

    ''' <summary>
    ''' Copied to svc.m_IfError by both print and UpdateTsuisekiNo.
    ''' </summary>
    Public IfError As Boolean = False
    ''' <summary>
    ''' Read by Initialize for the window title and the multi-copy panel. print also reads it to
    ''' skip the date and deletion checks and the post-print ClearRenkeiSoshin call.
    ''' </summary>
    Public RePrint As Boolean = False

    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' These are cleared here and assigned by the caller after construction. Initialize reads
        ' them, so a value set after Initialize has run is ignored by the settings load and the
        ' sheet count.
        PrintData = Nothing
        ComPrintNo = String.Empty
        ReportName = String.Empty
        ' The OCR test checkbox starts hidden. Initialize shows it only in the one-piece branch,
        ' and only for base report code 1100521.
        OcrCopyTest.Visible = False
        ReportType = String.Empty
        TsuisekiNoFormat = String.Empty
        TsuisekiNoLength = 0
        CheckDigitType = String.Empty
        _IsPreview = False
        _TsuisekiNoPayingType = String.Empty
        svc = New LabelPrintService(Byd.Connection.DataAccess.GetInstance)

    End Sub

    ''' <summary>印刷データ</summary>
    Public Property PrintData As DataTable
    ''' <summary>帳票名称</summary>
    Public Property ReportName As String
    ''' <summary>帳票コード</summary>
    Public Property ComPrintNo As String

    ''' <summary>
    ''' Upper bound for the multi-copy count in reprint mode. printCommand_Click refuses values
    ''' outside 1 to this number and passes the number into message E0742019083.
    ''' </summary>
    Public Const HukusuMax As Integer = 500
    ''' <summary>
    ''' The printer and tray for this run start from the report's printer setting. Clicking Print
    ''' replaces them with whatever is selected in the combos.
    ''' </summary>
    Private PrinterName As String = String.Empty
    Private TrayCd As String = String.Empty
    Private TrayName As String = String.Empty
    ''' <summary>
    ''' The Def values keep the configured printer and tray, so unchecking chkChangePrintEnabled can
    ''' restore them.
    ''' </summary>
    Private DefPrinterName As String = String.Empty
    Private DefTrayCd As String = String.Empty
    Private DefTrayName As String = String.Empty
    ''' <summary>
    ''' Holds printer and tray rows from GetPrinterList. The same printer name can appear on several
    ''' rows (one per tray), so Initialize removes duplicate names and PrinterNameSelectedChanged
    ''' picks the rows for one name.
    ''' </summary>
    Private PrinterList As DataTable = Nothing
    ''' <summary>
    ''' Labels per sheet, used when start position selection is enabled; otherwise it stays 1.
    ''' PosSelectCommand_Click does nothing while this is 1.
    ''' </summary>
    Private PrintCnt As Integer = 1
    ''' <summary>
    ''' Number of label positions to leave blank at the start of the first sheet, as chosen in
    ''' StartPositionForm. print passes it to svc.m_SkipLabels.
    ''' </summary>
    Private m_SkipLabels As Integer = 0

    ''' <summary>
    ''' コントロールの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        ' Adds the tracking number inputs and checkboxes to the base form's m_Controls. CheckItem
        ' below handles three of these controls by their Id.
        m_Controls.Add(startTsuisekiNoText)
        m_Controls.Add(paperEndCheckBox)
        m_Controls.Add(endTsuisekiNoText)
        m_Controls.Add(newStartTsuisekiNoText)
        m_Controls.Add(prePrintCheckBox)
        Dim printCustomerBarcodeEnabled As Boolean = False
        ' With an empty report code, neither the label config nor the printer setting is loaded.
        ' The values set by the constructor remain, including an empty TsuisekiNoPayingType.
        If Not String.IsNullOrEmpty(ComPrintNo) Then
            '設定ファイル情報取得
            Dim dt As DataTable = PrintLabelConfigEntity.SelectData(ComPrintNo)
            If dt.Rows.Count > 0 Then
                ' Only the first config row is used. Its yobi columns carry the settings, each
                ' trimmed; a null length becomes 0 and a null string becomes empty.
                ReportType = dt.Rows(0).Item("yobi1_kbn").ToString.Trim
                TsuisekiNoFormat = dt.Rows(0).Item("yobi2_kbn").ToString.Trim
                TsuisekiNoLength = Utility.Core.ReplaceNullValueAsInteger(dt.Rows(0).Item("yobi3_kbn"), 0)
                CheckDigitType = Utility.Core.ReplaceNullValueAsString(dt.Rows(0).Item("yobi4_kbn"), String.Empty).Trim
                TsuisekiNoPayingType = Utility.Core.ReplaceNullValueAsString(dt.Rows(0).Item("yobi5_kbn"), String.Empty).Trim
                ' The customer barcode option is on only when yobi7_kbn trims to exactly "1".
                printCustomerBarcodeEnabled = Utility.Core.ReplaceNullValueAsString(dt.Rows(0).Item("yobi7_kbn"), String.Empty).Trim.Equals("1")

                ' The whole trimmed code is compared, so a code with a "#" suffix, such as
                ' 1100740#1, hides both notes.
                If ComPrintNo.Trim.Equals("1100740") Or ComPrintNo.Trim.Equals("1100740001") Then '返品ラベル
                    lblNote1.Visible = True
                    lblNote2.Visible = True
                Else
                    lblNote1.Visible = False
                    lblNote2.Visible = False
                End If
            End If

            Dim editionNo As Integer = 0
            ' ComPrintNo may end in "#" plus an edition number; for example, "1100521#2" gives
            ' edition 2. Integer.Parse throws if the text after "#" is not an integer.
            If ComPrintNo.Split("#"c).Length > 1 Then
                editionNo = Integer.Parse(ComPrintNo.Split("#"c)(1))
            End If
            ' Converts the edition into the branch number that selects the printer setting row for
            ' this report.
            Dim comPrintEdaNo As Integer = EntT070SepDefLdgShtMstHer.SelectComPrintEdaNo(Byd.Connection.DataAccess.GetInstance, ComPrintNo, editionNo)
            Dim dtPrinterInfo As DataTable = EntT070MstPrintrStg.SelectPrinterSettingData(ComPrintNo, comPrintEdaNo)
            ' With no printer setting row, PrinterName stays empty and printCommand_Click refuses
            ' to print until a printer is chosen.
            If dtPrinterInfo.Rows.Count > 0 Then
                PrinterName = Utility.Core.ReplaceNullValueAsString(dtPrinterInfo.Rows(0)("printer_nm"), String.Empty)
                TrayCd = Utility.Core.ReplaceNullValueAsString(dtPrinterInfo.Rows(0)("tray_cd"), String.Empty).Trim
                TrayName = Utility.Core.ReplaceNullValueAsString(dtPrinterInfo.Rows(0)("tray_nm"), String.Empty)
                DefPrinterName = PrinterName
                DefTrayCd = TrayCd
                DefTrayName = TrayName

            End If

        End If

        PrinterList = Z01I01V01.Entity.T070MstPrintrStg.GetPrinterList()
        Dim printerNameListSource As New DataTable
        printerNameListSource.Columns.Add("printer_nm")
        printerNameListSource.Columns.Add("printer_name")

        ' Adds a printer name to the combo source only if it is not already there. Each name goes
        ' through ConvertSingleQuot before being placed inside the quoted filter expression.
        For Each dr As DataRow In PrinterList.Rows
            If printerNameListSource.Select("printer_nm = '" & Utility.SqlHelper.ConvertSingleQuot(Utility.Core.ReplaceNullValueAsString(dr("printer_nm"), String.Empty)) & "'").Length = 0 Then
                Dim newRow As DataRow = printerNameListSource.NewRow
                newRow("printer_nm") = dr("printer_nm")
                newRow("printer_name") = dr("printer_nm")
                printerNameListSource.Rows.Add(newRow)
                printerNameListSource.AcceptChanges()
            End If
        Next

        Me.cmbPrinterName.DataSource = printerNameListSource
        Me.cmbPrinterName.DisplayMember = "printer_name"
        Me.cmbPrinterName.ValueMember = "printer_nm"
        ' The SelectedValueChanged handler is attached only after this setup, so binding and
        ' selecting here do not rebuild the tray list. The direct call below fills the trays for
        ' the configured printer, and the configured tray is then selected over the default first
        ' entry.
        Me.cmbPrinterName.SelectedValue = PrinterName

        PrinterNameSelectedChanged(Nothing, Nothing)
        Me.cmbTrayName.SelectedValue = TrayCd

        ' Attached only after setup. From here on, every printer change rebuilds the tray list and
        ' selects its first tray.
        AddHandler Me.cmbPrinterName.SelectedValueChanged, AddressOf PrinterNameSelectedChanged

        If RePrint Then
            Me.Text = "送り状再印刷"
        Else
            Me.Text = "送り状印刷"
        End If

        ''ログインしているお客様が出荷先顧客かどうか判定する
        Dim syukasakiUserList As DataTable = Z01I01V01.Entity.T070MemberHndlngPlcLnkageDic.GetSakiMemberUserList()
        Dim value As String
        ' VALUE_MEMBER is compared part by part as "member,PC,user" against the trimmed context
        ' values. The loop stops at the first full match.
        For Each dr As DataRow In syukasakiUserList.Rows
            value = Utility.Core.ReplaceNullValueAsString(dr("VALUE_MEMBER"), String.Empty)
            If value.Split(","c)(0).Equals(Z01I01V01.Configuration.SystemContext.ComMemberID.Trim) Then
                If value.Split(","c)(1).Equals(Z01I01V01.Configuration.SystemContext.ComPcID.Trim) Then
                    If value.Split(","c)(2).Equals(Z01I01V01.Configuration.SystemContext.LoginUserID.Trim) Then
                        SyukaSakiUser = True
                        Exit For
                    End If
                End If
            End If
        Next

        'IF区分=[2:追跡回収の場合]、追跡番号発番区分を取得し、
        If TsuisekiNoPayingType.Equals("2") Then

            ' A "1" in field11 of the T070SysControl row makes the pre-print checkbox start
            ' checked. A missing row leaves it unchecked.
            Dim dr As DataRow = Z01I01V01.Entity.T070SysControl.FindByPrimaryKey
            Dim prePrintChecked As Boolean = False
            If Not dr Is Nothing Then
                If Byd.Connection.DBHelper.GetString(dr("field11")).Equals("1") Then
                    prePrintChecked = True
                End If
            End If

            prePrintCheckBox.Checked = prePrintChecked
            ' The number entry panel follows the checkbox here and again in
            ' prePrintCheckBox_CheckedChanged.
            EnterTsuisekiNoPanel.Visible = prePrintCheckBox.Checked
            FukushaItemPanel.Visible = True

        Else
            FukushaItemPanel.Visible = False
        End If

        '再印刷かつIF区分=2 and　帳票コード≠1100800場合
        If RePrint And TsuisekiNoPayingType.Equals("2") And ComPrintNo <> "1100800" Then
            SaiInziPanel.Visible = True
            ' The copy count starts at 1. GetSettei restores the six checkbox states from the
            ' saved settings.
            HukusuMaisuTxt.Text = "1"
            GetSettei()
            LabelPrintService.RePrint_Hukusya = True
        Else
            SaiInziPanel.Visible = False
            LabelPrintService.RePrint_Hukusya = False
        End If

        Me.printNameLabel.Text = Me.ReportName
        If PrintData IsNot Nothing AndAlso PrintData.Rows.Count > 0 Then
            '1ページ当たりの作成数を取得する 
            Dim PrintCntstr As String
            Dim pageDataCnt As Decimal = 1
            ' print_cnt gives labels per page. It defaults to 1 when the row is missing or the
            ' text does not parse as a number.
            Dim dtpcnt As DataTable = EntT070DefLdgShtMst.GetPrintCnt(ComPrintNo)
            If dtpcnt IsNot Nothing AndAlso dtpcnt.Rows.Count > 0 Then
                PrintCntstr = Utility.Core.ReplaceNullValueAsString(dtpcnt.Rows(0).Item("print_cnt"), String.Empty)
                If Decimal.TryParse(PrintCntstr, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, pageDataCnt) = False Then
                    pageDataCnt = 1
                End If
                Dim PosSelect As String = Utility.Core.ReplaceNullValueAsString(dtpcnt.Rows(0).Item("pos_select"), "0")
                ' When pos_select is "1", the start position button appears and PrintCnt takes the
                ' per-page count. Otherwise PrintCnt stays 1 and the button is hidden.
                If PosSelect.Equals("1") Then
                    Me.PosSelectCommand.Visible = True
                    PrintCnt = Convert.ToInt32(pageDataCnt)
                Else
                    Me.PosSelectCommand.Visible = False
                    PrintCnt = 1
                End If

                ' Convert.ToInt32 rounds a fractional Decimal to the nearest whole number, with
                ' ties going to the even number. If no row is found, _PageDataCnt keeps its
                ' initial 1.
                _PageDataCnt = Convert.ToInt32(pageDataCnt)
            End If
            '印刷件数は（印刷対象データ件数/1ページあたりの印刷件数）の小数点切り上げた値

            Dim fudatasu As Decimal = Me.PrintData.Rows.Count
            ' Worked example: 25 rows at 4 labels per page gives 6.25, and Ceiling makes it 7
            ' sheets.
            fudatasu = fudatasu / pageDataCnt
            fudatasu = Decimal.Ceiling(fudatasu)

            Dim FutyouKosuList As Boolean = False
            Dim dt As DataTable = PrintLabelConfigEntity.SelectData(ComPrintNo)
            ' The ittai flags default to empty when there is no config row, which leaves the
            ' page-based count in place.
            Dim ittaiPickingKbn As String = Utility.Core.ReplaceNullValueAsString(If(dt.Rows.Count > 0, dt.Rows(0).Item("ittai_picking_kbn"), Nothing), String.Empty)
            Dim ittaiPaidKbn As String = Utility.Core.ReplaceNullValueAsString(If(dt.Rows.Count > 0, dt.Rows(0).Item("ittai_paid_kbn"), Nothing), String.Empty)

            If ittaiPickingKbn.Equals("1") Or ittaiPaidKbn.Equals("1") Then '一体伝票区分 ⇒一体ピッキングリスト区分
                '一体伝票区分または一体支払区分の場合、一体伝票に出力する件数を取得する
                FutyouKosuList = True
            End If


            ' In this branch the page-based count is thrown away and rebuilt row by row from the
            ' slip details.
            If FutyouKosuList Then
                'データ振り分けして、かごや分取得件数取得　軽減税率対応-------------------------------
                Dim svrmgr As DataAccess = Nothing
                svrmgr = Byd.Connection.DataAccess.GetInstance
                Dim dr As DataRow = Nothing
                Dim dt_backup As New DataTable
                Dim tmp_backup As String = String.Empty
                Dim sortedDetailRows As List(Of Object) = Nothing
                Dim cd As String = String.Empty
                fudatasu = 0
                For i As Integer = 0 To PrintData.Rows.Count - 1
                    Dim p As DataRow = PrintData.Rows(i)
                    Dim kanriNo As String = p("kanri_no").ToString.Trim
                    ' Rows whose yuso_kosu_eda_no is below 2 (a null counts as 0) get their label
                    ' count from their detail lines. Every other row adds exactly one label.
                    Dim p_kosu As Long = Utility.Core.ReplaceNullValueAsLong(p("yuso_kosu_eda_no"), 0)
                    If p_kosu < 2 Then
                        '複数の送り情報を持つ
                        Dim addwhere2 As String = "and kanri_no = '" & Utility.SqlHelper.ConvertSingleQuot(kanriNo) & "'"
                        '二件目以降を取得用
                        Dim dtD070DpcPlnTrxBDw As New DataTable
                        ' Fetches the detail rows for this kanri_no. dt_backup is an empty clone
                        ' of that table and collects one row per merged line.
                        dtD070DpcPlnTrxBDw = Z01I01V01.Entity.T070DpcPlnTrxBDw.GetT070DpcPlnTrxBDwData(svrmgr, addwhere2, "")
                        dt_backup = dtD070DpcPlnTrxBDw.Clone
                        ' Sorts by the same five values that make up cd, treating a blank
                        ' tax_rate_kbn as "10". This puts identical product lines next to each
                        ' other so the loop can merge them.
                        sortedDetailRows = (From row In dtD070DpcPlnTrxBDw.Rows
                                       Order By Utility.Core.ReplaceNullValueAsString(row("shohin_cd"), String.Empty),
                                                Utility.Core.ReplaceNullValueAsString(row("shohin_nm"), String.Empty),
                                                Utility.Core.ReplaceNullValueAsString(row("shohin_tanka"), String.Empty),
                                                Utility.Core.ReplaceNullValueAsString(row("shohin_biko01"), String.Empty),
                                                IIf(Utility.Core.ReplaceNullValueAsString(row("tax_rate_kbn"), String.Empty).Trim = String.Empty, "10", row("tax_rate_kbn").ToString)
                                       Select row).ToList()
                        dr = Nothing
                        tmp_backup = String.Empty
                        ' Merges runs of equal cd into one line. A new key imports the previous
                        ' pending row and starts a new one. A repeated key keeps the first row of
                        ' the run pending. A row with a blank shohin_cd is imported on its own and
                        ' clears the pending row.
                        For Each row As DataRow In sortedDetailRows
                            cd = String.Empty
                            If Utility.Core.ReplaceNullValueAsString(row("tax_rate_kbn"), "").Trim = "" Then
                                cd = row("shohin_cd").ToString & row("shohin_nm").ToString & row("shohin_tanka").ToString & row("shohin_biko01").ToString & "10"
                            Else
                                cd = row("shohin_cd").ToString & row("shohin_nm").ToString & row("shohin_tanka").ToString & row("shohin_biko01").ToString & row("tax_rate_kbn").ToString
                            End If
                            If row("shohin_cd").ToString.Trim <> String.Empty Then
                                If tmp_backup <> cd Then
                                    If dr IsNot Nothing Then
                                        dt_backup.ImportRow(dr)
                                    End If
                                    tmp_backup = cd
                                    dr = row
                                Else
                                    If dr Is Nothing Then
                                        dr = row
                                    End If
                                    ' Writes normalized values into the pending row: null text
                                    ' becomes empty, a null unit price becomes 0, and a blank
                                    ' tax_rate_kbn becomes "10". The pending row belongs to the
                                    ' fetched detail table, not to PrintData.
                                    dr("shohin_cd") = Utility.Core.ReplaceNullValueAsString(row("shohin_cd"), String.Empty)
                                    dr("shohin_nm") = Utility.Core.ReplaceNullValueAsString(row("shohin_nm"), String.Empty)
                                    dr("shohin_biko01") = Utility.Core.ReplaceNullValueAsString(row("shohin_biko01"), String.Empty)
                                    dr("shohin_tanka") = Utility.Core.ReplaceNullValueAsLong(row("shohin_tanka"), 0)
                                    If Utility.Core.ReplaceNullValueAsString(row("tax_rate_kbn"), "").Trim = "" Then
                                        dr("tax_rate_kbn") = "10"
                                    Else
                                        dr("tax_rate_kbn") = Utility.Core.ReplaceNullValueAsString(row("tax_rate_kbn"), String.Empty)
                                    End If
                                End If
                            Else
                                ' A line with no product code is never merged, so each such line
                                ' counts separately.
                                dr = row
                                dr("shohin_cd") = Utility.Core.ReplaceNullValueAsString(row("shohin_cd"), String.Empty)
                                dr("shohin_nm") = Utility.Core.ReplaceNullValueAsString(row("shohin_nm"), String.Empty)
                                dr("shohin_biko01") = Utility.Core.ReplaceNullValueAsString(row("shohin_biko01"), String.Empty)
                                dr("shohin_tanka") = Utility.Core.ReplaceNullValueAsLong(row("shohin_tanka"), 0)
                                If Utility.Core.ReplaceNullValueAsString(row("tax_rate_kbn"), "").Trim = "" Then
                                    dr("tax_rate_kbn") = "10"
                                Else
                                    dr("tax_rate_kbn") = Utility.Core.ReplaceNullValueAsString(row("tax_rate_kbn"), String.Empty)
                                End If
                                dt_backup.ImportRow(dr)
                                dr = Nothing
                            End If
                        Next
                        ' Imports the last pending row, because the loop imports a row only when
                        ' the next key differs.
                        If dr IsNot Nothing Then
                            dt_backup.ImportRow(dr)
                        End If
                        dt_backup.AcceptChanges()
                        '明細の行数によってラベル枚数を設定する
                        Dim ninzu As Integer = 0
                        ' Ten lines fit on a label, so labels = (lines - 1) \ 10 + 1. For example,
                        ' 23 lines gives 22 \ 10 = 2, so 3 labels; 10 lines gives 1 label; 11
                        ' lines gives 2. With 0 lines, -1 \ 10 is 0 in VB integer division, so the
                        ' loop still adds 1.
                        ninzu = (dt_backup.Rows.Count - 1) \ 10
                        For j As Integer = 0 To ninzu
                            fudatasu = fudatasu + 1
                        Next


                    Else
                        '１件のみのデータ
                        fudatasu = fudatasu + 1
                    End If
                Next
                '件数が0の場合
                If fudatasu = 0 Then
                    '件数を１にする
                    fudatasu = 1
                End If

                ''OCRテスト用項目の表示非表示
                Dim comp As String = ComPrintNo.Trim.Split("#"c)(0)
                If comp.Trim.Equals("1100521") Then
                    '帳票コード=1100521の場合
                    Me.OcrCopyTest.Visible = True
                    OcrCopyTest.Checked = False
                Else
                    Me.OcrCopyTest.Visible = False
                End If
                OcrCopyTestFlg = False
            End If

            '''送り状枚数
            Dim cgnoList As DataTable = Z01I01V01.Entity.SettingMaster.GetCodeList("85")
            Dim firstRow As DataRow = PrintData.Rows(0)
            Dim hairi As Integer = 1
            Dim hairiRows() As DataRow = cgnoList.Select("CONSTANT01 = '" & ComPrintNo.Trim.Split("#"c)(0) & "'")
            If hairiRows.Length > 0 Then
                hairi = Decimal.ToInt32(CDec(Byd.Connection.DBHelper.GetString(hairiRows(0)("CONSTANT02")).Trim))
                Me.printCntLabel.Text = String.Format("{0}枚", (Decimal.ToInt32(fudatasu) * hairi).ToString("#,##0"))
            Else
                Me.printCntLabel.Text = String.Format("{0}枚", Decimal.ToInt32(fudatasu).ToString("#,##0"))
            End If

            'かごや
            Me.dataCntLabel.Text = String.Format("{0}件", PrintData.Rows.Count.ToString("#,##0"))

        End If

        ' MaxLength limits typing to the configured length. CheckItem then requires exactly that
        ' length.
        If TsuisekiNoLength > 0 Then
            Me.startTsuisekiNoText.Enabled = True
            Me.paperEndCheckBox.Enabled = True
            startTsuisekiNoText.MaxLength = TsuisekiNoLength
            endTsuisekiNoText.MaxLength = TsuisekiNoLength
            newStartTsuisekiNoText.MaxLength = TsuisekiNoLength
        Else
            Me.startTsuisekiNoText.Enabled = False
            Me.paperEndCheckBox.Enabled = False
        End If
        ' Without the yobi7_kbn option, the barcode checkbox is hidden and unchecked, so
        ' ProcessWithWaitingForm passes False to the service.
        Me.PrintCustomerBarcode.Visible = printCustomerBarcodeEnabled
        If printCustomerBarcodeEnabled Then
            Me.PrintCustomerBarcode.Checked = True
        Else
            Me.PrintCustomerBarcode.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    ''' <param name="argControl">対象コントロール</param>
    ''' <returns>True:チェックOK</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CheckItem(ByVal argControl As IControlEx) As Boolean
        ' A failure in the base check stops here, before the tracking number rules run.
        If Not MyBase.CheckItem(argControl) Then Return False

        Dim result As Boolean = True
        Select Case argControl.Id

            ' The start number is checked only on a real print with TsuisekiNoPayingType "2" and
            ' the pre-print checkbox ticked. The empty Then branch accepts any text in every other
            ' case.
            Case startTsuisekiNoText.Id
                Dim startTsuisekiNo As Decimal = 0
                If _IsPreview OrElse Not TsuisekiNoPayingType.Equals("2") OrElse Not CBool(Me.prePrintCheckBox.Value) Then
                Else
                    ' A length error leaves the Select at once, so only one message box appears
                    ' for the start number.
                    If startTsuisekiNoText.Text.Length <> TsuisekiNoLength Then
                        Dim msg As String = String.Format("開始お問い合わせ番号は{0}文字入力してください。", TsuisekiNoLength)
                        MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        result = False
                        Exit Select
                    End If
                    ' NumberStyles.Any also accepts signs, separators and the currency symbol of
                    ' the current culture. The exact-length test is therefore the main guard; the
                    ' check digit test follows.
                    If Decimal.TryParse(startTsuisekiNoText.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, startTsuisekiNo) Then
                        If Not IsEnableCheckDigit(startTsuisekiNo, CheckDigitType, TsuisekiNoLength) Then
                            MessageBox.Show("開始お問い合わせ番号のチェックディジットが不正です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            result = False
                        End If
                    Else
                        MessageBox.Show("開始お問い合わせ番号は数字のみ有効です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        result = False
                    End If
                End If
            Case endTsuisekiNoText.Id
                Dim endTsuisekiNo As Decimal = 0
                ' The end number and the new start number are checked only when the paper-end
                ' checkbox is ticked. Unlike the start number, they do not depend on the pre-print
                ' checkbox.
                If Not _IsPreview AndAlso TsuisekiNoPayingType.Equals("2") AndAlso Me.paperEndCheckBox.Checked Then
                    If endTsuisekiNoText.Text.Length <> TsuisekiNoLength Then
                        Dim msg As String = String.Format("正常終了お問い合わせ番号は{0}文字入力してください。", TsuisekiNoLength)
                        MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        result = False
                    Else
                        If Decimal.TryParse(endTsuisekiNoText.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, endTsuisekiNo) Then
                            If Not IsEnableCheckDigit(endTsuisekiNo, CheckDigitType, TsuisekiNoLength) Then
                                MessageBox.Show("正常終了お問い合わせ番号のチェックディジットが不正です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                result = False
                            End If
                        Else
                            MessageBox.Show("正常終了お問い合わせ番号は数字のみ有効です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            result = False
                        End If
                    End If
                End If
            Case newStartTsuisekiNoText.Id
                Dim newStartTsuisekiNo As Decimal = 0
                If Not _IsPreview AndAlso TsuisekiNoPayingType.Equals("2") AndAlso Me.paperEndCheckBox.Checked Then
                    If newStartTsuisekiNoText.Text.Length <> TsuisekiNoLength Then
                        Dim msg As String = String.Format("新・開始お問い合わせ番号は{0}文字入力してください。", TsuisekiNoLength)
                        MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        result = False
                    Else
                        If Decimal.TryParse(newStartTsuisekiNoText.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, newStartTsuisekiNo) Then
                            If Not IsEnableCheckDigit(newStartTsuisekiNo, CheckDigitType, TsuisekiNoLength) Then
                                MessageBox.Show("新・開始お問い合わせ番号のチェックディジットが不正です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                result = False
                            End If
                        Else
                            MessageBox.Show("新・開始お問い合わせ番号は数字のみ有効です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            result = False
                        End If
                    End If
                End If

        End Select

        ' Each call checks one control, so at most one of the three cases runs per call.
        Return result
    End Function

    ''' <summary>
    ''' チェックデジット判定
    ''' </summary>
    ''' <param name="no">追跡オペレータ番号</param>
    ''' <param name="digitType">設定ファイルラベル用チェックディジット区分</param>
    ''' <param name="tsuisekiNoLength">設定ファイルラベル用追跡番号桁数</param>
    ''' <returns>True:有効なチェックデジット</returns>
    ''' <remarks></remarks>
    Private Shared Function IsEnableCheckDigit(ByVal no As Decimal, ByVal digitType As String, ByVal tsuisekiNoLength As Integer) As Boolean
        ' Drops the last digit by dividing by 10 and truncating; for example, 123456789012 becomes
        ' 12345678901. AddDigit then appends the digit for digitType, and the number is valid only
        ' when the rebuilt value equals the input.
        Dim truncatedNo As Decimal = no
        truncatedNo = truncatedNo / 10
        truncatedNo = Decimal.Truncate(truncatedNo)
        truncatedNo = ItemLabelPrintProcessor.AddDigit(truncatedNo, digitType)
        Return truncatedNo = no
    End Function

    Private Sub print(ByVal isPreview As Boolean)
        ' Gathers the current inputs for the service. PrePrinted is set only when the paying type
        ' "2" panel is shown and the pre-print checkbox is unchecked, which is the reverse of the
        ' checkbox.
        Dim pinfo As New TsuisekiNoInfo()
        pinfo.StartTsuisekiNo = startTsuisekiNoText.Text
        pinfo.EndTsuisekiNo = endTsuisekiNoText.Text
        pinfo.NewStartTsuisekiNo = newStartTsuisekiNoText.Text
        pinfo.DigitKind = CheckDigitType
        pinfo.TsuisekiNoLength = CStr(TsuisekiNoLength)
        pinfo.IsPaperEndCheck = paperEndCheckBox.Checked
        pinfo.PrePrinted = False
        If FukushaItemPanel.Visible AndAlso Not prePrintCheckBox.Checked Then
            'プレ印刷する
            pinfo.PrePrinted = True
        End If
        pinfo.TsuisekiNoFormat = TsuisekiNoFormat

        Try
            ' The delivery date and deletion checks run only for a first, real print.
            If Not isPreview AndAlso Not RePrint Then
                Dim nowDate As String = Utility.SqlHelper.GetNowDate.ToString("yyyyMMdd")
                Dim strWhere As New System.Text.StringBuilder
                strWhere.Append("     haitatsushitei_ymd IS NOT NULL ")
                strWhere.Append(" AND haitatsushitei_ymd <> '' ")
                ' The date is compared as yyyyMMdd text. Because the format has fixed-width
                ' digits, text order matches date order. Any row with a designated date before
                ' today aborts the whole print.
                strWhere.Append(" AND haitatsushitei_ymd < '" + nowDate + "'")
                If PrintData.Select(strWhere.ToString).Length > 0 Then
                    MessageBox.Show(Utility.MessageManger.GetMessage("E0742019076"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

                If SyukaSakiUser Then
                    ''出荷先顧客の場合の追跡番号重複チェック
                    Dim drMember As DataRow = Z01I01V01.Entity.T070MemberDic.GetCurrentComMemberInfo
                    If drMember IsNot Nothing Then
                        ' The linkage and deletion checks run only when the member's env_kbn is
                        ' "0".
                        If Utility.Core.ReplaceNullValueAsString(drMember("env_kbn"), String.Empty).Equals("0") Then
                            '追跡番号重複チェック処理
                            Dim eft As New Z02I01V01.CenterServiceAction.ExecuteFlg
                            eft.SYUKKASAKI_RENKEI_RECV = True
                            Dim resultStr As String = String.Empty
                            ' A failed linkage receive shows the returned text and aborts the
                            ' print.
                            Dim flg As Boolean = Z02I01V01.CenterServiceAction.ExecuteCenterLinkageAction(eft, Z01I01V01.Configuration.SystemContext.LoginUserID, String.Empty, resultStr)
                            If flg = False Then
                                MessageBox.Show(resultStr, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return
                            End If

                            '削除済みデータの存在チェック
                            Dim workKey As String = "syukasakideletecheck"
                            Dim dtWork As New DataTable
                            Dim seq As Integer = 0
                            dtWork.Columns.Add("sort_seq")
                            dtWork.Columns.Add("value01")
                            For i As Integer = 0 To PrintData.Rows.Count - 1
                                dtWork.Rows.Add(New Object() {seq, Utility.Core.ReplaceNullValueAsString(PrintData.Rows(i)("kanri_no"), String.Empty)})
                                seq = seq + 1
                            Next
                            Z01I01V01.Entity.T070WrkTblFwdDat.UpdateT070WrkTblFwdDat(dtWork, workKey)
                            Dim sbWhere As New System.Text.StringBuilder
                            sbWhere.AppendLine(" AND NOT EXISTS( SELECT 1 FROM T070DpcPlnTrxHer_3 WHERE value01 = T070DpcPlnTrxHer_3.kanri_no) ")
                            Dim dtDeleted As DataTable = Z01I01V01.Entity.T070WrkTblFwdDat.FindByPrimaryKey(workKey, sbWhere.ToString)
                            ' The Shared DeleteExist flag from CenterServiceAction also blocks
                            ' printing, as does the form's own flag, and the form's flag is then
                            ' set for good.
                            If dtDeleted.Rows.Count > 0 OrElse Z02I01V01.CenterServiceAction.DeleteExist OrElse DeleteExist Then
                                If Not DeleteExist Then
                                    DeleteExist = True
                                End If
                                MessageBox.Show(Utility.MessageManger.GetMessage("E0742019077"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return
                            End If
                        End If
                    End If

                End If

            ElseIf SyukaSakiUser AndAlso Not RePrint AndAlso DeleteExist Then
                '再印刷の場合ラベルがすでに印刷済みの場合
                MessageBox.Show(Utility.MessageManger.GetMessage("E0742019078"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Reached only for a preview. The If above already handles every non-preview,
                ' non-reprint call, so this branch blocks a SyukaSakiUser preview once deletion
                ' has been detected.
                Return
            End If

            ' svc lives as long as the form, so each run copies the current flags, printer, tray,
            ' skip count and per-page count onto it before printing.
            Me.svc.m_IfError = IfError
            Me.svc.m_RePrint = RePrint
            Me.svc.m_PrinterNm = Me.PrinterName
            Me.svc.m_TrayCd = Me.TrayCd
            Me.svc.m_TrayNm = Me.TrayName
            Me.svc.m_SkipLabels = Me.m_SkipLabels
            Me.svc.m_PrintCnt = Me._PageDataCnt
            Me.svc.m_SyukaSakiUser = SyukaSakiUser
            Dim message As String = String.Empty
            Dim dgr As DialogResult = DialogResult.None
            ' A preview only informs the user and then proceeds as if Yes was chosen. A real print
            ' asks for confirmation, with Yes as the default button.
            If isPreview Then
                message = Utility.MessageManger.GetMessage("I0742010027")
                dgr = Windows.Forms.DialogResult.Yes
                MessageBox.Show(message, "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                message = Utility.MessageManger.GetMessage("I0742010016", "選択した送り状")
                dgr = MessageBox.Show(message, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            End If

            If dgr = DialogResult.Yes Then
                ' These are stored in fields because ProcessWithWaitingForm receives only the
                ' waiting form and a switch string.
                _pinfo = pinfo
                _pisPreview = isPreview
                ' The WaitingForm gets this form and the switch "printStart", which
                ' ProcessWithWaitingForm matches before starting the service.
                Using form As WaitingForm = New WaitingForm(Me, "printStart")
                    form.ShowDialog()
                End Using
                ' After the viewer closes, the report's document and data source are released and
                ' svc._report is set to Nothing, so the next run builds a fresh report.
                If isPreview AndAlso Not svc._report Is Nothing Then
                    ''帳票クラスのレポート部品を使用しプレビュー処理を行う
                    Z01I01V01.Forms.PrintPreviewForm.ShowViewer(svc._report)
                    svc._report.Document.Dispose()
                    svc._report.DataSource = Nothing
                    svc._report.Dispose()
                    svc._report = Nothing
                    GC.Collect()
                End If
            End If

            ' The linkage send flag is cleared only after a confirmed first real print by a
            ' SyukaSakiUser.
            If Not isPreview AndAlso Not RePrint AndAlso dgr = DialogResult.Yes Then
                If SyukaSakiUser Then
                    EntT070DpcPlnTrxHer.ClearRenkeiSoshin(PrintData)
                End If
            End If


        Catch pe As PrinterSettingException
            ' Printer setting errors are logged and their own message is shown directly.
            Utility.WriteErrLog.WriteErrLog(pe, False)
            MessageBox.Show(pe.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Catch ex As Exception
            ' The service signals known failures through the exception Message text: "_0" is the
            ' preview case and "_1" the print case. Any other exception goes to the
            ' single-argument WriteErrLog overload.
            If ex.Message = "E0742019066_0" Then
                MessageBox.Show(Utility.MessageManger.GetMessage("E0742019066", "プレビュー処理"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Utility.WriteErrLog.WriteErrLog(ex, False)
            ElseIf ex.Message = "E0742019066_1" Then
                MessageBox.Show(Utility.MessageManger.GetMessage("E0742019066", "印刷処理"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Utility.WriteErrLog.WriteErrLog(ex, False)
            ElseIf ex.Message = "E0742019069" Then
                MessageBox.Show(Utility.MessageManger.GetMessage("E0742019069"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Utility.WriteErrLog.WriteErrLog(ex, False)
            Else
                Utility.WriteErrLog.WriteErrLog(ex)
            End If
        End Try
        ' Every real-print call that gets past the early Returns ends here. It copies
        ' svc.retResult and sets DialogResult to OK, even when the user answered No or an
        ' exception was caught.
        If Not isPreview Then
            '印刷処理成功時は親フォームのエラー処理フラグを更新
            Me.retResult = svc.retResult
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Hand-off fields between print and ProcessWithWaitingForm, set just before the WaitingForm is
    ''' shown.
    ''' </summary>
    Private _pinfo As New TsuisekiNoInfo
    Private _pisPreview As Boolean
    ''' <summary>
    ''' Labels per page from print_cnt, or 1 when there is no row. print passes it to
    ''' svc.m_PrintCnt.
    ''' </summary>
    Private _PageDataCnt As Integer = 1

    ''' <summary>
    ''' 別スレッド起動時の処理
    ''' </summary>
    ''' <param name="argWaitingForm">ウェイティングフォーム</param>
    ''' <param name="switch">呼び出し元識別子</param>
    ''' <returns>True：正常終了、False：異常終了</returns>
    ''' <remarks></remarks>
    Public Overrides Function ProcessWithWaitingForm(ByVal argWaitingForm As WaitingForm, ByVal switch As String) As Boolean

        ' Only the "printStart" switch does any work. The function returns True whatever
        ' printStart does.
        If switch.Equals("printStart") Then
            svc.m_argWaitingForm = argWaitingForm
            svc.printStart(PrintData, TsuisekiNoPayingType, _pinfo, _pisPreview, PrintCustomerBarcode.Checked)
        End If
        Return True
    End Function

    ''' <summary>
    ''' プレビューイベント 側>小分をプレビュー可能とする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub previewCommand_Click(ByVal sender As Object, ByVal e As EventArgs) Handles previewCommand.Click
        ' In multi-copy reprint mode, the copy count and the six-character flag string are put in
        ' Shared fields for the service. Unlike Print, no 1 to HukusuMax range check is made here.
        If LabelPrintService.RePrint_Hukusya Then
            '再印刷　かつ　<複数枚指示>のチェックが入っている場合・・複数枚指示内容をスタティック変数に設定する
            LabelPrintService.HukusuMaisu = CInt(Utility.Core.ReplaceNullValueAsLong(HukusuMaisuTxt.Text, 0))
            LabelPrintService.HukusuControl = ControlMake()
        End If
        ' The footer is disabled so a second click cannot start another run. _IsPreview makes
        ' CheckItem skip the number checks, and the Finally block restores both whatever happens.
        FooterItemPanel.Enabled = False
        Me._IsPreview = True
        Try
            If Me.CheckGroup Then
                Me.print(True)
            End If
        Catch ex As Exception
        Finally
            Me._IsPreview = False
            FooterItemPanel.Enabled = True
        End Try
    End Sub
    Private Sub printCommand_Click(ByVal sender As Object, ByVal e As EventArgs) Handles printCommand.Click
        FooterItemPanel.Enabled = False
        Try

            If Me.CheckGroup Then
                Dim flgPrinter As Boolean = False

                ' A combo with no selection leaves the printer or tray from Initialize or the
                ' previous click unchanged.
                If Me.cmbPrinterName.SelectedIndex <> -1 Then
                    PrinterName = Utility.Core.ReplaceNullValueAsString(Me.cmbPrinterName.SelectedValue, String.Empty)
                End If
                If Me.cmbTrayName.SelectedIndex <> -1 Then
                    TrayCd = Utility.Core.ReplaceNullValueAsString(Me.cmbTrayName.SelectedValue, String.Empty)
                    TrayName = Me.cmbTrayName.Text
                End If

                If Not PrinterName.Equals(String.Empty) Then
                    flgPrinter = True
                End If

                ' An empty printer name stops the print before any multi-copy settings are stored.
                If flgPrinter = False Then
                    Dim printerConfirmMsg As String = Utility.MessageManger.GetMessage("E0742019065", "プリンタ")
                    MessageBox.Show(printerConfirmMsg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Try
                End If
                ' The copy count must lie between 1 and HukusuMax before the Shared fields are
                ' set.
                If LabelPrintService.RePrint_Hukusya Then
                    '複数枚指示の入力チェック
                    If Utility.Core.ReplaceNullValueAsLong(HukusuMaisuTxt.Text, 0) < 1 OrElse Utility.Core.ReplaceNullValueAsLong(HukusuMaisuTxt.Text, 0) > HukusuMax Then
                        ' E0742019083	 複数枚指示は〇〇以下の数で入力してください。	
                        Dim getMsg As String = Utility.MessageManger.GetMessage("E0742019083", HukusuMax.ToString)
                        MessageBox.Show(getMsg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Try
                    End If
                    '複数枚指示内容をスタティック変数に設定する
                    LabelPrintService.HukusuMaisu = CInt(Utility.Core.ReplaceNullValueAsLong(HukusuMaisuTxt.Text, 0))
                    LabelPrintService.HukusuControl = ControlMake()

                End If
                ' SaveSettei runs after print in multi-copy mode even when print returned early,
                ' so the checkbox states are saved either way.
                print(False)
                If LabelPrintService.RePrint_Hukusya Then
                    SaveSettei()
                End If
            End If
        Finally
            FooterItemPanel.Enabled = True
        End Try
    End Sub

    Private Sub exitCommand_Click(ByVal sender As Object, ByVal e As EventArgs) Handles exitCommand.Click
        Me.Close()
    End Sub

    Private Sub paperEndCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles paperEndCheckBox.CheckedChanged
        paperEndGroup.Enabled = paperEndCheckBox.Checked
    End Sub

    Private Sub prePrintCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles prePrintCheckBox.CheckedChanged
        EnterTsuisekiNoPanel.Visible = prePrintCheckBox.Checked
    End Sub

    ''' <summary>
    ''' 【追跡番号発番区分を判定し』して以下を行う。
    ''' ●追跡番号発番区分＝1[往復]の場合：
    ''' 送り状発行DBの管理テーブルの[お問合せ送り状枚数]＋１、[お問合せ送り状発行回数]を　Flg=1[印刷済]を追跡DBにUpdate・代表お問い合わせを設定し、「実施済」（再印刷選択時はUpdateをスキップする）
    ''' 
    ''' ●追跡番号発番区分＝2[回収]の場合：
    ''' 何もしない。
    ''' 
    ''' ●追跡番号発番区分＝3[配送]の場合：
    ''' 追跡DBに追跡番号を設定する
    ''' </summary>
    ''' <remarks></remarks>
    Public Function UpdateTsuisekiNo() As Boolean
        ' Initialize is run again to load the report's settings. The result stays False for paying
        ' type "2" and for any failure.
        UpdateTsuisekiNo = False

        Me.Initialize()

        Dim pInfo As New TsuisekiNoInfo()
        pInfo.StartTsuisekiNo = String.Empty '追跡番号発番区分=[回収]の場合、追跡番号を取得しないので、ブランクで設定
        pInfo.EndTsuisekiNo = String.Empty
        pInfo.NewStartTsuisekiNo = String.Empty
        pInfo.DigitKind = CheckDigitType
        pInfo.TsuisekiNoLength = CStr(TsuisekiNoLength)
        pInfo.IsPaperEndCheck = False
        pInfo.PrePrinted = False
        pInfo.TsuisekiNoFormat = TsuisekiNoFormat

        Try
            ' With paying type "2" nothing is updated and the function returns False.
            If TsuisekiNoPayingType.Equals("2") Then
                '追跡番号発番区分=[回収]の場合、処理終了
            Else
                Dim errorText1 As String = String.Empty
                If Not svc.setTsuisekiNo(Me.PrintData, pInfo, errorText1) Then
                    Dim errMsg As String = "追跡番号の取得に失敗しました。"
                    If Not String.IsNullOrEmpty(errorText1) Then
                        errMsg &= vbCrLf & "[" & errorText1 & "]"
                    End If

                    ' IndexOf = 0 means errorText1 starts with the marker. The OverlapErr: test
                    ' runs last, so its message wins if both markers matched.
                    If errorText1.IndexOf("TsuisekiNoExistOverlap") = 0 Then
                        errMsg = "追跡番号の重複チェックでエラーが発生しました。"
                    End If

                    If errorText1.IndexOf("OverlapErr:") = 0 Then
                        errMsg = Utility.MessageManger.GetMessage("E0742019058")
                    End If

                    Throw New Exception(errMsg)
                End If
                Dim errMsg2 As String = String.Empty
                ' Sets the representative tracking number. On failure the message box is shown
                ' here, and the thrown message is shown again by the Catch.
                If Not svc.SetDaihyoTsuisekiNo(Me.PrintData, errMsg2) Then
                    Dim msg As String = Utility.MessageManger.GetMessage("E0742019051", errMsg2)
                    MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Throw New Exception(msg)
                End If
                '止印した行の処理をさせないため
                svc.m_IfError = IfError

                ' Writes the print data update. This runs only after both tracking number steps
                ' have succeeded.
                If Not svc.updateTransactionPrintDataT(PrintData) Then
                    Dim msg As String = Utility.MessageManger.GetMessage("E0742019013")
                    Throw New Exception(msg)
                End If
                ' True only when number assignment, the representative number and the update all
                ' succeeded.
                UpdateTsuisekiNo = True
            End If

        Catch ex As Exception
            Utility.WriteErrLog.WriteErrLog(ex, False)
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

    End Function
    ''' <summary>
    ''' 複数枚指示の設定を取得
    ''' </summary>
    Private Sub GetSettei()
        '文字列を"1"から取得して別ける
        Dim str As String = Z01I01V01.Configuration.SystemContext.SysInfo.PrintControl.Trim

        If str.Length < 6 Then
            '桁数が足りない場合、すべてチェックを外す

            TodokeChk.Checked = False
            IraiChk.Checked = False
            ShinadaiChk.Checked = False
            ShohinChk.Checked = False
            KijiChk.Checked = False
            KibouChk.Checked = False


        Else
            '1番目
            If Mid(str, 1, 1) = "1" Then
                '1の場合チェック
                TodokeChk.Checked = True
            Else
                TodokeChk.Checked = False
            End If

            '2番目
            If Mid(str, 2, 1) = "1" Then
                '1の場合チェック
                IraiChk.Checked = True
            Else
                IraiChk.Checked = False
            End If

            '3番目
            If Mid(str, 3, 1) = "1" Then
                '1の場合チェック
                ShinadaiChk.Checked = True
            Else
                ShinadaiChk.Checked = False
            End If

            '4番目
            If Mid(str, 4, 1) = "1" Then
                '1の場合チェック
                ShohinChk.Checked = True
            Else
                ShohinChk.Checked = False
            End If

            '5番目
            If Mid(str, 5, 1) = "1" Then
                '1の場合チェック
                KijiChk.Checked = True
            Else
                KijiChk.Checked = False
            End If

            '6番目
            If Mid(str, 6, 1) = "1" Then
                '1の場合チェック
                KibouChk.Checked = True
            Else
                KibouChk.Checked = False
            End If

        End If


    End Sub
    ''' <summary>
    ''' 複数枚指示を保存設定
    ''' </summary>
    Private Sub SaveSettei()
        'SystemCOntextに設定
        Z01I01V01.Configuration.SystemContext.SysInfo.PrintControl = ControlMake()
        ' The relative path resolves against the program's folder.
        Z01I01V01.Configuration.SystemContext.SaveSettings(Z01I01V01.Configuration.SystemContext.SysInfo, "Configuration\Settings.XML")


    End Sub

    Private Function ControlMake() As String

        '設定
        Dim val As String = ""
        If TodokeChk.Checked = True Then
            val = val & "1"
        Else
            val = val & "0"
        End If
        If IraiChk.Checked = True Then
            val = val & "1"
        Else
            val = val & "0"
        End If
        If ShinadaiChk.Checked = True Then
            val = val & "1"
        Else
            val = val & "0"
        End If
        If ShohinChk.Checked = True Then
            val = val & "1"
        Else
            val = val & "0"
        End If
        If KijiChk.Checked = True Then
            val = val & "1"
        Else
            val = val & "0"
        End If
        If KibouChk.Checked = True Then
            val = val & "1"
        Else
            val = val & "0"
        End If

        Return val
    End Function

    Private Sub chkChangePrintEnabled_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkChangePrintEnabled.CheckedChanged
        Me.cmbPrinterName.Enabled = Me.chkChangePrintEnabled.Checked
        Me.cmbTrayName.Enabled = Me.chkChangePrintEnabled.Checked

        ' Setting the printer value fires PrinterNameSelectedChanged, which rebuilds the trays and
        ' selects the first one. The default tray has to be set after that or it would be
        ' overwritten.
        If Me.chkChangePrintEnabled.Checked = False Then
            Me.cmbPrinterName.SelectedValue = DefPrinterName
            Me.cmbTrayName.SelectedValue = DefTrayCd
        End If
    End Sub
    Private Sub PrinterNameSelectedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Builds the tray list from the PrinterList rows for the selected printer and selects the
        ' first tray. With no rows the combo is left empty, so printCommand_Click keeps the
        ' previous tray.
        Dim selectRows As DataRow() = PrinterList.Select("printer_nm = '" & Utility.SqlHelper.ConvertSingleQuot(Utility.Core.ReplaceNullValueAsString(Me.cmbPrinterName.SelectedValue, String.Empty)) & "'")
        Dim trayListSource As New DataTable
        trayListSource.Columns.Add("tray_cd")
        trayListSource.Columns.Add("tray_nm")

        For Each pr As DataRow In selectRows
            Dim newRow As DataRow = trayListSource.NewRow
            newRow("tray_cd") = pr("tray_cd")
            newRow("tray_nm") = pr("tray_nm")
            trayListSource.Rows.Add(newRow)
        Next
        trayListSource.AcceptChanges()

        Me.cmbTrayName.DataSource = trayListSource
        Me.cmbTrayName.DisplayMember = "tray_nm"
        Me.cmbTrayName.ValueMember = "tray_cd"

        If trayListSource.Rows.Count > 0 Then
            Me.cmbTrayName.SelectedIndex = 0
        End If
    End Sub

    Private Sub PosSelectCommand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PosSelectCommand.Click
        ' A PrintCnt of 1 means start position selection is off, and the click is ignored.
        If PrintCnt > 1 Then

            ' The current skip count is passed in as the starting value, so reopening the selector
            ' keeps the previous choice.
            m_SkipLabels = (New StartPositionForm).GetSkipLabels(PrintCnt, m_SkipLabels)

            ' The sheet count is recalculated from the row count, the skipped positions and
            ' PrintCnt. For example, 10 rows with 3 skipped at 4 per sheet gives 13 / 4 = 3.25, so
            ' 4 sheets.
            Dim fudatasu As Decimal = Me.PrintData.Rows.Count + m_SkipLabels
            fudatasu = fudatasu / PrintCnt
            fudatasu = Decimal.Ceiling(fudatasu)
            Me.printCntLabel.Text = String.Format("{0}枚", Decimal.ToInt32(fudatasu).ToString("#,##0"))
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' OCRコピーテストチェックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OcrCopyTest_CheckedChanged(sender As Object, e As EventArgs) Handles OcrCopyTest.CheckedChanged

        ' Keeps the Shared flag in step with the checkbox, since code outside this form can read
        ' the flag.
        If OcrCopyTest.Checked Then
            OcrCopyTestFlg = True
        Else
            OcrCopyTestFlg = False
        End If

    End Sub

End Class
