<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintTestForm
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
        Me.TestDataCreateCommand = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.LabelEx1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx3 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx4 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.ComMemberIDText = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.PCIDText = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.LoginGroupIDText = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.LoginUserIDText = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        CType(Me.TestDataCreateCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComMemberIDText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PCIDText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LoginGroupIDText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LoginUserIDText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TestDataCreateCommand
        '
        Me.TestDataCreateCommand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TestDataCreateCommand.Assembly = ""
        Me.TestDataCreateCommand.CanCustomilze = True
        Me.TestDataCreateCommand.Group = CType(0, Short)
        Me.TestDataCreateCommand.GuideText = Nothing
        Me.TestDataCreateCommand.Location = New System.Drawing.Point(12, 128)
        Me.TestDataCreateCommand.Method = ""
        Me.TestDataCreateCommand.Name = "TestDataCreateCommand"
        Me.TestDataCreateCommand.Parameter = ""
        Me.TestDataCreateCommand.Size = New System.Drawing.Size(460, 37)
        Me.TestDataCreateCommand.TabIndex = 50
        Me.TestDataCreateCommand.Text = "実行 (&E)"
        Me.TestDataCreateCommand.UseVisualStyleBackColor = True
        Me.TestDataCreateCommand.Value = Nothing
        '
        'LabelEx1
        '
        Me.LabelEx1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx1.Group = CType(0, Short)
        Me.LabelEx1.GuideText = Nothing
        Me.LabelEx1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx1.Location = New System.Drawing.Point(10, 14)
        Me.LabelEx1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx1.Name = "LabelEx1"
        Me.LabelEx1.Size = New System.Drawing.Size(134, 19)
        Me.LabelEx1.TabIndex = 1
        Me.LabelEx1.Text = "会員ID"
        Me.LabelEx1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx1.Value = "会員ID"
        '
        'LabelEx2
        '
        Me.LabelEx2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx2.Group = CType(0, Short)
        Me.LabelEx2.GuideText = Nothing
        Me.LabelEx2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx2.Location = New System.Drawing.Point(10, 72)
        Me.LabelEx2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx2.Name = "LabelEx2"
        Me.LabelEx2.Size = New System.Drawing.Size(134, 19)
        Me.LabelEx2.TabIndex = 1
        Me.LabelEx2.Text = "ログイングループID"
        Me.LabelEx2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx2.Value = "ログイングループID"
        '
        'LabelEx3
        '
        Me.LabelEx3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx3.Group = CType(0, Short)
        Me.LabelEx3.GuideText = Nothing
        Me.LabelEx3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx3.Location = New System.Drawing.Point(10, 101)
        Me.LabelEx3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx3.Name = "LabelEx3"
        Me.LabelEx3.Size = New System.Drawing.Size(134, 19)
        Me.LabelEx3.TabIndex = 1
        Me.LabelEx3.Text = "ログインユーザID"
        Me.LabelEx3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx3.Value = "ログインユーザID"
        '
        'LabelEx4
        '
        Me.LabelEx4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx4.Group = CType(0, Short)
        Me.LabelEx4.GuideText = Nothing
        Me.LabelEx4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx4.Location = New System.Drawing.Point(10, 43)
        Me.LabelEx4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx4.Name = "LabelEx4"
        Me.LabelEx4.Size = New System.Drawing.Size(134, 19)
        Me.LabelEx4.TabIndex = 1
        Me.LabelEx4.Text = "PCID"
        Me.LabelEx4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx4.Value = "PCID"
        '
        'ComMemberIDText
        '
        Me.ComMemberIDText.AllowSpace = False
        Me.ComMemberIDText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComMemberIDText.BackColor = System.Drawing.Color.LightYellow
        Me.ComMemberIDText.BgColor = System.Drawing.Color.LightYellow
        Me.ComMemberIDText.CanCustomilze = True
        Me.ComMemberIDText.FocusColor = System.Drawing.Color.Yellow
        Me.ComMemberIDText.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComMemberIDText.Format = Nothing
        Me.ComMemberIDText.Group = CType(0, Short)
        Me.ComMemberIDText.GuideText = "会員ID"
        Me.ComMemberIDText.HighLightText = True
        Me.ComMemberIDText.IsRequired = True
        Me.ComMemberIDText.LinkLabelControl = Nothing
        Me.ComMemberIDText.Location = New System.Drawing.Point(150, 14)
        Me.ComMemberIDText.Name = "ComMemberIDText"
        Me.ComMemberIDText.Size = New System.Drawing.Size(322, 19)
        Me.ComMemberIDText.TabIndex = 10
        Me.ComMemberIDText.Value = ""
        '
        'PCIDText
        '
        Me.PCIDText.AllowSpace = False
        Me.PCIDText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PCIDText.BackColor = System.Drawing.Color.White
        Me.PCIDText.BgColor = System.Drawing.Color.White
        Me.PCIDText.CanCustomilze = True
        Me.PCIDText.FocusColor = System.Drawing.Color.Yellow
        Me.PCIDText.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PCIDText.Format = Nothing
        Me.PCIDText.Group = CType(0, Short)
        Me.PCIDText.GuideText = "PCID"
        Me.PCIDText.HighLightText = True
        Me.PCIDText.IsRequired = False
        Me.PCIDText.LinkLabelControl = Nothing
        Me.PCIDText.Location = New System.Drawing.Point(150, 43)
        Me.PCIDText.Name = "PCIDText"
        Me.PCIDText.Size = New System.Drawing.Size(322, 19)
        Me.PCIDText.TabIndex = 20
        Me.PCIDText.Value = ""
        '
        'LoginGroupIDText
        '
        Me.LoginGroupIDText.AllowSpace = False
        Me.LoginGroupIDText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LoginGroupIDText.BackColor = System.Drawing.Color.White
        Me.LoginGroupIDText.BgColor = System.Drawing.Color.White
        Me.LoginGroupIDText.CanCustomilze = True
        Me.LoginGroupIDText.FocusColor = System.Drawing.Color.Yellow
        Me.LoginGroupIDText.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LoginGroupIDText.Format = Nothing
        Me.LoginGroupIDText.Group = CType(0, Short)
        Me.LoginGroupIDText.GuideText = "ログイングループID"
        Me.LoginGroupIDText.HighLightText = True
        Me.LoginGroupIDText.IsRequired = False
        Me.LoginGroupIDText.LinkLabelControl = Nothing
        Me.LoginGroupIDText.Location = New System.Drawing.Point(150, 72)
        Me.LoginGroupIDText.Name = "LoginGroupIDText"
        Me.LoginGroupIDText.Size = New System.Drawing.Size(322, 19)
        Me.LoginGroupIDText.TabIndex = 30
        Me.LoginGroupIDText.Value = ""
        '
        'LoginUserIDText
        '
        Me.LoginUserIDText.AllowSpace = False
        Me.LoginUserIDText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LoginUserIDText.BackColor = System.Drawing.Color.LightYellow
        Me.LoginUserIDText.BgColor = System.Drawing.Color.LightYellow
        Me.LoginUserIDText.CanCustomilze = True
        Me.LoginUserIDText.FocusColor = System.Drawing.Color.Yellow
        Me.LoginUserIDText.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LoginUserIDText.Format = Nothing
        Me.LoginUserIDText.Group = CType(0, Short)
        Me.LoginUserIDText.GuideText = "ログインユーザID"
        Me.LoginUserIDText.HighLightText = True
        Me.LoginUserIDText.IsRequired = True
        Me.LoginUserIDText.LinkLabelControl = Nothing
        Me.LoginUserIDText.Location = New System.Drawing.Point(150, 101)
        Me.LoginUserIDText.Name = "LoginUserIDText"
        Me.LoginUserIDText.Size = New System.Drawing.Size(322, 19)
        Me.LoginUserIDText.TabIndex = 40
        Me.LoginUserIDText.Value = ""
        '
        'Frm420107P01P01V02
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 182)
        Me.Controls.Add(Me.LoginUserIDText)
        Me.Controls.Add(Me.LoginGroupIDText)
        Me.Controls.Add(Me.PCIDText)
        Me.Controls.Add(Me.ComMemberIDText)
        Me.Controls.Add(Me.LabelEx4)
        Me.Controls.Add(Me.LabelEx3)
        Me.Controls.Add(Me.LabelEx2)
        Me.Controls.Add(Me.LabelEx1)
        Me.Controls.Add(Me.TestDataCreateCommand)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Frm420107P01P01V02"
        Me.Text = "印字テスト (プレビュー)"
        CType(Me.TestDataCreateCommand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComMemberIDText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PCIDText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LoginGroupIDText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LoginUserIDText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents LabelEx1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Private WithEvents LabelEx2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Private WithEvents LabelEx3 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Private WithEvents LabelEx4 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Private WithEvents ComMemberIDText As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Private WithEvents PCIDText As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Private WithEvents LoginGroupIDText As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Private WithEvents LoginUserIDText As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Private WithEvents TestDataCreateCommand As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
End Class
