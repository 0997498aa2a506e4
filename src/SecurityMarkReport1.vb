' Adds a coloured text label at three places on the layout passed to the base report, and shows
' the labels only for records whose kakitome_security_sbt field reads "2". The constructor styles
' and places three labels and two white shapes, then attaches DetailBeforePrintAction to each
' detail section's BeforePrint. At ReportStart the five controls go into each detail. The labels
' are pushed behind the existing controls, the shapes are raised above everything, and any
' background image is pushed lowest. BeforePrint then runs for each record to set label visibility
' and hide both shapes.
Option Explicit On

''' <summary>
''' 書留郵便物預かり証一覧表に得意先第二ラベル①を作成するクラスです.
''' </summary>
Public Class SecurityMarkReport1
    Inherits CustomReportBase

    '//////////////////////////////////////////
    '// public Fields                        //
    '//////////////////////////////////////////

    '//////////////////////////////////////////
    '// protected Fields                     //
    '//////////////////////////////////////////
    Protected Shared ReadOnly SecurityColor As Drawing.Color = GetLocalSettingColor("1100783001")   '色設定読込
    '//////////////////////////////////////////
    '// private Fields                       //
    '//////////////////////////////////////////
    Private securityLabel01 As New DataDynamics.ActiveReports.Label
    Private securityLabel02 As New DataDynamics.ActiveReports.Label
    Private securityLabel03 As New DataDynamics.ActiveReports.Label
    Private whiteShape01 As New DataDynamics.ActiveReports.Shape
    Private whiteShape02 As New DataDynamics.ActiveReports.Shape

    ''' <summary>
    ''' 通常使用するコンストラクタ
    ''' </summary>
    ''' <param name="rpxpath">レイアウトファイルパス</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal rpxpath As String)
        MyBase.New(rpxpath)

        '１列目
        Me.securityLabel01.Text = "セキュリティ"
        ' Centred horizontally and vertically inside its box, so the text stays centred for
        ' whatever size is set below.
        Me.securityLabel01.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.securityLabel01.VerticalAlignment = DataDynamics.ActiveReports.VerticalTextAlignment.Middle
        Me.securityLabel01.BackColor = Drawing.Color.Transparent
        Me.securityLabel01.ForeColor = SecurityColor
        ' Columns one and two use 28-point bold; the third label uses 22 point in a smaller box.
        Me.securityLabel01.Font = New System.Drawing.Font("ＭＳ ゴシック", 28, System.Drawing.FontStyle.Bold)
        ' Every position and size goes through CmToInch; the second column sits to the right of
        ' and slightly below the first.
        Me.securityLabel01.Location = New Drawing.PointF(CmToInch(0.905), CmToInch(6.211))
        Me.securityLabel01.Size = New System.Drawing.SizeF(CmToInch(6.403), CmToInch(1.451))
        '２列目
        Me.securityLabel02.Text = "セキュリティ"
        Me.securityLabel02.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.securityLabel02.VerticalAlignment = DataDynamics.ActiveReports.VerticalTextAlignment.Middle
        Me.securityLabel02.BackColor = Drawing.Color.Transparent
        Me.securityLabel02.ForeColor = SecurityColor
        Me.securityLabel02.Font = New System.Drawing.Font("ＭＳ ゴシック", 28, System.Drawing.FontStyle.Bold)
        Me.securityLabel02.Location = New Drawing.PointF(CmToInch(11.422), CmToInch(7.215))
        Me.securityLabel02.Size = New System.Drawing.SizeF(CmToInch(6.482), CmToInch(1.615))
        '３列目
        Me.securityLabel03.Text = "セキュリティ"
        Me.securityLabel03.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.securityLabel03.VerticalAlignment = DataDynamics.ActiveReports.VerticalTextAlignment.Middle
        Me.securityLabel03.BackColor = Drawing.Color.Transparent
        Me.securityLabel03.ForeColor = SecurityColor
        Me.securityLabel03.Font = New System.Drawing.Font("ＭＳ ゴシック", 22, System.Drawing.FontStyle.Bold)
        Me.securityLabel03.Location = New Drawing.PointF(CmToInch(1.025), CmToInch(10.282))
        Me.securityLabel03.Size = New System.Drawing.SizeF(CmToInch(5.001), CmToInch(1.191))

        '白色図形追加
        '１列目客番押さえ
        whiteShape01.LineStyle = DataDynamics.ActiveReports.LineStyle.Transparent
        ' A transparent line style with a white fill means a visible shape blanks out what lies
        ' under it without drawing an outline.
        whiteShape01.BackColor = Drawing.Color.White
        whiteShape01.Location = New Drawing.PointF(CmToInch(0.45), CmToInch(12.131))
        whiteShape01.Size = New System.Drawing.SizeF(CmToInch(10.0), CmToInch(3.051))
        '２列目客番押さえ
        whiteShape02.LineStyle = DataDynamics.ActiveReports.LineStyle.Transparent
        whiteShape02.BackColor = Drawing.Color.White
        whiteShape02.Location = New Drawing.PointF(CmToInch(10.85), CmToInch(12.065))
        whiteShape02.Size = New System.Drawing.SizeF(CmToInch(10.0), CmToInch(3.334))

        ' Only the handler is attached at construction; the controls it switches are put into the
        ' sections later, at ReportStart.
        For Each dt As DataDynamics.ActiveReports.Detail In GetDetails()
            AddHandler dt.BeforePrint, AddressOf DetailBeforePrintAction
        Next
    End Sub

    ''' <summary>
    ''' 画像背面にコントロール追加
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub SecurityMarkReport1_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        For Each dt As DataDynamics.ActiveReports.Detail In GetDetails()
            dt.Controls.Add(Me.securityLabel01)
            dt.Controls.Add(Me.securityLabel02)
            dt.Controls.Add(Me.securityLabel03)
            dt.Controls.Add(Me.whiteShape01)
            dt.Controls.Add(Me.whiteShape02)

            '背面に移動
            Me.securityLabel01.SendToBack()
            ' Each SendToBack moves a label beneath the controls the layout already holds, so
            ' those print over it; the third label, sent last, ends lowest of the three.
            Me.securityLabel02.SendToBack()
            Me.securityLabel03.SendToBack()

            '手入力項目より前面に移動
            whiteShape01.BringToFront()
            ' Raised after the labels, the shapes end above every control in the section,
            ' whiteShape02 topmost.
            whiteShape02.BringToFront()
        Next

        '画像は背景にする。
        If BackgroundImage IsNot Nothing Then
            ' This runs after the loop so the image ends below the labels just sent back; done
            ' first, the labels' SendToBack would have put them beneath the image.
            BackgroundImage.SendToBack()
        End If
    End Sub


    ''' <summary>
    ''' セキュリティ表示設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DetailBeforePrintAction(ByVal sender As Object, ByVal e As System.EventArgs)

        'セキュリティフラグ取得
        Dim kakitome_security_sbt As String = String.Empty
        ' Both checks leave the flag empty when the field is not defined or holds no value, so the
        ' labels are hidden instead of ToString failing on Nothing.
        If Me.Fields.Contains("kakitome_security_sbt") AndAlso Me.Fields("kakitome_security_sbt").Value IsNot Nothing Then
            kakitome_security_sbt = Me.Fields("kakitome_security_sbt").Value.ToString()
        End If
        ' String.Equals compares exactly and by ordinal: an integer 2 becomes "2" and shows the
        ' labels, while " 2" or "02" hides them.
        If kakitome_security_sbt.Equals("2") Then
            Me.securityLabel01.Visible = True
            Me.securityLabel02.Visible = True
            Me.securityLabel03.Visible = True
        Else
            ' The same label instances serve every record, so this branch is what hides labels
            ' that the previous record made visible.
            Me.securityLabel01.Visible = False
            Me.securityLabel02.Visible = False
            Me.securityLabel03.Visible = False
        End If

        '手入力欄があるため、白色背面は常に消す
        Me.whiteShape01.Visible = False
        Me.whiteShape02.Visible = False
    End Sub
End Class
