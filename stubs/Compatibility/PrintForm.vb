' Stand-in for PowerPacks' PrintForm (Microsoft.VisualBasic.PowerPacks.Printing, not to be had here):
' prints an image of a form on one page through System.Drawing.Printing.
Imports System.Drawing.Printing

Namespace Microsoft.VisualBasic.PowerPacks.Printing
    Public Class PrintForm
        Public Sub Print(ByVal form As Form)
            Using image As New Bitmap(form.Width, form.Height)
                form.DrawToBitmap(image, New Rectangle(0, 0, form.Width, form.Height))
                Using document As New PrintDocument()
                    AddHandler document.PrintPage, Sub(s, e) e.Graphics.DrawImage(image, e.MarginBounds.Location)
                    document.Print()
                End Using
            End Using
        End Sub
    End Class
End Namespace
