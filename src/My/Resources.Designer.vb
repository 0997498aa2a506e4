Namespace My.Resources

    ''' <summary>
    ''' The project's own resources. The start-position illustration 無題 is a blank placeholder image.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property 無題() As Global.System.Drawing.Bitmap
            Get
                Dim image As New Global.System.Drawing.Bitmap(317, 194)
                Using g As Global.System.Drawing.Graphics = Global.System.Drawing.Graphics.FromImage(image)
                    g.Clear(Global.System.Drawing.Color.White)
                End Using
                Return image
            End Get
        End Property

    End Module

End Namespace
