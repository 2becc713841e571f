Namespace baseProperties

    ''' <summary>
    ''' Draws an error text onto a bitmap, shown in place of a chart that failed to draw.
    ''' </summary>
    Public Class ErrorWriter
        Public Function WriteErrorToBitmap(ByVal text As String) As Image
            Dim bmap As New Bitmap(420, 150)
            Dim g As Graphics = Graphics.FromImage(bmap)
            Dim f As New Font("Arial", 8)
            g.Clear(Color.White)
            g.DrawString(text, f, Brushes.Red, New RectangleF(0, 0, bmap.Width, bmap.Height))
            f.Dispose()
            g.Dispose()
            Return bmap
        End Function
    End Class

End Namespace
