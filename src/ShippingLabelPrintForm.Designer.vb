Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms
Imports jp.pelrora.LabelPrintClient.Z02I01V01.CenterServiceAction
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShippingLabelPrintForm
    Inherits BaseSubForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelEx1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.printNameLabel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.printCntLabel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.FukushaItemPanel = New System.Windows.Forms.Panel()
        Me.EnterTsuisekiNoPanel = New System.Windows.Forms.Panel()
        Me.paperEndGroup = New System.Windows.Forms.GroupBox()
        Me.LabelEx5 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.newStartTsuisekiNoText = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.LabelEx4 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.endTsuisekiNoText = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.startTsuisekiNoText = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.paperEndCheckBox = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.LabelEx3 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.prePrintCheckBox = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.exitCommand = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.printCommand = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.previewCommand = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.PrintCustomerBarcode = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.FooterItemPanel = New System.Windows.Forms.Panel()
        Me.OcrCopyTest = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.PosSelectCommand = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.lblNote1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.lblNote2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.SaiInziPanel = New System.Windows.Forms.Panel()
        Me.HukusuMaisuTxt = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.KibouChk = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.KijiChk = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.ShohinChk = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.ShinadaiChk = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.LabelEx8 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.IraiChk = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.TodokeChk = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.LabelEx7 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx6 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.PrinterSelectPanel = New System.Windows.Forms.Panel()
        Me.chkChangePrintEnabled = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.LabelEx11 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.cmbTrayName = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown()
        Me.cmbPrinterName = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown()
        Me.LabelEx10 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx9 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.dataCntLabel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx13 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.printNameLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.printCntLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FukushaItemPanel.SuspendLayout()
        Me.EnterTsuisekiNoPanel.SuspendLayout()
        Me.paperEndGroup.SuspendLayout()
        CType(Me.LabelEx5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.newStartTsuisekiNoText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.endTsuisekiNoText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.startTsuisekiNoText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.exitCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.printCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.previewCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FooterItemPanel.SuspendLayout()
        CType(Me.PosSelectCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNote1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNote2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SaiInziPanel.SuspendLayout()
        CType(Me.HukusuMaisuTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PrinterSelectPanel.SuspendLayout()
        CType(Me.LabelEx11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dataCntLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelEx1
        '
        Me.LabelEx1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.LabelEx1.Group = Nothing
        Me.LabelEx1.GuideText = Nothing
        Me.LabelEx1.Location = New System.Drawing.Point(12, 22)
        Me.LabelEx1.Margin = New System.Windows.Forms.Padding(3)
        Me.LabelEx1.Name = "LabelEx1"
        Me.LabelEx1.Size = New System.Drawing.Size(104, 23)
        Me.LabelEx1.TabIndex = 0
        Me.LabelEx1.Text = "送り状名称"
        Me.LabelEx1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx1.Value = "送り状名称"
        '
        'LabelEx2
        '
        Me.LabelEx2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.LabelEx2.Group = Nothing
        Me.LabelEx2.GuideText = Nothing
        Me.LabelEx2.Location = New System.Drawing.Point(12, 53)
        Me.LabelEx2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx2.Name = "LabelEx2"
        Me.LabelEx2.Size = New System.Drawing.Size(104, 23)
        Me.LabelEx2.TabIndex = 0
        Me.LabelEx2.Text = "印刷枚数"
        Me.LabelEx2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx2.Value = "印刷枚数"
        '
        'printNameLabel
        '
        Me.printNameLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.printNameLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.printNameLabel.Group = Nothing
        Me.printNameLabel.GuideText = Nothing
        Me.printNameLabel.Location = New System.Drawing.Point(111, 22)
        Me.printNameLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.printNameLabel.Name = "printNameLabel"
        Me.printNameLabel.Size = New System.Drawing.Size(421, 23)
        Me.printNameLabel.TabIndex = 0
        Me.printNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.printNameLabel.Value = ""
        '
        'printCntLabel
        '
        Me.printCntLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.printCntLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.printCntLabel.Group = Nothing
        Me.printCntLabel.GuideText = Nothing
        Me.printCntLabel.Location = New System.Drawing.Point(125, 53)
        Me.printCntLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.printCntLabel.Name = "printCntLabel"
        Me.printCntLabel.Size = New System.Drawing.Size(121, 23)
        Me.printCntLabel.TabIndex = 0
        Me.printCntLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.printCntLabel.Value = ""
        '
        'FukushaItemPanel
        '
        Me.FukushaItemPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FukushaItemPanel.Controls.Add(Me.EnterTsuisekiNoPanel)
        Me.FukushaItemPanel.Controls.Add(Me.prePrintCheckBox)
        Me.FukushaItemPanel.Location = New System.Drawing.Point(12, 160)
        Me.FukushaItemPanel.Name = "FukushaItemPanel"
        Me.FukushaItemPanel.Padding = New System.Windows.Forms.Padding(5)
        Me.FukushaItemPanel.Size = New System.Drawing.Size(520, 151)
        Me.FukushaItemPanel.TabIndex = 1
        '
        'EnterTsuisekiNoPanel
        '
        Me.EnterTsuisekiNoPanel.Controls.Add(Me.paperEndGroup)
        Me.EnterTsuisekiNoPanel.Controls.Add(Me.startTsuisekiNoText)
        Me.EnterTsuisekiNoPanel.Controls.Add(Me.paperEndCheckBox)
        Me.EnterTsuisekiNoPanel.Controls.Add(Me.LabelEx3)
        Me.EnterTsuisekiNoPanel.Location = New System.Drawing.Point(0, 30)
        Me.EnterTsuisekiNoPanel.Name = "EnterTsuisekiNoPanel"
        Me.EnterTsuisekiNoPanel.Size = New System.Drawing.Size(515, 112)
        Me.EnterTsuisekiNoPanel.TabIndex = 61
        '
        'paperEndGroup
        '
        Me.paperEndGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.paperEndGroup.Controls.Add(Me.LabelEx5)
        Me.paperEndGroup.Controls.Add(Me.newStartTsuisekiNoText)
        Me.paperEndGroup.Controls.Add(Me.LabelEx4)
        Me.paperEndGroup.Controls.Add(Me.endTsuisekiNoText)
        Me.paperEndGroup.Enabled = False
        Me.paperEndGroup.Location = New System.Drawing.Point(26, 44)
        Me.paperEndGroup.Name = "paperEndGroup"
        Me.paperEndGroup.Size = New System.Drawing.Size(445, 61)
        Me.paperEndGroup.TabIndex = 30
        Me.paperEndGroup.TabStop = False
        '
        'LabelEx5
        '
        Me.LabelEx5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx5.Group = Nothing
        Me.LabelEx5.GuideText = Nothing
        Me.LabelEx5.Location = New System.Drawing.Point(6, 36)
        Me.LabelEx5.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx5.Name = "LabelEx5"
        Me.LabelEx5.Size = New System.Drawing.Size(161, 19)
        Me.LabelEx5.TabIndex = 0
        Me.LabelEx5.Text = "新・開始お問い合わせ番号"
        Me.LabelEx5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx5.Value = "新・開始お問い合わせ番号"
        '
        'newStartTsuisekiNoText
        '
        Me.newStartTsuisekiNoText.AllowSpace = False
        Me.newStartTsuisekiNoText.BackColor = System.Drawing.Color.White
        Me.newStartTsuisekiNoText.BgColor = System.Drawing.Color.White
        Me.newStartTsuisekiNoText.CanCustomilze = True
        Me.newStartTsuisekiNoText.FocusColor = System.Drawing.Color.LightBlue
        Me.newStartTsuisekiNoText.Format = Nothing
        Me.newStartTsuisekiNoText.Group = Nothing
        Me.newStartTsuisekiNoText.GuideText = Nothing
        Me.newStartTsuisekiNoText.HighLightText = True
        Me.newStartTsuisekiNoText.IsRequired = False
        Me.newStartTsuisekiNoText.LinkLabelControl = Nothing
        Me.newStartTsuisekiNoText.Location = New System.Drawing.Point(208, 36)
        Me.newStartTsuisekiNoText.Name = "newStartTsuisekiNoText"
        Me.newStartTsuisekiNoText.Size = New System.Drawing.Size(190, 19)
        Me.newStartTsuisekiNoText.TabIndex = 5
        Me.newStartTsuisekiNoText.Tag = "9"
        Me.newStartTsuisekiNoText.Value = ""
        '
        'LabelEx4
        '
        Me.LabelEx4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx4.Group = Nothing
        Me.LabelEx4.GuideText = Nothing
        Me.LabelEx4.Location = New System.Drawing.Point(6, 14)
        Me.LabelEx4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx4.Name = "LabelEx4"
        Me.LabelEx4.Size = New System.Drawing.Size(202, 19)
        Me.LabelEx4.TabIndex = 0
        Me.LabelEx4.Text = "振り直し不要のお問い合わせ番号（To）"
        Me.LabelEx4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx4.Value = "振り直し不要のお問い合わせ番号（To）"
        '
        'endTsuisekiNoText
        '
        Me.endTsuisekiNoText.AllowSpace = False
        Me.endTsuisekiNoText.BackColor = System.Drawing.Color.White
        Me.endTsuisekiNoText.BgColor = System.Drawing.Color.White
        Me.endTsuisekiNoText.CanCustomilze = True
        Me.endTsuisekiNoText.FocusColor = System.Drawing.Color.LightBlue
        Me.endTsuisekiNoText.Format = Nothing
        Me.endTsuisekiNoText.Group = Nothing
        Me.endTsuisekiNoText.GuideText = Nothing
        Me.endTsuisekiNoText.HighLightText = True
        Me.endTsuisekiNoText.IsRequired = False
        Me.endTsuisekiNoText.LinkLabelControl = Nothing
        Me.endTsuisekiNoText.Location = New System.Drawing.Point(208, 14)
        Me.endTsuisekiNoText.Name = "endTsuisekiNoText"
        Me.endTsuisekiNoText.Size = New System.Drawing.Size(190, 19)
        Me.endTsuisekiNoText.TabIndex = 4
        Me.endTsuisekiNoText.Tag = "9"
        Me.endTsuisekiNoText.Value = ""
        '
        'startTsuisekiNoText
        '
        Me.startTsuisekiNoText.AllowSpace = False
        Me.startTsuisekiNoText.BackColor = System.Drawing.Color.White
        Me.startTsuisekiNoText.BgColor = System.Drawing.Color.White
        Me.startTsuisekiNoText.CanCustomilze = True
        Me.startTsuisekiNoText.FocusColor = System.Drawing.Color.LightBlue
        Me.startTsuisekiNoText.Format = Nothing
        Me.startTsuisekiNoText.Group = Nothing
        Me.startTsuisekiNoText.GuideText = Nothing
        Me.startTsuisekiNoText.HighLightText = True
        Me.startTsuisekiNoText.IsRequired = False
        Me.startTsuisekiNoText.LinkLabelControl = Nothing
        Me.startTsuisekiNoText.Location = New System.Drawing.Point(234, 5)
        Me.startTsuisekiNoText.Name = "startTsuisekiNoText"
        Me.startTsuisekiNoText.Size = New System.Drawing.Size(190, 19)
        Me.startTsuisekiNoText.TabIndex = 2
        Me.startTsuisekiNoText.Tag = "9"
        Me.startTsuisekiNoText.Value = ""
        '
        'paperEndCheckBox
        '
        Me.paperEndCheckBox.CanCustomilze = True
        Me.paperEndCheckBox.Group = Nothing
        Me.paperEndCheckBox.GuideText = Nothing
        Me.paperEndCheckBox.Location = New System.Drawing.Point(28, 28)
        Me.paperEndCheckBox.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.paperEndCheckBox.Name = "paperEndCheckBox"
        Me.paperEndCheckBox.Size = New System.Drawing.Size(185, 19)
        Me.paperEndCheckBox.TabIndex = 3
        Me.paperEndCheckBox.Text = "お問い合わせ番号の振り直し"
        Me.paperEndCheckBox.UseVisualStyleBackColor = True
        Me.paperEndCheckBox.Value = False
        '
        'LabelEx3
        '
        Me.LabelEx3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx3.Group = Nothing
        Me.LabelEx3.GuideText = Nothing
        Me.LabelEx3.Location = New System.Drawing.Point(26, 5)
        Me.LabelEx3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx3.Name = "LabelEx3"
        Me.LabelEx3.Size = New System.Drawing.Size(150, 19)
        Me.LabelEx3.TabIndex = 0
        Me.LabelEx3.Text = "開始お問い合わせ番号"
        Me.LabelEx3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx3.Value = "開始お問い合わせ番号"
        '
        'prePrintCheckBox
        '
        Me.prePrintCheckBox.CanCustomilze = True
        Me.prePrintCheckBox.Group = Nothing
        Me.prePrintCheckBox.GuideText = Nothing
        Me.prePrintCheckBox.Location = New System.Drawing.Point(9, 9)
        Me.prePrintCheckBox.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.prePrintCheckBox.Name = "prePrintCheckBox"
        Me.prePrintCheckBox.Size = New System.Drawing.Size(185, 19)
        Me.prePrintCheckBox.TabIndex = 1
        Me.prePrintCheckBox.Text = "お問い合わせ番号入力"
        Me.prePrintCheckBox.UseVisualStyleBackColor = True
        Me.prePrintCheckBox.Value = False
        Me.prePrintCheckBox.Visible = False
        '
        'exitCommand
        '
        Me.exitCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.exitCommand.Assembly = ""
        Me.exitCommand.CanCustomilze = True
        Me.exitCommand.Group = Nothing
        Me.exitCommand.GuideText = Nothing
        Me.exitCommand.Location = New System.Drawing.Point(416, 7)
        Me.exitCommand.Method = ""
        Me.exitCommand.Name = "exitCommand"
        Me.exitCommand.Parameter = ""
        Me.exitCommand.Size = New System.Drawing.Size(96, 32)
        Me.exitCommand.TabIndex = 8
        Me.exitCommand.Text = "キャンセル"
        Me.exitCommand.UseVisualStyleBackColor = True
        Me.exitCommand.Value = Nothing
        '
        'printCommand
        '
        Me.printCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.printCommand.Assembly = ""
        Me.printCommand.CanCustomilze = True
        Me.printCommand.Group = Nothing
        Me.printCommand.GuideText = Nothing
        Me.printCommand.Location = New System.Drawing.Point(314, 7)
        Me.printCommand.Method = ""
        Me.printCommand.Name = "printCommand"
        Me.printCommand.Parameter = ""
        Me.printCommand.Size = New System.Drawing.Size(96, 32)
        Me.printCommand.TabIndex = 7
        Me.printCommand.Text = "印刷"
        Me.printCommand.UseVisualStyleBackColor = True
        Me.printCommand.Value = Nothing
        '
        'previewCommand
        '
        Me.previewCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.previewCommand.Assembly = ""
        Me.previewCommand.CanCustomilze = True
        Me.previewCommand.Group = Nothing
        Me.previewCommand.GuideText = Nothing
        Me.previewCommand.Location = New System.Drawing.Point(212, 7)
        Me.previewCommand.Method = ""
        Me.previewCommand.Name = "previewCommand"
        Me.previewCommand.Parameter = ""
        Me.previewCommand.Size = New System.Drawing.Size(96, 32)
        Me.previewCommand.TabIndex = 6
        Me.previewCommand.Text = "プレビュー"
        Me.previewCommand.UseVisualStyleBackColor = True
        Me.previewCommand.Value = Nothing
        '
        'PrintCustomerBarcode
        '
        Me.PrintCustomerBarcode.CanCustomilze = True
        Me.PrintCustomerBarcode.Group = Nothing
        Me.PrintCustomerBarcode.GuideText = Nothing
        Me.PrintCustomerBarcode.Location = New System.Drawing.Point(19, 88)
        Me.PrintCustomerBarcode.Name = "PrintCustomerBarcode"
        Me.PrintCustomerBarcode.Size = New System.Drawing.Size(528, 19)
        Me.PrintCustomerBarcode.TabIndex = 0
        Me.PrintCustomerBarcode.Text = "カスタマバーコードを印刷する 　　※12面までの定形郵便（オプションなし）のみに印字する事が出来ま" & _
            "す。"
        Me.PrintCustomerBarcode.UseVisualStyleBackColor = True
        Me.PrintCustomerBarcode.Value = False
        Me.PrintCustomerBarcode.Visible = False
        '
        'FooterItemPanel
        '
        Me.FooterItemPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FooterItemPanel.Controls.Add(Me.OcrCopyTest)
        Me.FooterItemPanel.Controls.Add(Me.exitCommand)
        Me.FooterItemPanel.Controls.Add(Me.printCommand)
        Me.FooterItemPanel.Controls.Add(Me.PosSelectCommand)
        Me.FooterItemPanel.Controls.Add(Me.previewCommand)
        Me.FooterItemPanel.Location = New System.Drawing.Point(12, 395)
        Me.FooterItemPanel.Name = "FooterItemPanel"
        Me.FooterItemPanel.Size = New System.Drawing.Size(520, 42)
        Me.FooterItemPanel.TabIndex = 92
        '
        'OcrCopyTest
        '
        Me.OcrCopyTest.CanCustomilze = True
        Me.OcrCopyTest.Group = Nothing
        Me.OcrCopyTest.GuideText = Nothing
        Me.OcrCopyTest.Location = New System.Drawing.Point(9, 15)
        Me.OcrCopyTest.Name = "OcrCopyTest"
        Me.OcrCopyTest.Size = New System.Drawing.Size(204, 19)
        Me.OcrCopyTest.TabIndex = 10
        Me.OcrCopyTest.TabStop = False
        Me.OcrCopyTest.Text = "OCR試刷読取テスト用に印刷する"
        Me.OcrCopyTest.UseVisualStyleBackColor = True
        Me.OcrCopyTest.Value = False
        '
        'PosSelectCommand
        '
        Me.PosSelectCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PosSelectCommand.Assembly = ""
        Me.PosSelectCommand.CanCustomilze = True
        Me.PosSelectCommand.Group = Nothing
        Me.PosSelectCommand.GuideText = Nothing
        Me.PosSelectCommand.Location = New System.Drawing.Point(33, 7)
        Me.PosSelectCommand.Method = ""
        Me.PosSelectCommand.Name = "PosSelectCommand"
        Me.PosSelectCommand.Parameter = ""
        Me.PosSelectCommand.Size = New System.Drawing.Size(162, 32)
        Me.PosSelectCommand.TabIndex = 6
        Me.PosSelectCommand.Text = "印刷開始位置の指定"
        Me.PosSelectCommand.UseVisualStyleBackColor = True
        Me.PosSelectCommand.Value = Nothing
        Me.PosSelectCommand.Visible = False
        '
        'lblNote1
        '
        Me.lblNote1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblNote1.Group = Nothing
        Me.lblNote1.GuideText = Nothing
        Me.lblNote1.Location = New System.Drawing.Point(27, 110)
        Me.lblNote1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lblNote1.Name = "lblNote1"
        Me.lblNote1.Size = New System.Drawing.Size(465, 26)
        Me.lblNote1.TabIndex = 0
        Me.lblNote1.Text = "※1．当該ラベルは「新」・「旧」の２パターンあり、それぞれ品名欄等の表示が異なります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　お" & _
            "持ちのラベルに合ったラベル設定をお願いいたします。"
        Me.lblNote1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNote1.Value = "※1．当該ラベルは「新」・「旧」の２パターンあり、それぞれ品名欄等の表示が異なります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　お持ちのラ" & _
            "ベルに合ったラベル設定をお願いいたします。"
        '
        'lblNote2
        '
        Me.lblNote2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblNote2.Group = Nothing
        Me.lblNote2.GuideText = Nothing
        Me.lblNote2.Location = New System.Drawing.Point(27, 140)
        Me.lblNote2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lblNote2.Name = "lblNote2"
        Me.lblNote2.Size = New System.Drawing.Size(465, 15)
        Me.lblNote2.TabIndex = 0
        Me.lblNote2.Text = "※2．当該ラベルの請求については、配達を受け持つ郵便局にお問い合わせ願います。"
        Me.lblNote2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNote2.Value = "※2．当該ラベルの請求については、配達を受け持つ郵便局にお問い合わせ願います。"
        '
        'SaiInziPanel
        '
        Me.SaiInziPanel.Controls.Add(Me.HukusuMaisuTxt)
        Me.SaiInziPanel.Controls.Add(Me.KibouChk)
        Me.SaiInziPanel.Controls.Add(Me.KijiChk)
        Me.SaiInziPanel.Controls.Add(Me.ShohinChk)
        Me.SaiInziPanel.Controls.Add(Me.ShinadaiChk)
        Me.SaiInziPanel.Controls.Add(Me.LabelEx8)
        Me.SaiInziPanel.Controls.Add(Me.IraiChk)
        Me.SaiInziPanel.Controls.Add(Me.TodokeChk)
        Me.SaiInziPanel.Controls.Add(Me.LabelEx7)
        Me.SaiInziPanel.Controls.Add(Me.LabelEx6)
        Me.SaiInziPanel.Location = New System.Drawing.Point(4, 160)
        Me.SaiInziPanel.Name = "SaiInziPanel"
        Me.SaiInziPanel.Size = New System.Drawing.Size(418, 159)
        Me.SaiInziPanel.TabIndex = 2
        '
        'HukusuMaisuTxt
        '
        Me.HukusuMaisuTxt.AllowSpace = False
        Me.HukusuMaisuTxt.BackColor = System.Drawing.Color.White
        Me.HukusuMaisuTxt.BgColor = System.Drawing.Color.White
        Me.HukusuMaisuTxt.CanCustomilze = True
        Me.HukusuMaisuTxt.FocusColor = System.Drawing.Color.LightBlue
        Me.HukusuMaisuTxt.Format = Nothing
        Me.HukusuMaisuTxt.Group = Nothing
        Me.HukusuMaisuTxt.GuideText = Nothing
        Me.HukusuMaisuTxt.HighLightText = True
        Me.HukusuMaisuTxt.IsRequired = False
        Me.HukusuMaisuTxt.LinkLabelControl = Nothing
        Me.HukusuMaisuTxt.Location = New System.Drawing.Point(121, 9)
        Me.HukusuMaisuTxt.MaxLength = 3
        Me.HukusuMaisuTxt.Name = "HukusuMaisuTxt"
        Me.HukusuMaisuTxt.Size = New System.Drawing.Size(73, 19)
        Me.HukusuMaisuTxt.TabIndex = 1
        Me.HukusuMaisuTxt.Tag = "9"
        Me.HukusuMaisuTxt.Value = ""
        '
        'KibouChk
        '
        Me.KibouChk.CanCustomilze = True
        Me.KibouChk.Group = Nothing
        Me.KibouChk.GuideText = Nothing
        Me.KibouChk.Location = New System.Drawing.Point(121, 133)
        Me.KibouChk.Name = "KibouChk"
        Me.KibouChk.Size = New System.Drawing.Size(277, 19)
        Me.KibouChk.TabIndex = 7
        Me.KibouChk.Text = "配達希望日、配達希望時間帯を印刷しない"
        Me.KibouChk.UseVisualStyleBackColor = True
        Me.KibouChk.Value = False
        '
        'KijiChk
        '
        Me.KijiChk.CanCustomilze = True
        Me.KijiChk.Group = Nothing
        Me.KijiChk.GuideText = Nothing
        Me.KijiChk.Location = New System.Drawing.Point(121, 114)
        Me.KijiChk.Name = "KijiChk"
        Me.KijiChk.Size = New System.Drawing.Size(277, 19)
        Me.KijiChk.TabIndex = 6
        Me.KijiChk.Text = "記事を印刷しない"
        Me.KijiChk.UseVisualStyleBackColor = True
        Me.KijiChk.Value = False
        '
        'ShohinChk
        '
        Me.ShohinChk.CanCustomilze = True
        Me.ShohinChk.Group = Nothing
        Me.ShohinChk.GuideText = Nothing
        Me.ShohinChk.Location = New System.Drawing.Point(121, 94)
        Me.ShohinChk.Name = "ShohinChk"
        Me.ShohinChk.Size = New System.Drawing.Size(277, 19)
        Me.ShohinChk.TabIndex = 5
        Me.ShohinChk.Text = "商品を印刷しない"
        Me.ShohinChk.UseVisualStyleBackColor = True
        Me.ShohinChk.Value = False
        '
        'ShinadaiChk
        '
        Me.ShinadaiChk.CanCustomilze = True
        Me.ShinadaiChk.Group = Nothing
        Me.ShinadaiChk.GuideText = Nothing
        Me.ShinadaiChk.Location = New System.Drawing.Point(121, 75)
        Me.ShinadaiChk.Name = "ShinadaiChk"
        Me.ShinadaiChk.Size = New System.Drawing.Size(277, 19)
        Me.ShinadaiChk.TabIndex = 4
        Me.ShinadaiChk.Text = "品代金を印刷しない"
        Me.ShinadaiChk.UseVisualStyleBackColor = True
        Me.ShinadaiChk.Value = False
        '
        'LabelEx8
        '
        Me.LabelEx8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx8.Group = Nothing
        Me.LabelEx8.GuideText = Nothing
        Me.LabelEx8.Location = New System.Drawing.Point(202, 9)
        Me.LabelEx8.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx8.Name = "LabelEx8"
        Me.LabelEx8.Size = New System.Drawing.Size(37, 19)
        Me.LabelEx8.TabIndex = 0
        Me.LabelEx8.Text = "枚"
        Me.LabelEx8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx8.Value = "枚"
        '
        'IraiChk
        '
        Me.IraiChk.CanCustomilze = True
        Me.IraiChk.Group = Nothing
        Me.IraiChk.GuideText = Nothing
        Me.IraiChk.Location = New System.Drawing.Point(121, 56)
        Me.IraiChk.Name = "IraiChk"
        Me.IraiChk.Size = New System.Drawing.Size(277, 19)
        Me.IraiChk.TabIndex = 3
        Me.IraiChk.Text = "ご依頼主情報を印刷しない"
        Me.IraiChk.UseVisualStyleBackColor = True
        Me.IraiChk.Value = False
        '
        'TodokeChk
        '
        Me.TodokeChk.CanCustomilze = True
        Me.TodokeChk.Group = Nothing
        Me.TodokeChk.GuideText = Nothing
        Me.TodokeChk.Location = New System.Drawing.Point(121, 36)
        Me.TodokeChk.Name = "TodokeChk"
        Me.TodokeChk.Size = New System.Drawing.Size(277, 19)
        Me.TodokeChk.TabIndex = 2
        Me.TodokeChk.Text = "お届け先情報を印刷しない"
        Me.TodokeChk.UseVisualStyleBackColor = True
        Me.TodokeChk.Value = False
        '
        'LabelEx7
        '
        Me.LabelEx7.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.LabelEx7.Group = Nothing
        Me.LabelEx7.GuideText = Nothing
        Me.LabelEx7.Location = New System.Drawing.Point(8, 32)
        Me.LabelEx7.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx7.Name = "LabelEx7"
        Me.LabelEx7.Size = New System.Drawing.Size(104, 23)
        Me.LabelEx7.TabIndex = 0
        Me.LabelEx7.Text = "詳細指示"
        Me.LabelEx7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx7.Value = "詳細指示"
        '
        'LabelEx6
        '
        Me.LabelEx6.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.LabelEx6.Group = Nothing
        Me.LabelEx6.GuideText = Nothing
        Me.LabelEx6.Location = New System.Drawing.Point(8, 5)
        Me.LabelEx6.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx6.Name = "LabelEx6"
        Me.LabelEx6.Size = New System.Drawing.Size(104, 23)
        Me.LabelEx6.TabIndex = 0
        Me.LabelEx6.Text = "複数枚指示"
        Me.LabelEx6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx6.Value = "複数枚指示"
        '
        'PrinterSelectPanel
        '
        Me.PrinterSelectPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrinterSelectPanel.Controls.Add(Me.chkChangePrintEnabled)
        Me.PrinterSelectPanel.Controls.Add(Me.LabelEx11)
        Me.PrinterSelectPanel.Controls.Add(Me.cmbTrayName)
        Me.PrinterSelectPanel.Controls.Add(Me.cmbPrinterName)
        Me.PrinterSelectPanel.Controls.Add(Me.LabelEx10)
        Me.PrinterSelectPanel.Controls.Add(Me.LabelEx9)
        Me.PrinterSelectPanel.Location = New System.Drawing.Point(12, 318)
        Me.PrinterSelectPanel.Name = "PrinterSelectPanel"
        Me.PrinterSelectPanel.Size = New System.Drawing.Size(520, 78)
        Me.PrinterSelectPanel.TabIndex = 93
        '
        'chkChangePrintEnabled
        '
        Me.chkChangePrintEnabled.CanCustomilze = True
        Me.chkChangePrintEnabled.Group = Nothing
        Me.chkChangePrintEnabled.GuideText = Nothing
        Me.chkChangePrintEnabled.Location = New System.Drawing.Point(9, 3)
        Me.chkChangePrintEnabled.Name = "chkChangePrintEnabled"
        Me.chkChangePrintEnabled.Size = New System.Drawing.Size(142, 19)
        Me.chkChangePrintEnabled.TabIndex = 2
        Me.chkChangePrintEnabled.TabStop = False
        Me.chkChangePrintEnabled.Text = "プリンタの変更をする"
        Me.chkChangePrintEnabled.UseVisualStyleBackColor = True
        Me.chkChangePrintEnabled.Value = False
        '
        'LabelEx11
        '
        Me.LabelEx11.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.LabelEx11.Group = Nothing
        Me.LabelEx11.GuideText = Nothing
        Me.LabelEx11.Location = New System.Drawing.Point(6, 5)
        Me.LabelEx11.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx11.Name = "LabelEx11"
        Me.LabelEx11.Size = New System.Drawing.Size(104, 23)
        Me.LabelEx11.TabIndex = 3
        Me.LabelEx11.Text = "プリンタ"
        Me.LabelEx11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx11.Value = "プリンタ"
        Me.LabelEx11.Visible = False
        '
        'cmbTrayName
        '
        Me.cmbTrayName.BackColor = System.Drawing.Color.White
        Me.cmbTrayName.BgColor = System.Drawing.Color.White
        Me.cmbTrayName.CanCustomilze = True
        Me.cmbTrayName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTrayName.Enabled = False
        Me.cmbTrayName.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbTrayName.FormattingEnabled = True
        Me.cmbTrayName.Group = Nothing
        Me.cmbTrayName.GuideText = Nothing
        Me.cmbTrayName.IsRequired = False
        Me.cmbTrayName.KBN_NAME = Nothing
        Me.cmbTrayName.Location = New System.Drawing.Point(99, 51)
        Me.cmbTrayName.Name = "cmbTrayName"
        Me.cmbTrayName.Size = New System.Drawing.Size(381, 20)
        Me.cmbTrayName.TabIndex = 2
        Me.cmbTrayName.TabStop = False
        Me.cmbTrayName.Value = ""
        '
        'cmbPrinterName
        '
        Me.cmbPrinterName.BackColor = System.Drawing.Color.White
        Me.cmbPrinterName.BgColor = System.Drawing.Color.White
        Me.cmbPrinterName.CanCustomilze = True
        Me.cmbPrinterName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinterName.Enabled = False
        Me.cmbPrinterName.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbPrinterName.FormattingEnabled = True
        Me.cmbPrinterName.Group = Nothing
        Me.cmbPrinterName.GuideText = Nothing
        Me.cmbPrinterName.IsRequired = False
        Me.cmbPrinterName.KBN_NAME = Nothing
        Me.cmbPrinterName.Location = New System.Drawing.Point(99, 28)
        Me.cmbPrinterName.Name = "cmbPrinterName"
        Me.cmbPrinterName.Size = New System.Drawing.Size(381, 20)
        Me.cmbPrinterName.TabIndex = 2
        Me.cmbPrinterName.TabStop = False
        Me.cmbPrinterName.Value = ""
        '
        'LabelEx10
        '
        Me.LabelEx10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx10.Group = Nothing
        Me.LabelEx10.GuideText = Nothing
        Me.LabelEx10.Location = New System.Drawing.Point(31, 51)
        Me.LabelEx10.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx10.Name = "LabelEx10"
        Me.LabelEx10.Size = New System.Drawing.Size(62, 20)
        Me.LabelEx10.TabIndex = 1
        Me.LabelEx10.Text = "トレイ："
        Me.LabelEx10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelEx10.Value = "トレイ："
        '
        'LabelEx9
        '
        Me.LabelEx9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx9.Group = Nothing
        Me.LabelEx9.GuideText = Nothing
        Me.LabelEx9.Location = New System.Drawing.Point(31, 28)
        Me.LabelEx9.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx9.Name = "LabelEx9"
        Me.LabelEx9.Size = New System.Drawing.Size(62, 20)
        Me.LabelEx9.TabIndex = 1
        Me.LabelEx9.Text = "プリンタ："
        Me.LabelEx9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelEx9.Value = "プリンタ："
        '
        'dataCntLabel
        '
        Me.dataCntLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dataCntLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.dataCntLabel.Group = Nothing
        Me.dataCntLabel.GuideText = Nothing
        Me.dataCntLabel.Location = New System.Drawing.Point(378, 53)
        Me.dataCntLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.dataCntLabel.Name = "dataCntLabel"
        Me.dataCntLabel.Size = New System.Drawing.Size(121, 23)
        Me.dataCntLabel.TabIndex = 0
        Me.dataCntLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dataCntLabel.Value = ""
        '
        'LabelEx13
        '
        Me.LabelEx13.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.LabelEx13.Group = Nothing
        Me.LabelEx13.GuideText = Nothing
        Me.LabelEx13.Location = New System.Drawing.Point(258, 53)
        Me.LabelEx13.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx13.Name = "LabelEx13"
        Me.LabelEx13.Size = New System.Drawing.Size(116, 23)
        Me.LabelEx13.TabIndex = 0
        Me.LabelEx13.Text = "印刷件数"
        Me.LabelEx13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx13.Value = "印刷件数"
        '
        'ShippingLabelPrintForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 449)
        Me.Controls.Add(Me.PrinterSelectPanel)
        Me.Controls.Add(Me.SaiInziPanel)
        Me.Controls.Add(Me.FooterItemPanel)
        Me.Controls.Add(Me.PrintCustomerBarcode)
        Me.Controls.Add(Me.FukushaItemPanel)
        Me.Controls.Add(Me.lblNote2)
        Me.Controls.Add(Me.lblNote1)
        Me.Controls.Add(Me.LabelEx13)
        Me.Controls.Add(Me.dataCntLabel)
        Me.Controls.Add(Me.LabelEx2)
        Me.Controls.Add(Me.printCntLabel)
        Me.Controls.Add(Me.printNameLabel)
        Me.Controls.Add(Me.LabelEx1)
        Me.Name = "ShippingLabelPrintForm"
        Me.Text = "送り状印刷"
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.printNameLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.printCntLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FukushaItemPanel.ResumeLayout(False)
        Me.EnterTsuisekiNoPanel.ResumeLayout(False)
        Me.EnterTsuisekiNoPanel.PerformLayout()
        Me.paperEndGroup.ResumeLayout(False)
        Me.paperEndGroup.PerformLayout()
        CType(Me.LabelEx5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.newStartTsuisekiNoText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.endTsuisekiNoText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.startTsuisekiNoText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.exitCommand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.printCommand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.previewCommand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FooterItemPanel.ResumeLayout(False)
        CType(Me.PosSelectCommand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNote1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNote2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SaiInziPanel.ResumeLayout(False)
        Me.SaiInziPanel.PerformLayout()
        CType(Me.HukusuMaisuTxt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PrinterSelectPanel.ResumeLayout(False)
        CType(Me.LabelEx11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dataCntLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents LabelEx1 As LabelEx
    Private WithEvents LabelEx2 As LabelEx
    Private WithEvents printNameLabel As LabelEx
    Private WithEvents printCntLabel As LabelEx
    Private WithEvents FukushaItemPanel As System.Windows.Forms.Panel
    Private WithEvents paperEndCheckBox As CheckBoxEx
    Private WithEvents paperEndGroup As System.Windows.Forms.GroupBox
    Private WithEvents LabelEx5 As LabelEx
    Private WithEvents newStartTsuisekiNoText As EditText
    Private WithEvents LabelEx4 As LabelEx
    Private WithEvents endTsuisekiNoText As EditText
    Private WithEvents startTsuisekiNoText As EditText
    Private WithEvents prePrintCheckBox As CheckBoxEx
    Private WithEvents LabelEx3 As LabelEx
    Private WithEvents exitCommand As FunctionButton
    Private WithEvents printCommand As FunctionButton
    Private WithEvents previewCommand As FunctionButton
    Friend WithEvents PrintCustomerBarcode As CheckBoxEx
    Private WithEvents FooterItemPanel As System.Windows.Forms.Panel
    Friend WithEvents EnterTsuisekiNoPanel As System.Windows.Forms.Panel
    Private WithEvents lblNote1 As LabelEx
    Private WithEvents lblNote2 As LabelEx
    Friend WithEvents SaiInziPanel As System.Windows.Forms.Panel
    Friend WithEvents HukusuMaisuTxt As EditText
    Friend WithEvents KibouChk As CheckBoxEx
    Friend WithEvents KijiChk As CheckBoxEx
    Friend WithEvents ShohinChk As CheckBoxEx
    Friend WithEvents ShinadaiChk As CheckBoxEx
    Private WithEvents LabelEx8 As LabelEx
    Friend WithEvents IraiChk As CheckBoxEx
    Friend WithEvents TodokeChk As CheckBoxEx
    Private WithEvents LabelEx6 As LabelEx
    Private WithEvents LabelEx7 As LabelEx
    Friend WithEvents PrinterSelectPanel As System.Windows.Forms.Panel
    Private WithEvents LabelEx10 As LabelEx
    Private WithEvents LabelEx9 As LabelEx
    Friend WithEvents cmbTrayName As DropDown
    Friend WithEvents cmbPrinterName As DropDown
    Private WithEvents LabelEx11 As LabelEx
    Friend WithEvents chkChangePrintEnabled As CheckBoxEx
    Private WithEvents PosSelectCommand As FunctionButton
    Private WithEvents dataCntLabel As LabelEx
    Private WithEvents LabelEx13 As LabelEx
    Friend WithEvents OcrCopyTest As CheckBoxEx
End Class
