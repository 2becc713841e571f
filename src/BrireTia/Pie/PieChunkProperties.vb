Namespace Pie

    ''' <summary>
    ''' One slice of the pie and its key entry. Add() stores it in the collection it belongs to.
    ''' </summary>
    Public Class PieChunkProperties
        Public Color As Color = Color.Gray
        Public Percent As Integer = 0
        Public KeyName As String = ""
        Public FontStyle As FontStyle = FontStyle.Regular
        Private Owner As PieChunkCollection

        Public Sub New(ByVal collection As PieChunkCollection)
            Owner = collection
        End Sub

        Public Sub Add()
            Owner.Add()
        End Sub
    End Class

End Namespace
