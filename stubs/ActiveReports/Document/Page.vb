' Stands in for DataDynamics.ActiveReports.Document.Page (outside framework): one drawn page, the controls
' printed on it as they stood (places in inches), which it renders to a bitmap.
Namespace Global.DataDynamics.ActiveReports.Document

    Public Class Page
        Public ReadOnly Property Width As Single
        Public ReadOnly Property Height As Single
        Public ReadOnly Property Controls As New List(Of ARControl)()

        Friend Sub New(width As Single, height As Single)
            Me.Width = width : Me.Height = height
        End Sub

        Public Function Render(dpi As Single) As Bitmap
            Dim bmp As New Bitmap(CInt(Width * dpi), CInt(Height * dpi))
            bmp.SetResolution(dpi, dpi)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.InterpolationMode = Drawing.Drawing2D.InterpolationMode.NearestNeighbor
                g.PixelOffsetMode = Drawing.Drawing2D.PixelOffsetMode.Half
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                For Each c As ARControl In Controls
                    c.Draw(g, dpi)
                Next
            End Using
            Return bmp
        End Function
    End Class

End Namespace
