Namespace Pie

    ''' <summary>
    ''' Renders the pie, title, shadow, outlines and key onto a new 32-bit bitmap. The caller owns
    ''' the returned bitmap.
    ''' </summary>
    Public Class BuildChart


        Public Overloads Function Draw(ByVal PieChart As ChartBaseProperties, ByVal PiePieces() As PieChunkProperties) As Image

            Dim bmap As Bitmap
            Dim keyLen As Integer = 0

            Dim KeyFont As Font
            Dim g As Graphics
            Dim brush As SolidBrush
            Dim pen As Pen

            Dim x As Single = 1
            Dim y As Single = 1


            ' GDI+ measures angles clockwise from 3 o'clock, so -90 puts the start at the top.
            Dim StartAngle As Single = -90 ' The program draws clockwise. From 12 oClock.
            Dim SweepAngle As Single = 0

            If PieChart.DisplayKey = True Then
                If PieChart.KeyLocation = baseProperties.Location.Right Then
                    bmap = New Bitmap(PieChart.Width + 300, PieChart.Height + 50, Imaging.PixelFormat.Format32bppArgb)
                ElseIf PieChart.KeyLocation = baseProperties.Location.bottom Then
                    ' The bottom key adds KeyFontSize + 15 pixels of height per piece. For
                    ' example, 4 pieces at size 10 add 100 pixels.
                    bmap = New Bitmap(PieChart.Width + 195, PieChart.Height + (PiePieces.Length * (PieChart.KeyFontSize + 15)), Imaging.PixelFormat.Format32bppArgb)
                End If
            Else
                bmap = New Bitmap(PieChart.Width + 25, PieChart.Height + 100, Imaging.PixelFormat.Format32bppArgb)
            End If

            g = Graphics.FromImage(bmap)
            brush = New SolidBrush(PieChart.TitleColor)
            pen = New Pen(Color.Black, 2)

            ' The pie sits below the 25-pixel title band. The shadow is shifted 2 right and 3 up,
            ' so it shows only at the top and right edges.
            Dim PieArea As New Rectangle(x + 5, y + 25, PieChart.Width, PieChart.Height)
            Dim ShadowArea As New RectangleF(x + 7, y + 22, PieChart.Width, PieChart.Height)

            Dim KeyYPos As Integer = 25

            Dim piePiece As PieChunkProperties

            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            g.Clear(PieChart.bgColor)

            If PieChart.Title > "" Then
                Dim rect As New RectangleF(0, 0, PieChart.Width + 12, 25)
                Dim tFont As Font
                Dim format As New StringFormat

                tFont = New Font(PieChart.TitleFontName, PieChart.TitleFontSize, PieChart.TitleFontStyle)
                brush.Color = PieChart.TitleColor
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center
                g.DrawString(PieChart.Title, tFont, brush, rect, format)
                format.Dispose()
                tFont.Dispose()
            End If

            ' The shadow is filled before the slices so the pie covers all but its offset edge.
            If PieChart.shadow = True Then
                brush.Color = Color.LightGray
                g.FillEllipse(brush, ShadowArea)
            End If

            ' The whole-pie outline is skipped when slices are outlined, because each slice
            ' outline already traces the rim.
            If PieChart.OutlinePie = True And PieChart.OutlinePiePieces = False Then
                g.DrawEllipse(pen, PieArea)
            End If

            If PieChart.BoxAroundPie Then
                Dim TitleBox As New Rectangle(0, 20, PieChart.Width + 12, PieChart.Height + 12)
                ' The pen stays at width 1 from here on. Only the whole-pie ellipse uses width 2.
                pen.Width = 1
                g.DrawRectangle(pen, TitleBox)
            End If

            For Each piePiece In PiePieces
                brush.Color = piePiece.Color
                ' Converts the percent to degrees, so 25 gives 90. Percents that do not total 100
                ' leave a gap or overlap.
                SweepAngle = (360 * (piePiece.Percent / 100))
                g.FillPie(brush, PieArea, StartAngle, SweepAngle)

                If PieChart.OutlinePiePieces = True Then
                    pen.Color = Color.Black
                    pen.Width = 1
                    g.DrawPie(pen, PieArea, StartAngle, SweepAngle)
                    pen.Color = piePiece.Color
                End If

                If PieChart.DisplayKey = True Then
                    KeyFont = New Font(PieChart.KeyFontName, PieChart.KeyFontSize, piePiece.FontStyle)
                    ' Keeps the longest key name in characters, which sizes the key box.
                    If Len(piePiece.KeyName) > keyLen Then
                        keyLen = Len(piePiece.KeyName)
                    End If
                    If PieChart.KeyLocation = baseProperties.Location.Right Then
                        pen.Width = 1
                        ' The brush still holds the slice colour for the swatch. It turns black
                        ' for the text and gets the next slice colour at the top of the loop.
                        g.FillRectangle(brush, PieChart.Width + 25, KeyYPos + 1, 10, 10)
                        pen.Color = Color.Black
                        g.DrawRectangle(pen, PieChart.Width + 25, KeyYPos + 1, 10, 10)
                        brush.Color = Color.Black
                        g.DrawString(piePiece.Percent & "% " & piePiece.KeyName, KeyFont, brush, PieChart.Width + 35, KeyYPos)
                    ElseIf PieChart.KeyLocation = baseProperties.Location.bottom Then
                        pen.Width = 1
                        g.FillRectangle(brush, 5, PieChart.Height + KeyYPos + 21, 10, 10)
                        pen.Color = Color.Black
                        g.DrawRectangle(pen, 5, PieChart.Height + KeyYPos + 21, 10, 10)
                        brush.Color = Color.Black
                        g.DrawString(piePiece.Percent & "% " & piePiece.KeyName, KeyFont, brush, 15, PieChart.Height + KeyYPos + 20)
                    End If
                    ' Key rows are a fixed 15 pixels apart, whatever the key font size.
                    KeyYPos = KeyYPos + 15
                    KeyFont.Dispose()
                End If
                ' The next slice starts where this one ended.
                StartAngle = StartAngle + SweepAngle
            Next

            If PieChart.DisplayKey = True And PieChart.BoxAroundKey Then
                Dim KeyBox As New Rectangle
                pen.Width = 1
                pen.Color = Color.Black
                If PieChart.KeyLocation = baseProperties.Location.Right Then
                    ' The key box width is estimated as characters × font size × 0.9. For example,
                    ' 12 characters at size 10 give 108 pixels.
                    KeyBox = New Rectangle(PieChart.Width + 20, 20, keyLen * PieChart.KeyFontSize * 0.9, KeyYPos)
                ElseIf PieChart.KeyLocation = baseProperties.Location.bottom Then
                    KeyBox = New Rectangle(0, PieChart.Height + 32, keyLen * PieChart.KeyFontSize * 0.9, KeyYPos)
                End If
                g.DrawRectangle(pen, KeyBox)
            End If
            ' Only the drawing objects are disposed here. The bitmap is handed back to the caller.
            g.Dispose()
            brush.Dispose()
            pen.Dispose()

            Draw = bmap

        End Function

        ''' <summary>
        ''' Renders the chart, saves it as a JPEG into retStream, then disposes the bitmap and
        ''' returns a copy of it, which the caller owns.
        ''' </summary>
        Overloads Function Draw(ByVal PieChart As ChartBaseProperties, ByVal PiePieces() As PieChunkProperties, ByVal retStream As IO.Stream)
            Dim bmap As Bitmap
            bmap = Draw(PieChart, PiePieces)
            bmap.Save(retStream, Imaging.ImageFormat.Jpeg)
            Draw = bmap.Clone()
            bmap.Dispose()
        End Function

    End Class

End Namespace
