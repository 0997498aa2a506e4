' Stands in for DataDynamics.ActiveReports.ARControl (outside framework): a layout control with its place
' and size in inches, its binding, and its z-order in its section; it draws itself onto a page.
Namespace Global.DataDynamics.ActiveReports

    Public Class ARControl
        Public Property Name As String = String.Empty
        Public Property Tag As Object
        Public Property DataField As String = String.Empty
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True

        ' Drawing state, shared by the text controls, Picture and Shape.
        Friend Parent As Section
        Friend TextFont As Font
        Friend TextColor As Color = Color.Black
        Friend TextAlign As TextAlignment = TextAlignment.Left
        Friend VAlign As VerticalTextAlignment = VerticalTextAlignment.Top
        Friend Fill As Color = Color.Transparent
        Friend Outline As Color = Color.Transparent
        Friend Img As Image
        Friend OutputFormat As String = String.Empty

        Public Property Location As PointF
            Get
                Return New PointF(Left, Top)
            End Get
            Set(value As PointF)
                Left = value.X : Top = value.Y
            End Set
        End Property

        Public Property Size As SizeF
            Get
                Return New SizeF(Width, Height)
            End Get
            Set(value As SizeF)
                Width = value.Width : Height = value.Height
            End Set
        End Property

        ''' <summary>Draws first, behind the other controls of its section.</summary>
        Public Sub SendToBack()
            If Parent IsNot Nothing Then Parent.Controls.Move(Me, 0)
        End Sub

        ''' <summary>Draws last, over the other controls of its section.</summary>
        Public Sub BringToFront()
            If Parent IsNot Nothing Then Parent.Controls.Move(Me, -1)
        End Sub

        Friend Overridable ReadOnly Property DrawnText As String
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>A copy as it stands now, moved by (dx, dy) inches: what a page keeps.</summary>
        Friend Overridable Function Snapshot(dx As Single, dy As Single) As ARControl
            Dim copy As ARControl = DirectCast(MemberwiseClone(), ARControl)
            copy.Left += dx : copy.Top += dy
            Return copy
        End Function

        ''' <summary>Draws on a Graphics in pixels of dpi to the inch.</summary>
        Friend Sub Draw(g As Graphics, dpi As Single)
            Dim r As New RectangleF(Left * dpi, Top * dpi, Width * dpi, Height * dpi)
            If Fill.A > 0 Then
                Using b As New SolidBrush(Fill) : g.FillRectangle(b, r) : End Using
            End If
            If Img IsNot Nothing Then g.DrawImage(Img, r)
            If Outline.A > 0 Then
                Using p As New Pen(Outline, 1.0F) : g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height) : End Using
            End If
            If String.IsNullOrEmpty(DrawnText) Then Return
            Dim aligns As StringAlignment() = {StringAlignment.Near, StringAlignment.Far, StringAlignment.Center, StringAlignment.Near}
            Using b As New SolidBrush(TextColor), f As New StringFormat()
                f.Alignment = aligns(TextAlign)
                f.LineAlignment = {StringAlignment.Near, StringAlignment.Center, StringAlignment.Far}(VAlign)
                g.DrawString(DrawnText, If(TextFont, ActiveReport.DefaultFont), b, r, f)
            End Using
        End Sub
    End Class

End Namespace
