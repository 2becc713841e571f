Namespace Pie

    ''' <summary>
    ''' The chart-wide settings BuildChart reads: size, title, background, key and outlines.
    ''' </summary>
    Public Class ChartBaseProperties
        ''' <summary>
        ''' PieChunkCollection makes one of these for each collection and hands it to BuildChart as
        ''' it is when Draw runs, so any field set before Draw is what the chart gets.
        ''' </summary>
        Public Width As Integer = 120
        Public Height As Integer = 100
        Public Title As String = ""
        Public TitleFontName As String = "Arial"
        Public TitleFontSize As Single = 10
        Public TitleFontStyle As FontStyle = FontStyle.Bold
        Public TitleColor As Color = Color.Navy
        Public bgColor As Color = Color.White
        Public shadow As Boolean = False
        Public DisplayKey As Boolean = True
        Public KeyLocation As baseProperties.Location = baseProperties.Location.Right
        Public KeyFontName As String = "Arial"
        Public KeyFontSize As Single = 8
        ''' <summary>
        ''' The two box switches and the two outline switches all start off.
        ''' </summary>
        Public BoxAroundKey As Boolean = False
        Public BoxAroundPie As Boolean = False
        Public OutlinePie As Boolean = False
        Public OutlinePiePieces As Boolean = False
    End Class

End Namespace
