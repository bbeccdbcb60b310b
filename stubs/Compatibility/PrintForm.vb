' Stand-in for PowerPacks' PrintForm (Microsoft.VisualBasic.PowerPacks.Printing, not to be had here):
' prints an image of a form (its client area as shown) on one page through System.Drawing.Printing.
Imports System.Drawing.Printing

Namespace Microsoft.VisualBasic.PowerPacks.Printing
    Public Class PrintForm
        Public Sub Print(ByVal form As Form)
            ' The image is taken from the screen, since the programs draw their boxes straight onto it.
            Using image As New Bitmap(form.ClientSize.Width, form.ClientSize.Height)
                Using screen = Graphics.FromImage(image)
                    screen.CopyFromScreen(form.PointToScreen(Point.Empty), Point.Empty, form.ClientSize)
                End Using
                Using document As New PrintDocument()
                    AddHandler document.PrintPage, Sub(s, e) e.Graphics.DrawImage(image, e.MarginBounds.Left, e.MarginBounds.Top, e.MarginBounds.Width, e.MarginBounds.Width * image.Height \ image.Width)
                    document.Print()
                End Using
            End Using
        End Sub
    End Class
End Namespace
