' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Forms.PrintPreviewForm (outside framework): a modal
' viewer showing a report's drawn pages one at a time, with previous/next buttons and a page label.
Imports DataDynamics.ActiveReports

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Forms

    Public Class PrintPreviewForm
        Inherits Form

        Private ReadOnly _pages As List(Of DataDynamics.ActiveReports.Document.Page)
        Private ReadOnly _view As New PictureBox() With {.SizeMode = PictureBoxSizeMode.AutoSize}
        Private ReadOnly _previous As New Button() With {.Text = "< 前へ", .AutoSize = True}
        Private ReadOnly _next As New Button() With {.Text = "次へ >", .AutoSize = True}
        Private ReadOnly _pageLabel As New System.Windows.Forms.Label() With {.AutoSize = True, .Padding = New Padding(8, 8, 0, 0)}

        ''' <summary>The index of the page shown (0-based).</summary>
        Public ReadOnly Property PageIndex As Integer

        Public Sub New(report As ActiveReport)
            _pages = report.Document.Pages
            Text = "印刷プレビュー"
            Size = New Size(900, 1000)
            StartPosition = FormStartPosition.CenterScreen
            Dim bar As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 36}
            bar.Controls.AddRange(New Control() {_previous, _next, _pageLabel})
            Dim scroller As New Panel() With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
            scroller.Controls.Add(_view)
            Controls.Add(scroller)
            Controls.Add(bar)
            AddHandler _previous.Click, Sub() ShowPage(PageIndex - 1)
            AddHandler _next.Click, Sub() ShowPage(PageIndex + 1)
            ShowPage(0)
        End Sub

        Public Sub ShowPage(index As Integer)
            _PageIndex = Math.Max(0, Math.Min(index, _pages.Count - 1))
            If _view.Image IsNot Nothing Then _view.Image.Dispose()
            _view.Image = If(_pages.Count = 0, Nothing, _pages(PageIndex).Render(96))
            _pageLabel.Text = String.Format("{0} / {1}", If(_pages.Count = 0, 0, PageIndex + 1), _pages.Count)
            _previous.Enabled = PageIndex > 0
            _next.Enabled = PageIndex < _pages.Count - 1
        End Sub

        Public Shared Sub ShowViewer(report As ActiveReport)
            Using viewer As New PrintPreviewForm(report)
                viewer.ShowDialog()
            End Using
        End Sub
    End Class

End Namespace
