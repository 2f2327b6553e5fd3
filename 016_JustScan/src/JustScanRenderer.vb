Namespace Global.Manina.Windows.Forms.ImageListViewRenderers
    ''' <summary>
    ''' JustScan's look of the page buffer: each page as a white card with its thumbnail and page
    ''' number.
    ''' </summary>
    Public Class JustScanRenderer
        Inherits Manina.Windows.Forms.ImageListViewRenderer

        Public Overrides Sub DrawItem(g As Graphics, item As Manina.Windows.Forms.ImageListViewItem, index As Integer, bounds As Rectangle)
            Dim card As Rectangle = Rectangle.Inflate(bounds, -3, -3)
            g.FillRectangle(Brushes.White, card)
            g.DrawRectangle(Pens.Silver, card)
            MyBase.DrawItem(g, item, index, bounds)
            Using f As New Font(SystemFonts.DefaultFont.FontFamily, 8.0!, FontStyle.Bold)
                g.DrawString(CStr(index + 1), f, Brushes.DimGray, card.X + 2, card.Bottom - 14)
            End Using
        End Sub
    End Class
End Namespace
