' Displays one day cell of a month view: the day number, an appointment count, slot counts and a
' utilization bar, with an orange highlight when the cell is selected. Callers fill it through
' string properties, and setting NumAppts calls displaydayinfo, which uses the primary screen size
' to decide whether the slot labels fit and records the outcome in DataShown. Setting NoSlotData
' to True replaces the slot figures with a message, but a later NumAppts set runs displaydayinfo
' again and shows them. WndProc turns a second click within the system double-click time into a
' DoubleClick event.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Drawing2D
Public Class MITAREXMonthViewDay
    Inherits MITAREXReleaserControl
    Private miDay As Integer
    Private mdtDate As Date
    ''' <summary>
    ''' Time of the last single click. It starts at Date.MinValue, so the first click is never taken
    ''' for a double click.
    ''' </summary>
    Private mdtLastClick As Date
    Private mbSelected As Boolean = False
    Private mbNoSlotData As Boolean = False
    ''' <summary>
    ''' Holds the result of the last displaydayinfo call after its screen-width check, which can
    ''' differ from the value passed in.
    ''' </summary>
    Private mbDataShown As Boolean = False
    Private mbVisible As Boolean = True
    Private msApptsPrefix As String = Nothing
    ''' <summary>
    ''' Guards the one-time 16-pixel shift in displaydayinfo.
    ''' </summary>
    Private mbLabelsShifted As Boolean = False

    'progress bar custom class inkluded here
    Friend Class MITAREXProgressBar
        Inherits ProgressBar

        ''' <summary>
        ''' With UserPaint set, the bar is drawn by the OnPaint below rather than by the system
        ''' renderer.
        ''' </summary>
        Sub New()
            SetStyle(ControlStyles.UserPaint, True)
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        End Sub
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            OnPaintBackground(e)
            MyBase.OnPaint(e)
            Dim strTemp As String
            Dim sz As Size

            strTemp = Value & "%"

            ' The fill width is Width times Value/100, so a 200-pixel bar at 45 fills 90 pixels.
            ' Above 100, which needs a Maximum raised past 100, the fill is red and runs past
            ' Width, where it is clipped. Exactly 100 is green, and anything lower uses ForeColor.
            If Value > 100 Then
                Using br As New LinearGradientBrush(New Point(0, 0), _
                                                    New Point(0, Height), _
                                                    Color.Red, Color.White)
                    e.Graphics.FillRectangle(br, 0, 0, CSng(Width * (Value / 100)), Height)
                End Using
            ElseIf Value = 100 Then
                Using br As New LinearGradientBrush(New Point(0, 0), _
                                                    New Point(0, Height), _
                                                    Color.Green, Color.White)
                    e.Graphics.FillRectangle(br, 0, 0, CSng(Width * (Value / 100)), Height)
                End Using
            Else
                Using br As New LinearGradientBrush(New Point(0, 0), _
                                                    New Point(0, Height), _
                                                    ForeColor, Color.White)
                    e.Graphics.FillRectangle(br, 0, 0, CSng(Width * (Value / 100)), Height)
                End Using
            End If
            ' Measuring with Width as the layout width lets the text wrap instead of overrunning
            ' the bar. The size then centers the text, so a 30x13 label on a 200x20 bar is drawn
            ' at (85, 3.5).
            sz = e.Graphics.MeasureString(strTemp, Font, Width).ToSize

            If Value > 100 Then
                Using fntBold As New Font(Font, FontStyle.Bold)
                    e.Graphics.DrawString(strTemp, fntBold, Brushes.Black, Width / 2 - sz.Width / 2, Height / 2 - sz.Height / 2)
                End Using
            Else
                e.Graphics.DrawString(strTemp, Font, Brushes.Black, Width / 2 - sz.Width / 2, Height / 2 - sz.Height / 2)
            End If

        End Sub

        ''' <summary>
        ''' This Font has no Overrides, so it hides Control.Font. Painting uses this field, while
        ''' code holding a ProgressBar or Control reference reads the base font.
        ''' </summary>
        Private mFnt As New Font("Microsoft San Serif", 8, FontStyle.Regular)
        Public Property Font() As Font
            Get
                Return mFnt
            End Get
            Set(ByVal value As Font)
                mFnt = value
            End Set
        End Property
    End Class


    Public Property Day() As Integer
        Set(ByVal Value As Integer)
            miDay = Value
            Me.lblDay.Text = miDay.ToString
        End Set
        Get
            Return miDay
        End Get
    End Property

    Public Property NumAppts() As String
        Set(ByVal Value As String)
            ' The value follows the label's original text, so each set replaces the count ("Appts: 3"
            ' then "Appts: 4"). The getter returns the whole label text, prefix included.
            If msApptsPrefix Is Nothing Then msApptsPrefix = Me.lblNumAppts.Text
            Me.lblNumAppts.Text = msApptsPrefix & " " & Value
            ' Every count update reruns the layout, which makes the utilization bar visible again
            ' even after NoSlotData hid it.
            displaydayinfo(True)
        End Set
        Get
            Return Me.lblNumAppts.Text
        End Get
    End Property

    Public Property NumAvailSlots() As String
        Set(ByVal Value As String)
            Me.lblSlotsAvail.Text = Value
        End Set
        Get
            Return Me.lblSlotsAvail.Text
        End Get
    End Property
    Public Property NumBookedSlots() As String
        Set(ByVal Value As String)
            Me.lblSlotsBooked.Text = Value
        End Set
        Get
            Return Me.lblSlotsBooked.Text
        End Get
    End Property

    Public Property NumOpenSlots() As String
        Set(ByVal Value As String)
            Me.lblSlotsOpen.Text = Value
        End Set
        Get
            Return Me.lblSlotsOpen.Text
        End Get
    End Property

    Public Property Utilization() As String
        Set(ByVal Value As String)
            ' CInt throws on non-numeric text, and ProgressBar.Value throws outside
            ' Minimum..Maximum, so the string must be a number in range. Halves round to even, so
            ' "44.5" becomes 44.
            Me.pbUtilization.Value = CInt(Value)
        End Set
        Get
            Return Me.pbUtilization.Value.ToString
        End Get
    End Property

    Public ReadOnly Property DataShown() As Boolean
        Get
            Return mbDataShown
        End Get
    End Property

    Public Property NoSlotData() As Boolean
        Set(ByVal Value As Boolean)
            mbNoSlotData = Value
            ' Only True changes the layout. Setting False stores the flag and leaves the message
            ' and the hidden controls as they are.
            If Value = True Then
                ' displaydayinfo runs first so that the placement below overrides where it put
                ' lblNumAppts.
                displaydayinfo(True)
                Me.lblAvail.Text = "Slot Data Unavailable"
                lblAvail.Font = VB6.FontChangeBold(lblAvail.Font, True)
                lblAvail.Width = Me.Width
                lblAvail.Left = lblNumAppts.Left
                ' The message sits 3 pixels above the bottom edge, and the appointment label sits
                ' one label height plus 3 pixels above the message.
                lblAvail.Top = Me.Height - (lblAvail.Height + 3)
                lblNumAppts.Top = lblAvail.Top - (lblAvail.Height + 3)


                Me.lblSlots.Visible = False
                Me.lblOpen.Visible = False
                Me.lblBooked.Visible = False
                Me.lblSlotsAvail.Visible = False
                Me.lblSlotsBooked.Visible = False
                Me.lblSlotsOpen.Visible = False
                Me.pbUtilization.Visible = False

            End If
        End Set
        Get
            Return mbNoSlotData
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' bShow is reused: when True, it is replaced by whether the primary screen is at least 1024
    ''' pixels wide. A narrower screen shows only the bar and the appointment label, with
    ''' lblNumAppts moved beside the bar. At 800x600 DataShown ends False, and at 1280x800 every
    ''' label shows and shifts right 16 pixels the first time.
    ''' </summary>
    Public Sub displaydayinfo(ByVal bShow As Boolean)
        Dim MyRect As System.Drawing.Rectangle
        ' These two follow the argument as passed, before the width check can change it.
        Me.pbUtilization.Visible = bShow
        Me.lblNumAppts.Visible = bShow
        If bShow = True Then
            MyRect = Screen.PrimaryScreen.Bounds
            bShow = MyRect.Width >= 1024
            If bShow Then
                Me.lblNumAppts.Top = Me.lblSlots.Top - Me.lblNumAppts.Height
                Me.lblNumAppts.Left = Me.lblSlots.Left
                MyRect = Screen.PrimaryScreen.Bounds
                If MyRect.Width >= 1024 Then
                    If Screen.PrimaryScreen.Bounds.Height <= 800 AndAlso Not mbLabelsShifted Then
                        ' This shift is applied once, so later calls to displaydayinfo,
                        ' including each NumAppts set, leave these labels where they are.
                        mbLabelsShifted = True
                        Me.lblNumAppts.Left = Me.lblNumAppts.Left + 16
                        Me.lblSlots.Left = Me.lblSlots.Left + 16
                        Me.lblAvail.Left = Me.lblAvail.Left + 16
                        Me.lblOpen.Left = Me.lblOpen.Left + 16
                        Me.lblBooked.Left = Me.lblBooked.Left + 16
                        Me.lblSlotsAvail.Left = Me.lblSlotsAvail.Left + 16
                        Me.lblSlotsOpen.Left = Me.lblSlotsOpen.Left + 16
                        Me.lblSlotsBooked.Left = Me.lblSlotsBooked.Left + 16
                    End If
                End If
            Else
                Me.lblNumAppts.Top = Me.lblOpen.Top
                Me.lblNumAppts.Left = Me.pbUtilization.Left

            End If
        End If

        ' The slot labels follow the width-checked value, so passing False hides everything.
        Me.lblAvail.Visible = bShow
        Me.lblBooked.Visible = bShow
        Me.lblOpen.Visible = bShow
        Me.lblSlots.Visible = bShow
        Me.lblSlotsAvail.Visible = bShow
        Me.lblSlotsBooked.Visible = bShow
        Me.lblSlotsOpen.Visible = bShow
        mbDataShown = bShow
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        Dim dtNow As Date
        ' Check for a click on the panel
        If m.WParam.ToInt32 = &H201 Then
            ' Set now to the current time
            dtNow = Now
            ' Check to see if within windows doubleclicktime
            If (dtNow - mdtLastClick).TotalMilliseconds < SystemInformation.DoubleClickTime Then
                ' If so, consider it a double click and invoke 
                ' the DoubleClick Event
                MyBase.OnDoubleClick(Nothing)
                ' Clearing the time makes a third quick click count as a new click rather than a
                ' second double click.
                mdtLastClick = Date.MinValue
            Else
                ' Consider it a click
                ' Invoke the Click Event
                MyBase.OnClick(Nothing)
                mdtLastClick = dtNow
            End If
        End If
    End Sub

    Public Property Selected() As Boolean
        Set(ByVal bColor As Boolean)
            mbSelected = bColor
            If bColor = True Then
                ' Padding is set only here, so deselecting restores the colors but leaves the
                ' 2-pixel padding.
                Me.Padding = New Padding(2)
                Me.BackColor = Color.Orange
                Me.pnlDay.BackColor = Color.LightGoldenrodYellow
            Else
                Me.BackColor = System.Drawing.SystemColors.Control
                Me.pnlDay.BackColor = Color.White
            End If
        End Set
        Get
            Return mbSelected
        End Get
    End Property


    ''' <summary>
    ''' The date is only stored. Nothing ties it to Day or to any label, so callers must keep the
    ''' two in step.
    ''' </summary>
    Public Property [Date]() As Date
        Set(ByVal Value As Date)
            mdtDate = Value
        End Set
        Get
            Return mdtDate
        End Get
    End Property

    ''' <summary>
    ''' Overloads hides Control.Visible. The getter returns the last value set here, not whether the
    ''' control is actually on screen, and sets made through a Control reference bypass mbVisible.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
        Get
            Return mbVisible
        End Get
    End Property

End Class
