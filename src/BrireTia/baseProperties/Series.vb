Namespace baseProperties
    Public Enum ChartType
        ValuePercent = 1
        ValueTotal = 2
    End Enum

    Public Enum BarTypes
        Horizontal = 1
        Vertical = 2
    End Enum

    ''' <summary>
    ''' Where BuildChart places the colour key beside the pie.
    ''' </summary>
    Public Enum Location
        Right = 1
        bottom = 2
    End Enum

End Namespace
