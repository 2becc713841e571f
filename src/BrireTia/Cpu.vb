''' <summary>
''' Created by Form5_Load; holds nothing yet.
''' </summary>
Public Class Cpu
End Class
