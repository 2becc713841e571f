Imports BrireTia.Pie

Public Class PieTests

    ''' <summary>
    ''' The single PiePiece is filled in and then added on each pass, giving 25 % red, 25 % lime and
    ''' 50 % blue, with the key on the right.
    ''' </summary>
    Private Shared Function ThreePieces() As PieChunkCollection
        Dim chart As New PieChunkCollection
        chart.ChartBaseProperties.KeyLocation = BrireTia.baseProperties.Location.Right
        For Each piece As Object() In New Object()() {New Object() {Color.Red, 25, "Alpha"}, New Object() {Color.Lime, 25, "Beta"}, New Object() {Color.Blue, 50, "Gamma"}}
            chart.PiePiece.Color = CType(piece(0), Color)
            chart.PiePiece.Percent = CInt(piece(1))
            chart.PiePiece.KeyName = CStr(piece(2))
            chart.PiePiece.Add()
        Next
        Return chart
    End Function

    ' The pie starts at 12 o'clock and runs clockwise: 25 % red, 25 % green, then 50 % blue.
    <Fact>
    Public Sub DrawsEachPieceInItsColourWithItsKey()
        Dim image As Bitmap = CType(ThreePieces().Draw(), Bitmap)
        Dim props As New ChartBaseProperties
        ' The pie is drawn at offset (6, 26), so its centre is that offset plus half the default
        ' size.
        Dim cx As Integer = 6 + props.Width \ 2
        Dim cy As Integer = 26 + props.Height \ 2
        ' The bitmap is 300 px wider than the pie to make room for the key.
        Assert.Equal(props.Width + 300, image.Width)
        ' Right of and above the centre lies in the first quarter (12 to 3 o'clock), which is red.
        ' Right and below lies in the second quarter, which is lime. Left of the centre lies in
        ' the blue half.
        Assert.Equal(Color.Red.ToArgb(), image.GetPixel(cx + 20, cy - 20).ToArgb())
        Assert.Equal(Color.Lime.ToArgb(), image.GetPixel(cx + 20, cy + 20).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), image.GetPixel(cx - 20, cy).ToArgb())
        ' Each key row has its colour's swatch and, to its right, dark text.
        Dim row As Integer
        For row = 0 To 2
            ' Key rows start at y 25 and are 15 px apart. The swatch is sampled 6 px down, at 30
            ' px past the pie's width.
            Dim y As Integer = 25 + row * 15
            Assert.Equal(New Color() {Color.Red, Color.Lime, Color.Blue}(row).ToArgb(), image.GetPixel(props.Width + 30, y + 6).ToArgb())
            Dim dark As Integer = 0
            For x As Integer = props.Width + 36 To props.Width + 140
                For dy As Integer = 0 To 12
                    ' Pixels with brightness under 0.3 in a 105 by 13 area count as text. More
                    ' than 20 of them means the row has a label.
                    If image.GetPixel(x, y + dy).GetBrightness() < 0.3 Then dark += 1
                Next
            Next
            Assert.True(dark > 20, "no key text in row " & row)
        Next
    End Sub

    <Fact>
    Public Sub CountsItsPiecesAndAlsoWritesTheChartAsAJpeg()
        ' With no pieces, the array is Nothing rather than empty.
        Assert.Null(New PieChunkCollection().PieChunkArray)
        Dim chart As PieChunkCollection = ThreePieces()
        Assert.Equal(3, chart.Count)
        Assert.Equal(3, chart.PieChunkArray.Length)
        Using stream As New IO.MemoryStream
            Dim image As Image = chart.Draw(stream)
            Assert.Equal(Color.Blue.ToArgb(), CType(image, Bitmap).GetPixel(6 + chart.ChartBaseProperties.Width \ 2 - 20, 26 + chart.ChartBaseProperties.Height \ 2).ToArgb())
            ' The stream is rewound before it is read back. A matching size shows the stream holds
            ' the drawn image.
            stream.Position = 0
            Assert.Equal(image.Size, Image.FromStream(stream).Size)
        End Using
    End Sub

    <Fact>
    Public Sub TheTrayIconsCarryTheirLabel()
        Dim icons As New BrireTia.XtraIconUserEngine(Color.Red, Color.Blue, "42")
        Using tray As New NotifyIcon
            For Each create As Action(Of NotifyIcon) In New Action(Of NotifyIcon)() {AddressOf icons.CreateIcon_Pie, AddressOf icons.CreateIcon_Bar}
                ' The icon is cleared first, so an icon afterwards proves this create method set
                ' it.
                tray.Icon = Nothing
                create(tray)
                Dim image As Bitmap = tray.Icon.ToBitmap()
                Dim drawn As Integer = 0
                ' More than 10 non-transparent pixels in the 16×16 icon counts as drawn.
                For x As Integer = 0 To 15
                    For y As Integer = 0 To 15
                        If image.GetPixel(x, y).A > 0 Then drawn += 1
                    Next
                Next
                Assert.True(drawn > 10)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ADrawingThatThrowsGivesTheErrorBitmap()
        Dim chart As PieChunkCollection = ThreePieces()
        ' With no base properties the drawing throws, and the error bitmap is expected instead.
        chart.ChartBaseProperties = Nothing
        Dim image As Bitmap = CType(chart.Draw(), Bitmap)
        Dim red As Integer = 0
        For x As Integer = 0 To image.Width - 1 Step 2
            For y As Integer = 0 To 20
                ' Every second column of the top 21 rows is checked. Pixels with R above 150 and G
                ' below 100 count as red.
                If image.GetPixel(x, y).R > 150 And image.GetPixel(x, y).G < 100 Then red += 1
            Next
        Next
        Assert.True(red > 10)
    End Sub
End Class
