' A Windows Forms control that plots a scrolling line graph of one integer value, sampled at a
' fixed interval. A worker thread started in the constructor copies Value into the sample list
' every RefreshingTime milliseconds. Each tick it also shifts the vertical grid lines and asks for
' a repaint. OnPaint draws the grid and then joins neighbouring samples from right to left, in red
' outside the LowerRange–UpperRange band and in yellow inside it, while OnPaintBackground shades
' that band. The worker thread and OnResize both lock the sample list before changing it.
Imports System.ComponentModel

Public Class RealTime_Graph

    Dim oThreadStart As New System.Threading.ThreadStart(AddressOf MyThreadProc)
    Dim oThread As New System.Threading.Thread(oThreadStart)
    ''' <summary>
    ''' Horizontal scroll offset of the vertical grid lines, advanced by the worker thread on each
    ''' tick.
    ''' </summary>
    Dim mover As Integer = 0
    ''' <summary>
    ''' The worker loop keeps running while this is False.
    ''' </summary>
    Dim flag As Boolean = False

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        SetStyle(ControlStyles.ResizeRedraw, True)
        ' These styles make the control paint itself off-screen in a single pass, so the repaint
        ' on every tick does not flicker, and ResizeRedraw repaints the whole control after a
        ' resize.
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        ' Sampling starts as soon as the control is constructed, before it has been sized or
        ' shown.
        oThread.Start()
    End Sub

    ''' <summary>
    ''' Each member is the pause in milliseconds between samples and is passed straight to
    ''' Thread.Sleep.
    ''' </summary>
    Enum eRefresh
        Running = 20
        Fast = 100
        Medium = 500
        Slow = 1000
    End Enum


    '
    ' La valeur courante, dans la plage définie po Min et Max
    '
    Private mValue As Integer = 50
    Private values As New ArrayList
    '
    ' La valeur minimale
    '
    Private mMinimum As Integer = 0

    '
    ' La valeur maximale
    '
    Private mMaximum As Integer = 100

    '
    '  La limite basse de la zone normale
    '
    Private mLower As Integer = 25
    Private mUpper As Integer = 75
    Private mRefresh As eRefresh = eRefresh.Slow

#Region "Propriétés"

    <CategoryAttribute("Behavior"), DescriptionAttribute("The refreshing time of Tracker."), DefaultValueAttribute(1000)> _
  Public Property RefreshingTime() As eRefresh
        Get
            Return mRefresh
        End Get
        Set(ByVal Value As eRefresh)
            mRefresh = Value
        End Set
    End Property

    Private Const intDivision As Integer = 2


    Private mGrid As Integer = 12
    <CategoryAttribute("Behavior"), DescriptionAttribute("The grid of Tracker."), DefaultValueAttribute(12)> _
    Public Property Grid() As Integer
        Get
            Return mGrid
        End Get
        Set(ByVal Value As Integer)
            ' Zero and negative values are ignored, so OnPaint never divides the height or width
            ' by a grid of zero.
            If Value > 0 Then
                mGrid = Value
            End If

        End Set
    End Property
    <CategoryAttribute("Behavior"), DescriptionAttribute("The current value of Tracker, in the range specified by the Minimum and Maximum properties."), DefaultValueAttribute(50)> _
    Public Property Value() As Integer
        Get
            Return mValue
        End Get
        Set(ByVal Value As Integer)
            ' Value is clamped to Minimum..Maximum, so with the defaults 150 is stored as 100.
            ' Nothing is repainted here; the worker thread picks up the new value on its next
            ' tick.
            If Value > mMaximum Then
                mValue = mMaximum
            ElseIf Value < mMinimum Then
                mValue = mMinimum
            Else
                mValue = Value
            End If

        End Set
    End Property
    <CategoryAttribute("Behavior"), DescriptionAttribute("The lower bound of the range this Tracker is working with."), DefaultValueAttribute(0)> _
    Public Property Minimum() As Integer
        Get
            Return mMinimum
        End Get
        Set(ByVal Value As Integer)
            ' Minimum may not rise above LowerRange, so setting 40 while LowerRange is 25 stores
            ' 25.
            If Value > mLower Then
                mMinimum = mLower
            Else
                mMinimum = Value
            End If
            Invalidate()
        End Set
    End Property
    <CategoryAttribute("Behavior"), DescriptionAttribute("The upper bound of the range this Tracker is working with."), DefaultValueAttribute(100)> _
    Public Property Maximum() As Integer
        Get
            Return mMaximum
        End Get
        Set(ByVal Value As Integer)
            ' Maximum may not fall below UpperRange. Together with the range setters, this keeps
            ' Minimum <= LowerRange <= UpperRange <= Maximum.
            If Value < mUpper Then
                mMaximum = mUpper
            Else
                mMaximum = Value
            End If
            Invalidate()
        End Set
    End Property

    <CategoryAttribute("Behavior"), DescriptionAttribute("The upper value of the normal range."), DefaultValueAttribute(75)> _
    Public Property UpperRange() As Integer
        Get
            Return mUpper
        End Get
        Set(ByVal Value As Integer)
            ' UpperRange is clamped into LowerRange..Maximum.
            If Value > mMaximum Then
                mUpper = mMaximum
            ElseIf Value < mLower Then
                mUpper = mLower
            Else
                mUpper = Value
            End If
            Invalidate()
        End Set
    End Property
    <CategoryAttribute("Behavior"), DescriptionAttribute("The lower value of the normal range."), DefaultValueAttribute(25)> _
    Public Property LowerRange() As Integer
        Get
            Return mLower
        End Get
        Set(ByVal Value As Integer)
            ' LowerRange is clamped into Minimum..UpperRange.
            If Value > mUpper Then
                mLower = mUpper
            ElseIf Value < mMinimum Then
                mLower = mMinimum
            Else
                mLower = Value
            End If
            Invalidate()
        End Set
    End Property


#End Region
    Sub MyThreadProc()
        While flag = False
            ' The offset steps by 2 and wraps at Grid - 2, so with Grid 12 it cycles through 2, 4,
            ' 6, 8, 10, 0.
            If mover >= mGrid - intDivision Then
                mover = 0
            Else
                mover = mover + intDivision
            End If
            ' One sample is kept per 2 pixels, so a 200-pixel-wide control holds 100 samples. Once
            ' full, the oldest is shifted out and the newest overwrites the last slot. The lock
            ' keeps OnResize from dropping samples in the middle of the shift.
            SyncLock values
                ' The / operator gives a fractional result here, so an odd width of 201 gives a
                ' limit of 100.5 and the list holds 101 samples.
                If values.Count < Width / intDivision Then
                    values.Add(mValue)
                Else
                    Dim i As Integer
                    For i = 0 To values.Count - 2
                        values(i) = values(i + 1)
                    Next
                    values(values.Count - 1) = mValue
                End If
            End SyncLock
            Invalidate()
            ' Converting the enum gives the delay in milliseconds, for example 1000 for Slow.
            System.Threading.Thread.Sleep(CInt(mRefresh))
        End While
    End Sub

    Protected Overloads Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Const intFirst As Integer = 1
        Dim i As Integer
        ' One horizontal line is drawn every Grid pixels. With a height of 100 and a grid of 12,
        ' CInt(8.33) gives 8 lines, at y = 12 through 96.
        For i = intFirst To CInt(Me.Height / mGrid)
            e.Graphics.DrawLine(System.Drawing.Pens.DarkGreen, 0, i * mGrid, _
              Me.Width, i * mGrid)
        Next
        ' Subtracting the offset moves the vertical lines left on each tick, so the grid scrolls
        ' along with the data.
        For i = intFirst To CInt(Me.Width / mGrid)
            e.Graphics.DrawLine(System.Drawing.Pens.DarkGreen, i * mGrid - mover, 0, _
              i * mGrid - mover, Me.Height)
        Next
        ' The loop starts at 1 because each segment joins sample i to sample i-1. With 100
        ' samples, the newest segment runs from x = Width-2 to x = Width-4. The value v maps to y
        ' = Height*(Maximum-v)/(Maximum-Minimum), so 75 on the default 0..100 scale gives y = 25
        ' when the height is 100. Only sample i decides the colour.
        For i = intFirst To Me.values.Count - 1
            If CInt(values(i)) > Me.UpperRange Or _
               CInt(values(i)) < Me.LowerRange Then
                e.Graphics.DrawLine(Pens.Red, Me.Width - intDivision * (values.Count - i), _
                  CSng(Me.Height * (Me.Maximum - CInt(values(i))) / (Me.Maximum - Me.Minimum)), _
                  Me.Width - intDivision * (values.Count - i + 1), CSng(Me.Height * _
                   (Me.Maximum - CInt(values(i - 1))) / (Me.Maximum - Me.Minimum)))

            Else
                e.Graphics.DrawLine(Pens.Yellow, Me.Width - intDivision * (values.Count - i), _
                  CSng(Me.Height * (Me.Maximum - CInt(values(i))) / (Me.Maximum - Me.Minimum)), _
                  Me.Width - intDivision * (values.Count - i + 1), CSng(Me.Height * _
                   (Me.Maximum - CInt(values(i - 1))) / (Me.Maximum - Me.Minimum)))
            End If
        Next i
        ' The border is drawn last so the grid and the graph lines do not cover it.
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, Me.Width, _
         Me.Height, Border3DStyle.Sunken)

    End Sub

    Protected Overloads Overrides Sub OnPaintBackground(ByVal pevent As _
                                                        System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(pevent)
        ' White at alpha 64 lightens the band but still lets the background show through.
        Dim br As _
           New SolidBrush(Color.FromArgb(64, Color.White))
        Dim r As Rectangle
        ' The band spans UpperRange down to LowerRange on the same scale as OnPaint. With the
        ' defaults and a height of 100, the band has top 25 and height 50.
        r = New Rectangle(0, _
            (Me.Maximum - Me.UpperRange) / (Me.Maximum - Me.Minimum) * Me.Height, _
             Me.Width, (Me.UpperRange - Me.LowerRange) / (Me.Maximum - Me.Minimum) * Me.Height)
        pevent.Graphics.FillRectangle(br, r)
        br.Dispose()
    End Sub


    Protected Overloads Overrides ReadOnly Property DefaultSize() As Size
        Get
            Dim s As Size
            ' A width of 200 holds 100 samples at 2 pixels each.
            s = New Size(200, 100)
            Return s
        End Get
    End Property

    Protected Overloads Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        SyncLock values
            ' Narrowing the control drops the oldest samples, so shrinking from 200 to 150 pixels
            ' with 100 samples removes the first 25. Widening adds nothing here; the worker thread
            ' fills the extra room on later ticks.
            If values.Count > Width / intDivision Then
                values.RemoveRange(0, values.Count - CInt(Width / intDivision))
            End If
        End SyncLock
    End Sub

End Class
