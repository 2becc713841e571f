''' <summary>
''' The physical memory figures, and freeing memory through the native XtraRam library.
''' </summary>
Public Class MemoryStats
    Private ram As New CallaLio.CRam

    Public Function TotalMB() As Long
        Return My.Computer.Info.TotalPhysicalMemory \ 1048576
    End Function

    Public Function FreeMB() As Long
        Return My.Computer.Info.AvailablePhysicalMemory \ 1048576
    End Function

    ''' <summary>
    ''' Memory in use, in percent of the total.
    ''' </summary>
    Public Function LoadPercent() As Integer
        Return CInt(100 - FreeMB() * 100 / TotalMB())
    End Function

    ''' <summary>
    ''' Allocates, touches and releases sizeMB megabytes, which pushes idle pages out.
    ''' </summary>
    Public Function Free(ByVal sizeMB As Integer) As Boolean
        Return ram.FreeRamBySize(sizeMB, 1)
    End Function
End Class
