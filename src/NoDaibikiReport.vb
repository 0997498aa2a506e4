Option Explicit On

''' <summary>
''' 419II受取人コードテーブルの明細を基に様式No.2枚を作成するクラスです.
''' </summary>
Public Class NoDaibikiReport
    Inherits CustomReportBase

    '//////////////////////////////////////////
    '// public Fields                        //
    '//////////////////////////////////////////

    '//////////////////////////////////////////
    '// protected Fields                     //
    '//////////////////////////////////////////

    '//////////////////////////////////////////
    '// private Fields                       //
    '//////////////////////////////////////////
    Private ReadOnly whiteshape As New DataDynamics.ActiveReports.Shape
    Private ReadOnly messageText As DataDynamics.ActiveReports.ARControl

    ''' <summary>
    ''' 通常使用するコンストラクタ
    ''' </summary>
    ''' <param name="rpxpath"></param>
    Public Sub New(ByVal rpxpath As String)
        MyBase.New(rpxpath)

        ' An opaque white rectangle with an invisible border, so it masks whatever lies beneath it
        ' on the sheet.
        Me.whiteshape.Border.Color = Drawing.Color.Transparent
        Me.whiteshape.BackColor = Drawing.Color.White
        ' It spans 0.37 to 10.742 cm across and 18.68 to 21.696 cm down, in the centimetre values
        ' passed to CmToInch.
        Me.whiteshape.Location = New Drawing.PointF(CmToInch(0.37), CmToInch(18.68))
        Me.whiteshape.Size = New Drawing.SizeF(CmToInch(10.372), CmToInch(3.016))
        For Each dt As DataDynamics.ActiveReports.Detail In GetDetails()
            AddHandler dt.BeforePrint, AddressOf DetailBeforePrintAction
        Next

        Me.messageText = FindObject("noDaibikiMessageText")
    End Sub

    ''' <summary>
    ''' 白押さえShapeを追加する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NoDaibikiReport_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart

        ' One shape instance is added to every detail section, so its visibility is shared by all
        ' of them.
        For Each dt As DataDynamics.ActiveReports.Detail In GetDetails()
            '白押さえ用白色図形の追加
            dt.Controls.Add(Me.whiteshape)
            '前回未出力表示作成後のメッセージテキスト非表示対応
            Me.whiteshape.BringToFront()
        Next
    End Sub

    ''' <summary>
    ''' セクションの前景描画追加処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DetailBeforePrintAction(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Before every detail prints, the white shape is shown over its area and the message is
        ' hidden. messageText is skipped when FindObject returned Nothing.
        If Me.whiteshape IsNot Nothing Then
            Me.whiteshape.Visible = True
        End If

        If Me.messageText IsNot Nothing Then
            Me.messageText.Visible = False
        End If
    End Sub

End Class
