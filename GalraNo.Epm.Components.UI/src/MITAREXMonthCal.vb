' Shows a year of months in a multi-month calendar, with a year label and a horizontal scrollbar
' that step the shown year. Changes of the active day become DateChanged, DateSelected and
' SelChange events. When the active day crosses into another year, the view moves to that year and
' InitYear is raised. A date-keyed dictionary of CalDay objects drives MainDrawFilter, which
' repaints those day cells in each CalDay's colours. Hit-test functions walk the calendar's UI
' element tree and leave their results in shared fields that every caller resets before each walk.
' Three flags keep nested active-day changes from starting another year change.
#Region " Imports "

Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinSchedule
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.ComponentModel.Design
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolTip
#End Region

Public Class MITAREXMonthCal
    Inherits MITAREXReleaserControl
    Implements ISupportInitialize

#Region "Declarations"

#Region "Classes"

#Region "StyleSet"

    ''' <summary>
    ''' A named pair of colours. CalDay copies both values when its StyleSet name is assigned, so
    ''' later edits to a StyleSet do not reach days that already use it.
    ''' </summary>
    Public Class StyleSet
        Public BackColor As System.Drawing.Color = SystemColors.Control
        Public ForeColor As System.Drawing.Color = SystemColors.ControlText
    End Class

#End Region

#Region "CalDay"

    ''' <summary>
    ''' Colour settings for one date. Instances are created by Day or DayFromPos and stored in the
    ''' owner's mhshDaysByDate, where MainDrawFilter reads BackColor and ForeColor while painting
    ''' that date's cell.
    ''' </summary>
    Public Class CalDay
#Region "Declarations"

        Private moOwner As MITAREXMonthCal
        Public [Date] As DateTime
        Private msStyleSet As String = String.Empty

#End Region

        Public Sub New(ByVal oOwner As MITAREXMonthCal)
            moOwner = oOwner
            BackColor = SystemColors.Control
            ForeColor = SystemColors.ControlText
        End Sub

        Public BackColor As System.Drawing.Color
        Public ForeColor As System.Drawing.Color

        ''' <summary>
        ''' The name must already be in the owner's StyleSets, because the dictionary indexer throws
        ''' for an unknown key. The name is stored before that lookup runs.
        ''' </summary>
        Public Property StyleSet() As System.String
            Get
                Return msStyleSet
            End Get

            Set(ByVal value As System.String)
                msStyleSet = value
                Dim oSS As MITAREXMonthCal.StyleSet = moOwner.StyleSets(value)
                BackColor = oSS.BackColor
                ForeColor = oSS.ForeColor
            End Set
        End Property
    End Class

#End Region

#Region "CalObject"

    ''' <summary>
    ''' Result of MonthFromPos and DayOfWeekFromPos. When nothing was hit, it comes back with Month
    ''' 0 and Caption Nothing.
    ''' </summary>
    Public Class CalObject
        Public Caption As String
        Public Month As Integer
        Public Sub New()
        End Sub
    End Class

#End Region

#Region "StyleSets_Collection"

    Public Class StyleSetsColl
        Inherits System.Collections.Generic.Dictionary(Of String, StyleSet)

        ''' <summary>
        ''' On Error Resume Next swallows the exception Dictionary.Add throws for a duplicate name,
        ''' so re-adding an existing name keeps the StyleSet already stored there.
        ''' </summary>
        Public Overloads Sub Add(ByVal sName As String)
            On Error Resume Next
            MyBase.Add(sName, New StyleSet)
        End Sub
        Private moMonthCal As MITAREXMonthCal
        Public Sub New(ByVal oMonthCal As MITAREXMonthCal)
            moMonthCal = oMonthCal
        End Sub
    End Class

#End Region

#Region "MonthYearArgs"
    ''' <summary>
    ''' Which fields are filled depends on the event. InitYear sets only YearNum, MonthClick sets
    ''' MonthNum and YearNum, and SelChange sets all three.
    ''' </summary>
    Public Class MonthYearArgs
        Public Sub New()
        End Sub
        Public MonthNum As Integer
        Public YearNum As Integer
        Public SelDate As DateTime
    End Class
#End Region

#End Region

#Region "Custom Events"

    Public Delegate Sub MonthYearDel(ByVal sender As Object, ByVal eventArgs As MonthYearArgs)
    Public Event InitYear As MonthYearDel
    Public Event MonthClick As MonthYearDel
    Public Event SelChange As MonthYearDel
    Public Event MouseMove(ByVal eventSender As Object, ByVal eventArgs As MouseEventArgs)

#End Region

#Region "Enumerations"

    Public Enum enWhereIs
        ssNone = 0
        ssWhereIsSelectedDateButton = 1
        ssYearWhereIsBeginYear = 2
        ssYearWhereIsDayofWeek = 3
        ssYearWhereIsSelectedDateButton = 4
        ssYearWhereIsEndYear = 5
    End Enum

#End Region

    ''' <summary>
    ''' The scrollbar value at construction. HScrollBar1_Scroll treats the difference from it as a
    ''' year offset from the current system year.
    ''' </summary>
    Private miScrollStartVal As Integer
    Private mbResizable As Boolean = True
    Public Event DateSelected(ByVal eventSender As Object, ByVal eventArgs As DateRangeEventArgs)

    Public Event DateChanged(ByVal eventSender As Object, ByVal eventArgs As DateRangeEventArgs)

    ''' <summary>
    ''' The last active date handled outside a programmatic refresh. The default Date has year 1,
    ''' and the change handler treats that as "no previous date", so the first change never triggers
    ''' a year change.
    ''' </summary>
    Private mdPreviousDate As Date
    ''' <summary>
    ''' Set while the change handler is moving the view to a new year, so active-day changes it
    ''' causes take the SelChange branch instead of starting another year change.
    ''' </summary>
    Private mbScrollYearOnDayChange As Boolean = False
    Private mbScrollbarClicked As Boolean = False
    ''' <summary>
    ''' Set around the two programmatic ActiveDay assignments of a year change. If those assignments
    ''' re-enter the change handler, they raise no SelChange and leave mdPreviousDate untouched.
    ''' </summary>
    Private mbRefreshingCalendar As Boolean = False
    Private mhshDays As New Dictionary(Of String, CalDay)
    ''' <summary>
    ''' Holding a key here means the date has custom colours. WhereIs also uses membership to report
    ''' ssWhereIsSelectedDateButton.
    ''' </summary>
    Private mhshDaysByDate As New Dictionary(Of Date, CalDay)
    Private mclrCaptionBackColor As System.Drawing.Color
    Private mcollSelectedDays As New List(Of CalDay)
    Private mdicStyleSets As New StyleSetsColl(Me)
    ''' <summary>
    ''' Position of the last click, in calMulti client coordinates.
    ''' </summary>
    Dim m_ptClick As Point
    ''' <summary>
    ''' The three fields below are the shared output of CheckFromPos and CheckForEvents. Every
    ''' caller resets them before starting a walk.
    ''' </summary>
    Private mbFound As Boolean = False
    Private miMonthFromPos As Integer
    Private mstrDayOfWeekFromPos As String

#End Region

#Region "CalendarDimensions"

    ''' <summary>
    ''' Setting a 1x1 grid also switches day borders to RaisedSoft and hides day-of-week captions.
    ''' Any other size leaves those settings as they are.
    ''' </summary>
    Public Property CalendarDimensions() As Size
        Get
            Return calMulti.MonthDimensions
        End Get
        Set(ByVal Value As Size)
            calMulti.MonthDimensions = Value
            If Value.Equals(New Size(1, 1)) Then
                calMulti.BorderStyleDay = UIElementBorderStyle.RaisedSoft
                calMulti.DayOfWeekCaptionStyle = Infragistics.Win.UltraWinSchedule.DayOfWeekCaptionStyle.Hidden
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Parses lblYear. The constructor, the year-change branch and the scroll handler keep that
    ''' label in step, and CInt throws if the label text is not numeric.
    ''' </summary>
    Public ReadOnly Property CalendarYear() As Integer
        Get
            Return CInt(Trim(lblYear.Text.ToString))
        End Get
    End Property

    ''' <summary>
    ''' Mirrors the colour into the calendar's appearance so the months match the control's
    ''' background.
    ''' </summary>
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.BackColor = Value
            calMulti.Appearance.BackColor = Value
        End Set
    End Property

#Region "Methods"

#Region "BeginInit"

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit

    End Sub

#End Region

#Region "EndInit"

    Public Sub EndInit() Implements ISupportInitialize.EndInit

    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' The draw filter is installed before anything is drawn. The active day then moves to the
    ''' first day of its year; "1/1/" parses the same whether the culture reads month or day first.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        Dim oFilter As New MainDrawFilter(Me)
        calMulti.DrawFilter = oFilter
        calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(Date.Parse("1/1/" & calMulti.CalendarInfo.ActiveDay.Date.Year.ToString), True)
        miScrollStartVal = HScrollBar1.Value
        lblYear.Text = calMulti.CalendarInfo.ActiveDay.Date.Year.ToString
    End Sub

    ''' <summary>
    ''' Each dimension is divided by 8 and then by the number of months in that direction. For
    ''' example, a 640x480 control showing 4x3 months gives 640/8/4 = 20 and 480/8/3 = 20, so the
    ''' minimum day size is 20x20. Assigning the Double to an Integer rounds it.
    ''' </summary>
    Private Sub MITAREXMonthCal_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        If mbResizable Then
            Dim yNumVal As Double = Me.Height / 8
            Dim newYHtVal As Integer = yNumVal / calMulti.MonthDimensions.Height
            Dim xNumVal As Double = Me.Width / 8
            Dim newXWidthVal As Integer = xNumVal / calMulti.MonthDimensions.Width
            calMulti.MinimumDaySize = New Size(newXWidthVal, newYHtVal)
        Else
            calMulti.MinimumDaySize = New Size(0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Changing this does not recompute the day size on its own; the new value applies at the next
    ''' Resize.
    ''' </summary>
    Public Property Resizable() As Boolean
        Get
            Return mbResizable
        End Get
        Set(ByVal Value As Boolean)
            mbResizable = Value

        End Set
    End Property

#Region "FocusDate"

    ''' <summary>
    ''' FocusDate, TodayDate and Date all read and write the same ActiveDay, so setting any of them
    ''' can run the active-day change handler.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property FocusDate() As Date
        Get
            Return calMulti.CalendarInfo.ActiveDay.Date
        End Get
        Set(ByVal Value As Date)
            calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(Value, True)

        End Set
    End Property

#End Region

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TodayDate() As Date
        Get
            Return calMulti.CalendarInfo.ActiveDay.Date
        End Get
        Set(ByVal Value As Date)
            calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(Value, True)
        End Set
    End Property

    ''' <summary>
    ''' Runs on each UltraCalendarInfo1 active-day change. DateChanged and DateSelected are always
    ''' raised with a one-day range. The year-change branch runs only when the year differs from a
    ''' real previous date and no year change, scroll or refresh is already in progress. For
    ''' example, moving from the last day of year Y-1 to the first day of year Y moves the view to
    ''' year Y and raises InitYear.
    ''' </summary>
    Private Sub UltraCalendarInfo1_AfterActiveDayChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinSchedule.AfterActiveDayChangedEventArgs) Handles UltraCalendarInfo1.AfterActiveDayChanged
        Dim oDateRange As New DateRangeEventArgs(e.Day.Date, e.Day.Date)
        RaiseEvent DateChanged(Me, oDateRange)
        RaiseEvent DateSelected(Me, oDateRange)
        Dim oArg As New MonthYearArgs
        oArg.SelDate = e.Day.Date
        oArg.MonthNum = e.Day.Date.Month
        oArg.YearNum = e.Day.Date.Year
        ' And is not short-circuiting in VB, so every condition is evaluated. All of them must
        ' hold for the year change to run.
        If (mdPreviousDate.Year <> e.Day.Date.Year And mdPreviousDate.Year <> 1 And Not mbScrollYearOnDayChange And Not mbScrollbarClicked And Not mbRefreshingCalendar) Then
            mbScrollYearOnDayChange = True
            Dim oYArg As New MonthYearArgs
            Dim activeDayDate As Date
            mbRefreshingCalendar = True
            ' The year's last day is built from its parts, so no culture date order is involved.
            activeDayDate = New Date(e.Day.Date.Year, 12, 31)
            ' The active day is moved to the last day of the year and then to the first, with
            ' mbRefreshingCalendar keeping any nested handler calls quiet.
            calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(activeDayDate, True)

            activeDayDate = Date.Parse("1/1/" & e.Day.Date.Year.ToString.ToString)
            calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(activeDayDate, True)
            mbRefreshingCalendar = False
            oYArg.YearNum = activeDayDate.Year
            lblYear.Text = oYArg.YearNum.ToString
            RaiseEvent InitYear(Me, oYArg)
            calMulti.Refresh()
            ' Coming from a later year leaves the focus on the new year's last day; coming from an
            ' earlier year leaves it on the first day. If these assignments re-enter the handler,
            ' the nested call raises SelChange, because mbScrollYearOnDayChange is still set.
            If mdPreviousDate.Year > e.Day.Date.Year Then
                Me.FocusDate = "12/31/" & e.Day.Date.Year.ToString
            Else
                Me.FocusDate = "01/01/" & e.Day.Date.Year.ToString
            End If
            mbScrollYearOnDayChange = False
        Else
            If mbRefreshingCalendar = False Then
                RaiseEvent SelChange(Me, oArg)
            End If
        End If
        ' This runs after any nested calls have finished, so after a year change mdPreviousDate
        ' holds the date that caused it.
        If mbRefreshingCalendar = False Then
            mdPreviousDate = e.Day.Date
        End If


    End Sub

    ''' <summary>
    ''' Get-or-create. Reading a date that has no CalDay yet registers a new one with
    ''' Control/ControlText colours, and that date is painted and hit-tested as a custom day from
    ''' then on. The key is the parsed DateTime exactly as given.
    ''' </summary>
    Public ReadOnly Property Day(ByVal sDate As String) As MITAREXMonthCal.CalDay
        Get
            Dim oDay As MITAREXMonthCal.CalDay = Nothing
            Dim DayDate As Date = DateTime.Parse(sDate)
            If mhshDaysByDate.ContainsKey(DayDate) Then
                oDay = CType(mhshDaysByDate(DayDate), CalDay)
            Else
                oDay = New CalDay(Me)
                oDay.[Date] = DayDate
                mhshDaysByDate(DayDate) = oDay
            End If
            Return oDay
        End Get
    End Property

#Region "WhereIs"

    ''' <summary>
    ''' Checks are made in order: the year label first, using the point as given; then day-of-week
    ''' headers after converting to calMulti coordinates; then a day that has a CalDay. A hit on a
    ''' month header sets miMonthFromPos but is not reported here.
    ''' </summary>
    Public Function WhereIs(ByVal x As Integer, ByVal y As Integer) As enWhereIs
        Dim loc As New Point(x, y)
        If Me.lblYear.ClientRectangle.Contains(loc) Then
            Return enWhereIs.ssYearWhereIsBeginYear
        End If
        loc = calMulti.PointToClient(Me.PointToScreen(loc))
        mstrDayOfWeekFromPos = String.Empty
        miMonthFromPos = -1
        mbFound = False
        CheckFromPos(calMulti.UIElement, loc)
        If Not String.IsNullOrEmpty(mstrDayOfWeekFromPos) Then
            Return enWhereIs.ssYearWhereIsDayofWeek
        End If
        Dim oCalDay As Infragistics.Win.UltraWinSchedule.Day = calMulti.GetDayFromPoint(loc.X, loc.Y)
        If oCalDay IsNot Nothing Then
            If mhshDaysByDate.ContainsKey(oCalDay.Date) Then Return enWhereIs.ssWhereIsSelectedDateButton
        End If
        Return enWhereIs.ssNone
    End Function

#End Region

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property AllowNullDate() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DefaultDate() As Date
        Get
        End Get
        Set(ByVal Value As Date)
        End Set
    End Property

    Public Property CaptionBackColor() As System.Drawing.Color
        Get
            Return mclrCaptionBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mclrCaptionBackColor = Value
        End Set
    End Property

#Region "MonthFromPos"

    ''' <summary>
    ''' Converts the point from this control's coordinates to calMulti's through screen coordinates.
    ''' The walk sets the month when the point is over a month header's text or over a day-of-week
    ''' header; the -1 sentinel makes the result Month 0.
    ''' </summary>
    Public Function MonthFromPos(ByVal x As Integer, ByVal y As Integer) As CalObject
        Dim oMonth As CalObject
        Dim mousePos As New Point(x, y)
        mousePos = calMulti.PointToClient(Me.PointToScreen(mousePos))
        mstrDayOfWeekFromPos = String.Empty
        miMonthFromPos = -1
        mbFound = False
        CheckFromPos(calMulti.UIElement, mousePos)
        If miMonthFromPos > 0 Then
            oMonth = New CalObject
            oMonth.Month = miMonthFromPos
            Return oMonth
        Else
            Return New CalObject
        End If
    End Function

#End Region

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property [Date]() As Date
        Get
            Return TodayDate
        End Get
        Set(ByVal Value As Date)
            TodayDate = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SelectedDays() As List(Of CalDay)
        Get
            Return mcollSelectedDays
        End Get
    End Property

    ''' <summary>
    ''' Number of days in the active day's month; a February active day in a leap year gives 29.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DayCount() As Integer
        Get
            Return System.DateTime.DaysInMonth(TodayDate.Year, TodayDate.Month)
        End Get
    End Property

#Region "DayOfWeekFromPos"
    ''' <summary>
    ''' Only the short day name is copied into the result, even though the walk also records the
    ''' month.
    ''' </summary>
    Public Function DayOfWeekFromPos(ByVal x As Integer, ByVal y As Integer) As CalObject
        Dim mousePos As New Point(x, y)
        mousePos = calMulti.PointToClient(Me.PointToScreen(mousePos))
        mstrDayOfWeekFromPos = String.Empty
        miMonthFromPos = -1
        mbFound = False
        CheckFromPos(calMulti.UIElement, mousePos)
        If Not String.IsNullOrEmpty(mstrDayOfWeekFromPos) Then
            Dim oObject As New CalObject
            oObject.Caption = mstrDayOfWeekFromPos
            Return oObject
        Else
            Return New CalObject
        End If
    End Function
#End Region

#Region "DayFromPos"
    ''' <summary>
    ''' Unlike the other FromPos functions, x and y go straight to GetDayFromPoint without a screen
    ''' conversion. A hit day is fetched or registered exactly as Day does.
    ''' </summary>
    Public Function DayFromPos(ByVal x As Integer, ByVal y As Integer) As CalDay
        Dim oDay As CalDay = Nothing
        Dim oCalDay As Infragistics.Win.UltraWinSchedule.Day
        oCalDay = calMulti.GetDayFromPoint(x, y)
        If oCalDay Is Nothing Then
            Return Nothing
        End If
        If oCalDay IsNot Nothing AndAlso mhshDaysByDate.ContainsKey(oCalDay.Date) Then
            oDay = mhshDaysByDate(oCalDay.Date)
        Else
            oDay = New CalDay(Me)
            oDay.[Date] = oCalDay.Date
            mhshDaysByDate(oCalDay.Date) = oDay
        End If
        Return oDay
    End Function
#End Region

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property StyleSets() As StyleSetsColl
        Get
            Return mdicStyleSets
        End Get
    End Property

    ''' <summary>
    ''' The cursor position is read when the Click is handled, not from the mouse event. mbFound is
    ''' reset so the walk can raise MonthClick again.
    ''' </summary>
    Private Sub calMulti_Click(ByVal sender As Object, ByVal e As EventArgs) Handles calMulti.Click
        m_ptClick = calMulti.PointToClient(Cursor.Position)
        Dim oTest As Object = calMulti.GetChildAtPoint(m_ptClick, GetChildAtPointSkip.None)
        mbFound = False
        CheckForEvents(calMulti.UIElement, m_ptClick)
    End Sub

    ''' <summary>
    ''' A depth-first walk that stops at the first month header whose title text contains the point.
    ''' It expects the header's first child to be a TextUIElement and its parent to be a
    ''' MonthUIElement; CType throws otherwise. Setting mbFound ends the loops at every level of the
    ''' recursion.
    ''' </summary>
    Private Sub CheckForEvents(ByVal elemIn As Infragistics.Win.UIElement, ByVal pt As Point)
        If mbFound Then Exit Sub
        Dim elem As Infragistics.Win.UIElement
        If TypeOf elemIn Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement Then
            Dim oHeader As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement = _
                CType(elemIn, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement)
            Dim txtElem As Infragistics.Win.TextUIElement = CType(oHeader.ChildElements(0), Infragistics.Win.TextUIElement)
            If txtElem.TextArea.Contains(pt) Then
                Dim oMonthArgs As New MonthYearArgs
                Dim oMon As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement
                oMon = CType(oHeader.Parent, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement)
                oMonthArgs.MonthNum = oMon.VisibleMonth.Month.MonthNumber
                oMonthArgs.YearNum = oMon.VisibleMonth.Month.Year.YearNumber
                miMonthFromPos = oMonthArgs.MonthNum
                RaiseEvent MonthClick(Me, oMonthArgs)
                calMulti.Refresh()
                mbFound = True
                Exit Sub
            End If
        End If
        With elemIn.ChildElements.GetEnumerator
            Do While .MoveNext
                elem = CType(.Current, Infragistics.Win.UIElement)
                CheckForEvents(elem, pt)
                If mbFound Then
                    Exit Sub
                End If
            Loop
        End With
        elem = Nothing
    End Sub

    ''' <summary>
    ''' For Recursing through the elements within the control
    ''' to see if the new point clicked is contained in the 
    ''' ClipRect of the MonthHeaderAreaUIElement or DayOfWeekHeaderUIElement
    ''' </summary>    
    Private Sub CheckFromPos(ByVal elemIn As Infragistics.Win.UIElement, ByVal pt As Point)
        ' A month-header hit sets mbFound and stops the walk. A day-of-week hit records the
        ' caption and month but does not set mbFound, so the walk continues and a later match
        ' overwrites both. That header's MonthUIElement is expected three parents up.
        If mbFound Then Exit Sub
        Dim elem As Infragistics.Win.UIElement
        If TypeOf elemIn Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement Then
            Dim oHeader As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement = _
                CType(elemIn, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement)

            Dim txtElem As Infragistics.Win.TextUIElement = CType(oHeader.ChildElements(0), Infragistics.Win.TextUIElement)
            If txtElem.TextArea.Contains(pt) Then
                Dim oMon As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement
                oMon = CType(oHeader.Parent, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement)
                miMonthFromPos = oMon.VisibleMonth.Month.MonthNumber
                mbFound = True
                Exit Sub
            End If
        ElseIf TypeOf elemIn Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayOfWeekHeaderUIElement Then
            Dim oHeader As Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayOfWeekHeaderUIElement = _
                CType(elemIn, Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayOfWeekHeaderUIElement)
            If oHeader.ClipRect.Contains(pt) Then
                mstrDayOfWeekFromPos = oHeader.DayOfWeek.ShortDescriptionResolved
                Dim oMon As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement
                oMon = CType(oHeader.Parent.Parent.Parent, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement)
                miMonthFromPos = oMon.VisibleMonth.Month.MonthNumber
            End If
        End If
        With elemIn.ChildElements.GetEnumerator
            Do While .MoveNext
                elem = CType(.Current, Infragistics.Win.UIElement)
                CheckFromPos(elem, pt)
                If mbFound Then
                    Exit Sub
                End If
            Loop
        End With
        elem = Nothing
    End Sub

#End Region

#Region "Properties"

#End Region

#End Region

#Region "Control Definitions"

    ''' <summary>
    ''' The timer switches itself off at its first tick, so each enabling gives a single tick.
    ''' </summary>
    Private Sub tmrCheckEvents_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrCheckEvents.Tick
        Me.tmrCheckEvents.Enabled = False
    End Sub

    ''' <summary>
    ''' The label's MouseEventArgs are passed on unchanged, so their coordinates are relative to
    ''' lblYear, unlike calMulti_MouseDown, which translates them.
    ''' </summary>
    Private Sub lblYear_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblYear.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub

    ''' <summary>
    ''' Refreshes the calendar as well, so the draw filter repaints the CalDay colours.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        calMulti.Refresh()
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property Text() As String
        Get
            Return Me.lblTitle.Text
        End Get
        Set(ByVal Value As String)
            Me.lblTitle.Text = Value
        End Set
    End Property

    Public Event MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>
    ''' Translates calMulti coordinates into this control's coordinates through screen space. For
    ''' example, if calMulti sits at (10, 30) in this control, a press at (5, 5) is reported at (15,
    ''' 35).
    ''' </summary>
    Private Sub calMulti_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles calMulti.MouseDown
        Dim ptScreen As Point
        Dim ptClient As Point
        ptScreen = New Point(e.X, e.Y)
        ptClient = Me.PointToClient(calMulti.PointToScreen(ptScreen))
        Dim evntArgs As New System.Windows.Forms.MouseEventArgs(e.Button, e.Clicks, ptClient.X, ptClient.Y, e.Delta)
        RaiseEvent MouseDown(Me, evntArgs)
    End Sub

    ''' <summary>
    ''' The target year is the current system year plus the scroll offset, not the label's year. For
    ''' example, scrolling from the start value 50 to 52 shows the current year plus 2.
    ''' mbScrollbarClicked stops the active-day handler from running its own year change; a nested
    ''' call still raises SelChange and updates mdPreviousDate.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        Dim oArgs As New MonthYearArgs
        If e.NewValue = e.OldValue Then Exit Sub

        mbScrollbarClicked = True
        Dim activeDayDate As Date
        activeDayDate = New Date(System.DateTime.Now.Year + (e.NewValue - miScrollStartVal), 12, 31)
        calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(activeDayDate, True)

        activeDayDate = Date.Parse("1/1/" & calMulti.CalendarInfo.ActiveDay.Date.Year.ToString)
        calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(activeDayDate, True)

        oArgs.YearNum = activeDayDate.Year
        lblYear.Text = oArgs.YearNum.ToString
        RaiseEvent InitYear(Me, oArgs)

        calMulti.Refresh()
        Me.mbScrollbarClicked = False

    End Sub

    ''' <summary>
    ''' Any dragged data is accepted with every effect.
    ''' </summary>
    Private Sub calMulti_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles calMulti.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub calMulti_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles calMulti.DragLeave

    End Sub

    ''' <summary>
    ''' x and y are this control's client coordinates, converted from the screen coordinates in
    ''' DragEventArgs. The arguments are ByRef, but a handler's changes only reach local variables.
    ''' </summary>
    Public Event DragDropEvent(ByRef Source As Control, ByRef x As Single, ByRef y As Single)
    Private Sub calMulti_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles calMulti.DragDrop
        Dim p As Point
        p = Me.PointToClient(New Point(e.X, e.Y))
        Dim px, py As Single
        px = p.X
        py = p.Y
        ' Passes the data of the first format the drag offers, when that data is a Control.
        Dim oSource As Control = TryCast(e.Data.GetData(e.Data.GetFormats()(0)), Control)
        If oSource IsNot Nothing Then
            RaiseEvent DragDropEvent(oSource, px, py)
        End If
    End Sub

    ''' <summary>
    ''' Unlike MouseDown, the calendar's sender and coordinates are passed on unchanged.
    ''' </summary>
    Private Sub calMulti_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles calMulti.MouseMove
        RaiseEvent MouseMove(sender, e)
    End Sub

#End Region

#Region "MainDrawFilter"

    ''' <summary>
    ''' Paints the cells of dates registered in the owner's mhshDaysByDate, and strips the active
    ''' year from month header text.
    ''' </summary>
    Protected Class MainDrawFilter
        Implements IUIElementDrawFilter

        Public Sub New(ByVal oOwner As MITAREXMonthCal)
            moOwner = oOwner
        End Sub

#Region "DrawElement"

        ''' <summary>
        ''' For a registered day, the background phase fills the cell with BackColor and the
        ''' foreground phase draws the day text centred in ForeColor; returning True reports the
        ''' phase as handled. Unregistered days and month headers fall through and return False.
        ''' Only the active day's year text is removed, so a header for another year keeps its year.
        ''' </summary>
        Public Function DrawElement(ByVal drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
            If drawPhase = Infragistics.Win.DrawPhase.AfterDrawBackColor Then
                If TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement Then
                    Dim oElem As Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement = CType(drawParams.Element, Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement)
                    If moOwner.mhshDaysByDate.ContainsKey(oElem.Date) Then
                        Dim oDay As CalDay = CType(moOwner.mhshDaysByDate(oElem.Date), CalDay)
                        Using oBrush As New SolidBrush(oDay.BackColor)
                            drawParams.Graphics.FillRectangle(oBrush, drawParams.Element.ClipRect)
                        End Using
                        Return True
                    End If
                End If

            ElseIf drawPhase = Infragistics.Win.DrawPhase.AfterDrawForeground Then

                If TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement Then
                    Dim oElem As Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement = CType(drawParams.Element, Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement)
                    If moOwner.mhshDaysByDate.ContainsKey(oElem.Date) Then
                        Dim oDay As CalDay = CType(moOwner.mhshDaysByDate(oElem.Date), CalDay)
                        Dim oFormat As System.Drawing.StringFormat = System.Drawing.StringFormat.GenericDefault
                        oFormat.Alignment = StringAlignment.Center
                        Using oBrush As New SolidBrush(oDay.ForeColor)
                            drawParams.Graphics.DrawString(oElem.Text, drawParams.Font, oBrush, CType(drawParams.Element.ClipRect, RectangleF), oFormat)
                        End Using
                        Return True
                    End If
                ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement Then
                    ' Used to make year not display (BANDAID)
                    Dim oMAEE As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement = CType(drawParams.Element, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement)
                    Dim oHeaderTxt As Infragistics.Win.TextUIElement = CType(oMAEE.ChildElements(0), Infragistics.Win.TextUIElement)
                    oHeaderTxt.Text = oHeaderTxt.Text.Replace(moOwner.calMulti.CalendarInfo.ActiveDay.Date.Year.ToString, "")

                End If
            End If
        End Function

#End Region

#Region "GetPhasesToFilter"

        Public Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
            ' Requests callbacks for both the back-colour phase and the foreground phase.
            Return Infragistics.Win.DrawPhase.AfterDrawBackColor + Infragistics.Win.DrawPhase.AfterDrawForeground
        End Function

#End Region

#Region "Declarations"

        Private moOwner As MITAREXMonthCal

#End Region

    End Class

#End Region

    Private mbVisible As Boolean = True
    ''' <summary>
    ''' The getter returns the stored flag, so it can stay True while a parent is hidden, whereas
    ''' Control.Visible reports False in that case.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property

End Class
