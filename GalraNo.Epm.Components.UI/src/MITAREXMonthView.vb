''' <summary>
''' A month calendar control. Setting TodayDate rebuilds the tblMonth grid: a header row of weekday
''' labels, then one MITAREXMonthViewDay for each date of that month, each indexed by its date in
''' mhtDays. Clicking a day moves the selection held in moSelectedDay and raises SelChange with a
''' one-day range. A double-click is passed on to the base OnDoubleClick. SetDate selects a day
''' through the Day indexer, so it works only for dates in the month that TodayDate last built.
''' </summary>
Public Class MITAREXMonthView
    Inherits MITAREXReleaserControl
    Implements System.ComponentModel.ISupportInitialize

    Private mdDate As Date
    Private mdTodayDate As Date
    ''' <summary>
    ''' Keys are midnight dates, counted from the first of the month in whole days. Lookups must
    ''' therefore use a date with no time part. The dictionary is cleared and refilled on every
    ''' TodayDate set.
    ''' </summary>
    Private mhtDays As Dictionary(Of Date, MITAREXMonthViewDay) = New Dictionary(Of Date, MITAREXMonthViewDay)
    ''' <summary>
    ''' Shared by the click handler and SetDate. Each of them unselects the previous day before
    ''' marking the new one, so at most one day shows as Selected.
    ''' </summary>
    Public moSelectedDay As MITAREXMonthViewDay = Nothing

    Public Event SelChange(ByVal eventSender As Object, ByVal eventArgs As DateRangeEventArgs)
#Region "Base Definitions which must be called from including Control"
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
#End Region


#Region " Interface "
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TodayDate() As DateTime
        Get
            Return mdTodayDate
        End Get
        Set(ByVal value As DateTime)
            Dim dCurrDate As Date
            Dim iCurrRow As Integer
            Dim oCurrDay As MITAREXMonthViewDay
            Utilities.LockWindowUpdateSafe(Me.Handle.ToInt32)
            Me.tblMonth.SuspendLayout()
            For iLoop As Integer = 7 To Me.tblMonth.Controls.Count - 1
                'sometimes, for some reason, the label is in the wrong location
                'catch it here, then remove all controls.
                On Error Resume Next
                If Me.tblMonth.Controls(8).Name = "MITAREXMonthViewDay" Then
                    Me.tblMonth.Controls(8).Dispose()
                End If
            Next
            On Error GoTo 0
            ' Clear also removes the weekday labels, so they are re-added below in row 0. Sunday
            ' goes in column 0 so that the columns match DayOfWeek values 0 to 6.
            Me.tblMonth.Controls.Clear()
            mhtDays.Clear()
            Me.lblMonthYear.Text = value.ToString("MMMM") & " " & value.Year.ToString
            Me.tblMonth.Controls.Add(Me.lblSunday, 0, 0)
            Me.tblMonth.Controls.Add(Me.lblMonday, 1, 0)
            Me.tblMonth.Controls.Add(Me.lblTuesday, 2, 0)
            Me.tblMonth.Controls.Add(Me.lblWednesday, 3, 0)
            Me.tblMonth.Controls.Add(Me.lblThursday, 4, 0)
            Me.tblMonth.Controls.Add(Me.lblFriday, 5, 0)
            Me.tblMonth.Controls.Add(Me.lblSaturday, 6, 0)
            Me.lblSunday.BackColor = System.Drawing.Color.White
            Me.lblMonday.BackColor = System.Drawing.Color.White
            Me.lblTuesday.BackColor = System.Drawing.Color.White
            Me.lblWednesday.BackColor = System.Drawing.Color.White
            Me.lblThursday.BackColor = System.Drawing.Color.White
            Me.lblFriday.BackColor = System.Drawing.Color.White
            Me.lblSaturday.BackColor = System.Drawing.Color.White
            mdTodayDate = value

            ' Walks day by day from the 1st until the month changes. For example, if the 1st is a
            ' Wednesday, it lands in column 3 of row 1, and the following Sunday, the 5th, starts
            ' row 2.
            dCurrDate = New Date(value.Year, value.Month, 1)
            iCurrRow = 1
            Do Until dCurrDate.Month <> value.Month
                oCurrDay = New MITAREXMonthViewDay
                oCurrDay.Day = dCurrDate.Day
                oCurrDay.Date = dCurrDate
                Me.tblMonth.Controls.Add(oCurrDay, CInt(dCurrDate.DayOfWeek), iCurrRow)
                AddHandler oCurrDay.Click, AddressOf MITAREXMonthViewDay_Click
                AddHandler oCurrDay.DoubleClick, AddressOf MITAREXMonthViewDay_DoubleClick
                mhtDays(dCurrDate) = oCurrDay
                oCurrDay.Dock = DockStyle.Fill
                ' If the built month contains the current date, that day is selected as if
                ' clicked, which raises SelChange during the rebuild.
                If oCurrDay.Date.Date = Now.Date Then MITAREXMonthViewDay_Click(oCurrDay, New EventArgs)
                dCurrDate = dCurrDate.AddDays(1)
                'Iterate
                If dCurrDate.DayOfWeek = DayOfWeek.Sunday Then iCurrRow += 1
            Loop
            tblMonth.ResumeLayout()
            ' Passing 0 releases the redraw lock taken at the start.
            Utilities.LockWindowUpdateSafe(0)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Default Public ReadOnly Property [Day](ByVal sDate As String) As MITAREXMonthViewDay
        Get
            ' The string is parsed back to a date and used as a key. A date outside the month
            ' currently built is not in mhtDays and makes the lookup throw.
            Return mhtDays(Date.Parse(sDate))
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property SetDate() As DateTime
        Set(ByVal Value As DateTime)
            ' Unlike a click, selecting a day this way raises no SelChange.
            Dim oNewDay As MITAREXMonthViewDay = Me.Day(Value.Date.ToString)
            If Not moSelectedDay Is Nothing Then moSelectedDay.Selected = False
            moSelectedDay = oNewDay
            moSelectedDay.Selected = True
        End Set
        Get

        End Get
    End Property
#End Region

    Private Sub MITAREXMonthViewDay_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clicking the day that is already selected changes nothing and raises no event.
        If Not sender.Equals(moSelectedDay) Then
            If Not moSelectedDay Is Nothing Then moSelectedDay.Selected = False
            moSelectedDay = CType(sender, MITAREXMonthViewDay)
            moSelectedDay.Selected = True
            RaiseEvent SelChange(Me, New DateRangeEventArgs(moSelectedDay.Date, moSelectedDay.Date))
        End If
    End Sub
    Private Sub MITAREXMonthViewDay_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)
    End Sub

    Private mbVisible As Boolean = True
    ''' <summary>
    ''' The getter returns the last value set rather than reading the base Visible, so it reflects
    ''' what was requested.
    ''' </summary>
    Public Overloads Property Visible As Boolean
        Get
            Return Me.mbVisible
        End Get
        Set(value As Boolean)
            Me.mbVisible = value
            MyBase.Visible = value
        End Set
    End Property
End Class
