''' <summary>
''' The file cache's working-set limits, set through the native XtraCache library.
''' </summary>
Public Class CacheEngine
    Private cache As New CallaLio.CCache

    Public Function SetLimits(ByVal minimumKB As UInteger, ByVal maximumKB As UInteger) As Boolean
        If Not cache.Init() Then Return False
        SetLimits = cache.SetCacheConfig(minimumKB, maximumKB)
        cache.Close()
    End Function
End Class
