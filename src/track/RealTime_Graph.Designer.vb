Partial Class RealTime_Graph
    Inherits System.Windows.Forms.Control

#Region " Code généré par le Concepteur de composants "

    'La méthode substituée Dispose du composant pour nettoyer la liste des composants.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        flag = True
        oThread.Abort()
        MyBase.Dispose(disposing)
    End Sub

    'REMARQUE : la procédure suivante est requise par le Concepteur de composants
    'Elle peut être modifiée à l'aide du Concepteur de composants.  Ne la modifiez pas à l'aide
    'de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        '
        'RealTime_Graph
        '
        Me.BackColor = System.Drawing.SystemColors.WindowText
        Me.Text = "Tracker 1.0"

    End Sub

#End Region

End Class
