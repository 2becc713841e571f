''' <summary>
''' Form1's list editor window; Form1 hands it itself and its engine.
''' </summary>
Public Class Editor
    Inherits System.Windows.Forms.Form

    Public Main As Form1
    Public Engine_Object As Engine_2
End Class
