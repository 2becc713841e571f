Namespace Pie

    ''' <summary>
    ''' Holds the chart-wide properties and the pie pieces, in an array that grows by one slot per
    ''' Add.
    ''' </summary>
    Public Class PieChunkCollection
        ''' <summary>
        ''' This is the piece being filled in. Add() stores it and replaces it with a fresh one, so
        ''' later edits never reach the stored piece.
        ''' </summary>
        Public PiePiece As New PieChunkProperties(Me)
        Dim localBase As New ChartBaseProperties
        Dim pcArray() As PieChunkProperties

        Dim lCount As Integer = 0

        Public Property ChartBaseProperties() As ChartBaseProperties
            Get
                Return localBase
            End Get
            Set(ByVal Value As ChartBaseProperties)
                localBase = Value
            End Set
        End Property

        Public ReadOnly Property PieChunkArray() As PieChunkProperties()
            Get
                If pcArray IsNot Nothing AndAlso pcArray.Length > 0 Then Return pcArray
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return lCount
            End Get
        End Property


        Friend Function Add() As Integer
            Add(PiePiece)
            PiePiece = New PieChunkProperties(Me)
        End Function

        Friend Function Add(ByVal pieChunk As PieChunkProperties) As Integer
            Dim PieChunks As Integer
            If pcArray Is Nothing Then
                PieChunks = 0
            Else
                PieChunks = pcArray.Length
            End If
            ' ReDim Preserve reallocates and copies the array on every call. The new slot index
            ' equals the old length.
            ReDim Preserve pcArray(PieChunks)
            pcArray(PieChunks) = pieChunk
            lCount = pcArray.Length
            Return pcArray.Length
        End Function

        Overloads Sub Dispose()
            pcArray = Nothing
            localBase = Nothing
            lCount = 0
        End Sub

        ''' <summary>
        ''' If drawing throws, this returns a bitmap with the error text instead of rethrowing.
        ''' </summary>
        Overloads Function Draw() As Image
            Dim p As New BrireTia.Pie.BuildChart()
            Try
                Draw = p.Draw(localBase, pcArray)
            Catch ex As Exception
                Dim err As New BrireTia.baseProperties.ErrorWriter
                Draw = err.WriteErrorToBitmap("Error writing graphic." & ex.ToString())
            End Try
        End Function

        ''' <summary>
        ''' The chart is also written as a JPEG into retStream.
        ''' </summary>
        Overloads Function Draw(ByVal retStream As IO.Stream) As Image
            Dim p As New BrireTia.Pie.BuildChart
            Try
                Draw = p.Draw(localBase, pcArray, retStream)
            Catch ex As Exception
                Dim err As New BrireTia.baseProperties.ErrorWriter
                Draw = err.WriteErrorToBitmap("Error writing graphic." & ex.ToString())
            End Try
        End Function

    End Class


End Namespace
