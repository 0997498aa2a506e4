<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartPositionForm
	Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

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
        Me.cmbSkipLabels = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.cmdOk = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.cmdCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.LabelEx1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.LabelEx4 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.LabelEx3 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.LabelEx2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        CType(Me.cmdOk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbSkipLabels
        '
        Me.cmbSkipLabels.BackColor = System.Drawing.Color.White
        Me.cmbSkipLabels.BgColor = System.Drawing.Color.White
        Me.cmbSkipLabels.CanCustomilze = True
        Me.cmbSkipLabels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSkipLabels.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbSkipLabels.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbSkipLabels.FormattingEnabled = True
        Me.cmbSkipLabels.Group = CType(0, Short)
        Me.cmbSkipLabels.GuideText = Nothing
        Me.cmbSkipLabels.IsRequired = False
        Me.cmbSkipLabels.KBN_NAME = Nothing
        Me.cmbSkipLabels.Location = New System.Drawing.Point(105, 42)
        Me.cmbSkipLabels.MaxDropDownItems = 24
        Me.cmbSkipLabels.Name = "cmbSkipLabels"
        Me.cmbSkipLabels.Size = New System.Drawing.Size(72, 21)
        Me.cmbSkipLabels.TabIndex = 0
        Me.cmbSkipLabels.Value = ""
        '
        'cmdOk
        '
        Me.cmdOk.Assembly = ""
        Me.cmdOk.CanCustomilze = True
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Group = CType(0, Short)
        Me.cmdOk.GuideText = Nothing
        Me.cmdOk.Location = New System.Drawing.Point(307, 313)
        Me.cmdOk.Method = ""
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Parameter = ""
        Me.cmdOk.Size = New System.Drawing.Size(100, 32)
        Me.cmdOk.TabIndex = 1
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        Me.cmdOk.Value = Nothing
        '
        'cmdCancel
        '
        Me.cmdCancel.Assembly = ""
        Me.cmdCancel.CanCustomilze = True
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Group = CType(0, Short)
        Me.cmdCancel.GuideText = Nothing
        Me.cmdCancel.Location = New System.Drawing.Point(413, 313)
        Me.cmdCancel.Method = ""
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Parameter = ""
        Me.cmdCancel.Size = New System.Drawing.Size(100, 32)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Value = Nothing
        '
        'LabelEx1
        '
        Me.LabelEx1.AutoSize = True
        Me.LabelEx1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx1.Group = CType(0, Short)
        Me.LabelEx1.GuideText = Nothing
        Me.LabelEx1.Location = New System.Drawing.Point(16, 47)
        Me.LabelEx1.Name = "LabelEx1"
        Me.LabelEx1.Size = New System.Drawing.Size(85, 13)
        Me.LabelEx1.TabIndex = 2
        Me.LabelEx1.Text = "印字開始位置"
        Me.LabelEx1.Value = "印字開始位置"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.LabelEx4)
        Me.GroupBox1.Controls.Add(Me.LabelEx3)
        Me.GroupBox1.Controls.Add(Me.LabelEx2)
        Me.GroupBox1.Location = New System.Drawing.Point(195, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(329, 305)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.jp.pelrora.LabelPrintClient.DpcPlanTransaction.My.Resources.Resources.無題
        Me.PictureBox1.Location = New System.Drawing.Point(6, 105)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(317, 194)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'LabelEx4
        '
        Me.LabelEx4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx4.Group = CType(0, Short)
        Me.LabelEx4.GuideText = Nothing
        Me.LabelEx4.Location = New System.Drawing.Point(16, 85)
        Me.LabelEx4.Name = "LabelEx4"
        Me.LabelEx4.Size = New System.Drawing.Size(290, 16)
        Me.LabelEx4.TabIndex = 0
        Me.LabelEx4.Text = "なお、２ページ以降は１番目から順に印刷します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.LabelEx4.Value = "なお、２ページ以降は１番目から順に印刷します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'LabelEx3
        '
        Me.LabelEx3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx3.Group = CType(0, Short)
        Me.LabelEx3.GuideText = Nothing
        Me.LabelEx3.Location = New System.Drawing.Point(16, 43)
        Me.LabelEx3.Name = "LabelEx3"
        Me.LabelEx3.Size = New System.Drawing.Size(290, 32)
        Me.LabelEx3.TabIndex = 0
        Me.LabelEx3.Text = "タックシールの左上部を１番目として、印刷を始めたい位置をプルダウンより選択します。"
        Me.LabelEx3.Value = "タックシールの左上部を１番目として、印刷を始めたい位置をプルダウンより選択します。"
        '
        'LabelEx2
        '
        Me.LabelEx2.AutoSize = True
        Me.LabelEx2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx2.Group = CType(0, Short)
        Me.LabelEx2.GuideText = Nothing
        Me.LabelEx2.Location = New System.Drawing.Point(16, 24)
        Me.LabelEx2.Name = "LabelEx2"
        Me.LabelEx2.Size = New System.Drawing.Size(203, 13)
        Me.LabelEx2.TabIndex = 0
        Me.LabelEx2.Text = "【印刷開始位置の指定方法について】"
        Me.LabelEx2.Value = "【印刷開始位置の指定方法について】"
        '
        'StartPositionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(534, 351)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LabelEx1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmbSkipLabels)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "StartPositionForm"
        Me.Text = "タックシール印刷開始位置の指定"
        CType(Me.cmdOk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbSkipLabels As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmdOk As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents cmdCancel As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents LabelEx1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelEx3 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelEx4 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
End Class
