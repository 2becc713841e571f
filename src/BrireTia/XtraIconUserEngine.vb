''' <summary>
''' Renders the stored text into a 16x16 bitmap and turns it into an icon for a NotifyIcon, either
''' as black regular Arial 7 (CreateIcon_Pie) or as yellow bold Arial 7 (CreateIcon_Bar). The
''' constructor stores the two colors and the text. Each CreateIcon method then draws, converts the
''' bitmap with GetHicon, passes the result through ReleaseIcon and assigns Iconx to the given
''' NotifyIcon. Any error makes Main's NotifyIcon2 visible and continues.
''' </summary>
Public Class XtraIconUserEngine
    Public Main As Form5
    Dim g As System.Drawing.Graphics
    Dim Bitmap As System.Drawing.Bitmap
    Dim Iconx As System.Drawing.Icon
    Public Cl1 As System.Drawing.Color
    Public cl2 As System.Drawing.Color
    Private Font As System.Drawing.Font
    Public x As Integer

    Public s As String
    Private myfon As Drawing.Font

    <Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Swaps Iconx for a copy that owns a handle of its own, destroys the one GetHicon made, and
    ''' disposes the drawing objects.
    ''' </summary>
    Private Sub ReleaseIcon(ByVal ParamArray drawing() As IDisposable)
        ' The handle is read before cloning so that the handle from GetHicon can still be
        ' destroyed once the clone exists.
        Dim hIcon As IntPtr = Iconx.Handle
        Iconx = CType(Iconx.Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)
        For Each item As IDisposable In drawing
            item.Dispose()
        Next
    End Sub

    Public Sub New(ByVal Col1 As Drawing.Color, ByVal col2 As Drawing.Color, ByVal name As String)
        Cl1 = Col1
        cl2 = col2
        s = name
    End Sub
    Sub CreateIcon_Pie(ByVal ni As NotifyIcon)
        On Error GoTo 1
        Dim g As System.Drawing.Graphics
        Const IconRes As Integer = 16
        Dim Bitmap As System.Drawing.Bitmap
        Dim myFont As New System.Drawing.Font("Arial", 7, FontStyle.Regular)
        Dim Myblack As New System.Drawing.SolidBrush(Color.Black)
        Bitmap = New Bitmap(IconRes, IconRes)
        g = System.Drawing.Graphics.FromImage(Bitmap)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim MyPen As New Drawing.Pen(Cl1, 2)
        Dim MyBrush As New Drawing.SolidBrush(cl2)
        ' A negative x starts the text 2 pixels left of the canvas edge, giving it more of the
        ' 16-pixel width.
        g.DrawString(s, myFont, Myblack, -2, 2)
        Iconx = System.Drawing.Icon.FromHandle(Bitmap.GetHicon)
        ReleaseIcon(g, Bitmap, myFont, Myblack, MyPen, MyBrush)

        ' When ni is Nothing, the new icon is kept only in Iconx.
        If Not (ni Is Nothing) Then

            ni.Icon = Iconx

        End If


        Exit Sub
1:
        Main.NotifyIcon2.Visible = True
        ' Resume Next continues at the statement after the one that failed, so the remaining steps
        ' still run.
        Resume Next

    End Sub
    Sub CreateIcon_Bar(ByVal ni As NotifyIcon)
        On Error GoTo 1
        Dim g As System.Drawing.Graphics
        Const IconRes As Integer = 16
        Dim Bitmap As System.Drawing.Bitmap
        Dim myFont As New System.Drawing.Font("Arial", 7, FontStyle.Bold)
        Dim MyYellow As New System.Drawing.SolidBrush(Color.Yellow)
        Bitmap = New Bitmap(IconRes, IconRes)
        g = System.Drawing.Graphics.FromImage(Bitmap)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim MyPen As New Drawing.Pen(Cl1, 2)
        Dim MyBrush As New Drawing.SolidBrush(cl2)
        ' This style shifts the text 1 pixel left.
        g.DrawString(s, myFont, MyYellow, -1, 2)
        Iconx = System.Drawing.Icon.FromHandle(Bitmap.GetHicon)
        ReleaseIcon(g, Bitmap, myFont, MyYellow, MyPen, MyBrush)

        If Not (ni Is Nothing) Then

            ni.Icon = Iconx

        End If


        Exit Sub
1:
        Main.NotifyIcon2.Visible = True
        Resume Next

    End Sub

End Class
