''' <summary>
''' Dialog that collects either a numeric from/to range or a date range, where a date range is
''' either two fixed dates or variable year/month/day offsets chosen from combo boxes. The caller
''' sets MinMaxDataType, ColumnDateType, the option flags and any starting values through the public
''' fields and properties, then shows the form. Load builds the lists and fills the controls from
''' those values, and the two radio handlers switch ColumnDateType between 1 (fixed) and 2
''' (variable) as the user changes mode. OK validates, writes the results back into the same fields
''' and closes; Cancel clears them. After the form closes, the caller reads Cancel first and then
''' the result properties.
''' </summary>
Friend Class frmMinMax
#Region "Constructor"

    Public Sub New()
        MyBase.New()
        ' Raised while the designer code runs, so any CheckedChanged events fired by
        ' InitializeComponent return early instead of clearing the combos or the date text.
        IsInitializing = True


        'This call is required by the Windows Form Designer.
        InitializeComponent()
        IsInitializing = False
        'Add any initialization after the InitializeComponent() call

    End Sub
#End Region

#Region "Declarations"
    Dim IsInitializing As Boolean
    ''' <summary>
    ''' Selects date mode or numeric mode; Load, OK and SetupControls all branch on it, so it must
    ''' be set before the form is shown.
    ''' </summary>
    Public MinMaxDataType As modSupport.ValueDataType
    ''' <summary>
    ''' Compared as a number: 1 means fixed dates, 2 means variable offsets, and in Load 0 means
    ''' choose the mode from the stored values. The radio handlers and the numeric OK path rewrite
    ''' it, so the caller can read the chosen mode back after closing.
    ''' </summary>
    Public ColumnDateType As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType

    Private msMinValue As String
    Private msMaxValue As String
    ''' <summary>
    ''' OK fills this and msToDate from whichever boxes were used, numeric or date, and leaves both
    ''' empty after a variable-offset OK.
    ''' </summary>
    Private msFromDate As String
    Private msToDate As String
    ''' <summary>
    ''' Hold combo SelectedIndex values; each list starts at "0", so an index equals the number
    ''' shown.
    ''' </summary>
    Private miYear As Short
    Private miMonth As Short
    Private miDay As Short
    Private mbTemplateFilter As Boolean
    Private miYearEntries As Short
    Private miMonthEntries As Short
    ''' <summary>
    ''' Only SetupControls reads this, to enable the interval frame and its combo.
    ''' </summary>
    Private mbEntries As Boolean
    Private mobjUtility As Utility = New Utility
    Private mbCancel As Boolean
    ''' <summary>
    ''' Read by SetupControls to pick the compact or full form height.
    ''' </summary>
    Private mbNoVariableDay As Boolean
#End Region

#Region "Properties"

    Public WriteOnly Property Entries() As Boolean
        Set(ByVal Value As Boolean)
            mbEntries = Value
        End Set
    End Property

    Public ReadOnly Property Cancel() As Boolean
        Get
            Cancel = mbCancel
        End Get
    End Property

    Public Property MinValue() As String
        Get
            MinValue = msMinValue
        End Get
        Set(ByVal Value As String)
            msMinValue = Value
        End Set
    End Property

    Public Property MaxValue() As String
        Get
            MaxValue = msMaxValue
        End Get
        Set(ByVal Value As String)
            msMaxValue = Value
        End Set
    End Property

    Public Property FromDate() As String
        Get
            FromDate = msFromDate
        End Get
        Set(ByVal Value As String)
            msFromDate = Value
        End Set
    End Property

    Public Property ToDate() As String
        Get
            ToDate = msToDate
        End Get
        Set(ByVal Value As String)
            msToDate = Value
        End Set
    End Property

    Public Property Year_Renamed() As Short
        Get
            ' Negative values are clamped to 0 and stored, so an unselected combo (SelectedIndex
            ' -1) saved by OK reads back as 0.
            If miYear < 0 Then
                miYear = 0
            End If

            Year_Renamed = miYear
        End Get
        Set(ByVal Value As Short)
            miYear = Value
        End Set
    End Property

    Public Property Month_Renamed() As Short
        Get
            ' Same clamp-and-store as Year_Renamed.
            If miMonth < 0 Then
                miMonth = 0
            End If
            Month_Renamed = miMonth
        End Get
        Set(ByVal Value As Short)
            miMonth = Value
        End Set
    End Property

    Public Property Day_Renamed() As Short

        Get
            If miDay < 0 Then
                miDay = 0
            End If
            Day_Renamed = miDay
        End Get
        Set(ByVal Value As Short)
            miDay = Value
        End Set
    End Property

    Public Property YearEntries() As Short
        Get
            ' Same clamp-and-store; OK never writes this field.
            If miYearEntries < 0 Then
                miYearEntries = 0
            End If
            YearEntries = miYearEntries
        End Get
        Set(ByVal Value As Short)
            miYearEntries = Value
        End Set
    End Property

    Public Property MonthEntries() As Short
        Get
            If miMonthEntries < 0 Then
                miMonthEntries = 0
            End If
            MonthEntries = miMonthEntries
        End Get
        Set(ByVal Value As Short)
            miMonthEntries = Value
        End Set
    End Property

    Public Property TemplateFilter() As Boolean
        Get
            TemplateFilter = mbTemplateFilter
        End Get
        Set(ByVal Value As Boolean)
            mbTemplateFilter = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Clears every result (strings to Nothing, numbers to 0) so a cancelled dialog returns no
    ''' range; the flag and filter settings are kept.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        mbCancel = True
        msMinValue = Nothing
        msMaxValue = Nothing
        msFromDate = Nothing
        msToDate = Nothing
        miYear = 0
        miMonth = 0
        miDay = 0
        miYearEntries = 0
        miMonthEntries = 0
        Close()

    End Sub

    ''' <summary>
    ''' Clears the outputs, validates the active mode, stores the results and closes. A failed check
    ''' exits with the form still open, mbCancel still True, and the outputs already cleared.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

        Dim lsStartDate As String = ""
        Dim lsEndDate As String = ""
        Dim lsDateTo As String = ""
        Dim lsDateFrom As String = ""

        ' Cleared first so a date-mode OK always returns empty min/max values.
        msMinValue = String.Empty
        msMaxValue = String.Empty

        miYear = 0
        miMonth = 0
        miDay = 0

        If MinMaxDataType = modSupport.ValueDataType.MinMaxDate Then

            If ColumnDateType = 1 Then
                lsStartDate = txtFromDate.CtlText
                lsEndDate = txtToDate.CtlText
                lsDateFrom = txtFromDate.CtlText
                lsDateTo = txtToDate.CtlText

                ' Equal dates are rejected along with reversed ones; the order test depends on how
                ' ConvertDateToString's results compare.
                If mobjUtility.ConvertDateToString(lsDateTo) <= mobjUtility.ConvertDateToString(lsDateFrom) Then
                    MsgBox("To Date can not be less than or equal to From Date!" & vbCrLf & "Please reenter the value!")
                    txtFromDate.Focus()
                    Exit Sub
                End If

            ElseIf ColumnDateType = 2 Then

                ' Offsets are saved as indexes; lsStartDate and lsEndDate stay empty, so FromDate
                ' and ToDate come back empty in this mode.
                miYear = cboYear.SelectedIndex
                miMonth = cboMonth.SelectedIndex
                miDay = cboDay.SelectedIndex
                miMonthEntries = cboMonthEntries.SelectedIndex

            End If

        ElseIf MinMaxDataType = modSupport.ValueDataType.MinMaxNumeric Then

            lsStartDate = txtFromValue.Text
            lsEndDate = txtToValue.Text
            ' Numeric ranges always report ColumnDateType 1 to the caller.
            ColumnDateType = 1

            ' Val compares the numbers, not the text, so "9" to "10" passes; two empty boxes give
            ' 0 <= 0 and are rejected.
            If Val(lsEndDate) <= Val(lsStartDate) Then
                MsgBox("To Value can not be less than or equal to From Value!" & vbCrLf & "Please reenter the value!")
                txtFromValue.Focus()
                Exit Sub
            Else
                msMinValue = lsStartDate
                msMaxValue = lsEndDate
            End If

        End If

        ' Runs for both modes, so in numeric mode FromDate and ToDate repeat MinValue and
        ' MaxValue.
        msFromDate = lsStartDate
        msToDate = lsEndDate
        ' The only place mbCancel becomes False, so only a validated OK counts as accepted.
        mbCancel = False

        Me.Close()

    End Sub

    Private Sub frmMinMax_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' This is reset on each load, so the form can be reused. Closing with the title-bar button
        ' leaves Cancel True and the values as they were set.
        mbCancel = True
        ' The combos must be filled before SelectedIndex is set below; setting an index past the
        ' item count throws.
        SetupControls()

        If MinMaxDataType = modSupport.ValueDataType.MinMaxDate Then

            ' Set the default to the Radio button we chose. 
            Select Case (ColumnDateType)

                Case 1
                    lblFrom.Text = "From Date:"
                    lblTo.Text = "To Date:"
                    Me.Text = "Date Range"
                    txtFromDate.CtlText = msFromDate
                    txtToDate.CtlText = msToDate
                    ' IsInitializing is False by now, so if this changes the checked state,
                    ' optFixed_CheckedChanged runs: it zeroes the combos, sets ColumnDateType to 1
                    ' and updates the enabled controls.
                    optFixed.Checked = True
                    optFixed.TabIndex = 0
                    txtFromDate.TabIndex = 1
                    txtToDate.TabIndex = 2

                Case 2

                    ' Stored offsets must fit the lists: year 0–10, month 0–12, day 0–31.
                    cboYear.SelectedIndex = miYear
                    cboMonth.SelectedIndex = miMonth
                    cboDay.SelectedIndex = miDay

                    ' Checking this can run optVariable_CheckedChanged, which clears the date
                    ' boxes and sets ColumnDateType to 2.
                    optVariable.Checked = True
                    optVariable.TabIndex = 0

                    cboYear.TabIndex = 1
                    cboMonth.TabIndex = 2
                    cboDay.TabIndex = 3

                ' With no mode given, any positive offset wins. For example, miMonth = 3 shows
                ' variable mode even when both dates are set; otherwise two non-empty dates show
                ' fixed mode.
                Case 0

                    If miYear > 0 Or miMonth > 0 Or miDay > 0 Then

                        cboYear.SelectedIndex = miYear
                        cboMonth.SelectedIndex = miMonth
                        cboDay.SelectedIndex = miDay

                        optVariable.Checked = True
                        optVariable.TabIndex = 0

                        cboYear.TabIndex = 1
                        cboMonth.TabIndex = 2
                        cboDay.TabIndex = 3

                    ElseIf msFromDate <> "" And msToDate <> "" Then
                        lblFrom.Text = "From Date:"
                        lblTo.Text = "To Date:"
                        Me.Text = "Date Range"
                        txtFromDate.CtlText = msFromDate
                        txtToDate.CtlText = msToDate
                        optFixed.Checked = True
                        optFixed.TabIndex = 0
                        txtFromDate.TabIndex = 1
                        txtToDate.TabIndex = 2

                    Else

                        ' No stored values: fixed mode opens empty, with the labels and caption
                        ' left as designed.
                        optFixed.Checked = True
                        optFixed.TabIndex = 0
                        txtFromDate.TabIndex = 1
                        txtToDate.TabIndex = 2

                    End If

            End Select

        ElseIf MinMaxDataType = modSupport.ValueDataType.MinMaxNumeric Then

            ' Numeric mode always uses the fixed option, which also runs optFixed_CheckedChanged
            ' if the state changes.
            optFixed.Checked = True
            lblFrom.Text = "From Value:"
            lblTo.Text = "To Value:"
            Me.Text = "Value Range"

            txtFromValue.Text = msMinValue
            txtToValue.Text = msMaxValue

        End If

        ' Only the pair of text boxes for the current mode is shown; EnableDisableControls enables
        ' both pairs together.
        txtFromDate.Visible = MinMaxDataType = modSupport.ValueDataType.MinMaxDate
        txtToDate.Visible = MinMaxDataType = modSupport.ValueDataType.MinMaxDate
        txtFromValue.Visible = MinMaxDataType = modSupport.ValueDataType.MinMaxNumeric
        txtToValue.Visible = MinMaxDataType = modSupport.ValueDataType.MinMaxNumeric
        modSupport.CenterForm(Me)

    End Sub

    Private Sub optFixed_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFixed.CheckedChanged

        If IsInitializing Then
            Exit Sub
        End If

        ' The event also fires when the button is unchecked, so only the newly checked button
        ' acts. Checked is read late-bound from the Object sender.
        If eventSender.Checked Then

            ' Switching to fixed zeroes the offsets, so stale offsets are not saved with fixed
            ' dates.
            cboYear.SelectedIndex = 0
            cboMonth.SelectedIndex = 0
            cboDay.SelectedIndex = 0

            ColumnDateType = 1
            EnableDisableControls()

        End If

    End Sub

    Private Sub optVariable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optVariable.CheckedChanged

        If IsInitializing Then
            Exit Sub
        End If

        If eventSender.Checked Then

            ' Switching to variable empties the date boxes, so stale dates are not shown.
            txtFromDate.CtlText = String.Empty
            txtToDate.CtlText = String.Empty

            ColumnDateType = 2
            EnableDisableControls()

        End If

    End Sub

    Private Sub txtFromValue_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFromValue.KeyPress

        ' A zero from CheckNumeric counts as a rejected key and is swallowed through Handled.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        KeyAscii = modSupport.CheckNumeric(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub txtToValue_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtToValue.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter (13) in the To box submits through the OK handler; it skips CheckNumeric, so it is
        ' not marked handled. The From box has no such shortcut.
        If KeyAscii = 13 Then
            cmdOK_Click(cmdOk, New System.EventArgs())
        Else
            KeyAscii = modSupport.CheckNumeric(KeyAscii)
        End If

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Enables the variable-offset controls when optVariable is checked and the fixed controls,
    ''' numeric and date alike, when optFixed is checked.
    ''' </summary>
    Private Sub EnableDisableControls()

        Dim bRadio1, bRadio2 As Boolean

        bRadio1 = optVariable.Checked

        bRadio2 = optFixed.Checked

        lblToday.Enabled = bRadio1
        lblYearMonthDay(0).Enabled = bRadio1
        cboYear.Enabled = bRadio1
        cboMonth.Enabled = bRadio1
        cboDay.Enabled = bRadio1

        lblFrom.Enabled = bRadio2
        lblTo.Enabled = bRadio2
        txtFromValue.Enabled = bRadio2
        txtToValue.Enabled = bRadio2
        txtToDate.CtlEnabled = bRadio2
        txtFromDate.CtlEnabled = bRadio2


    End Sub

    Private Sub SetupControls()

        ' The loop is inclusive, so 10 gives 11 items, "0" to "10".
        LoadList(cboYear, 10)
        LoadList(cboMonth, 12)
        LoadList(cboDay, 31)
        LoadList(cboMonthEntries, 36)

        ' A template filter allows both modes whatever ColumnDateType is.
        If mbTemplateFilter = True Then
            optFixed.Enabled = True
            optVariable.Enabled = True

            lblToday.Enabled = True
            lblYearMonthDay(0).Enabled = True

            cboYear.Enabled = True
            cboMonth.Enabled = True
            cboDay.Enabled = True

        Else
            ' When ColumnDateType is 0, neither branch runs and the controls keep their designer
            ' states.
            If ColumnDateType = 1 Then
                optFixed.Enabled = True
                optVariable.Enabled = False

                lblToday.Enabled = False
                lblYearMonthDay(0).Enabled = False

                cboYear.Enabled = False
                cboMonth.Enabled = False
                cboDay.Enabled = False

            ElseIf ColumnDateType = 2 Then
                optFixed.Enabled = True
                ' Variable offsets are only offered for dates, so numeric mode keeps them
                ' disabled.
                optVariable.Enabled = MinMaxDataType = modSupport.ValueDataType.MinMaxDate

                lblToday.Enabled = MinMaxDataType = modSupport.ValueDataType.MinMaxDate
                lblYearMonthDay(0).Enabled = MinMaxDataType = modSupport.ValueDataType.MinMaxDate
                cboYear.Enabled = MinMaxDataType = modSupport.ValueDataType.MinMaxDate
                cboMonth.Enabled = MinMaxDataType = modSupport.ValueDataType.MinMaxDate
                cboDay.Enabled = MinMaxDataType = modSupport.ValueDataType.MinMaxDate
            End If
        End If

        fraInterval.Enabled = mbEntries
        cboMonthEntries.Enabled = mbEntries
        lblYearMonthDay(1).Enabled = mbEntries

        ' The buttons are placed from the height before it is set below. In the compact layout
        ' that is 170 × 0.6 = 102; in the full layout a form already 282 high gives 225.6, which
        ' becomes 226.
        If mbNoVariableDay Then

            Me.Height = 170
            fraTimeRange.Height = 80
            cmdCancel.Top = Me.Height * 0.6
            cmdOk.Top = Me.Height * 0.6
        Else
            cmdCancel.Top = Me.Height * 0.8
            cmdOk.Top = Me.Height * 0.8
            fraTimeRange.Height = 165
            Me.Height = 282

        End If

    End Sub

    ''' <summary>
    ''' Adds the numbers 0 through intTop as text. Nothing is cleared first, so each call appends to
    ''' what the list already holds.
    ''' </summary>
    Private Sub LoadList(ByRef objList As ComboBox, ByRef intTop As Short)

        Dim iIndex As Short

        For iIndex = 0 To intTop
            objList.Items.Add(CStr(iIndex))
        Next iIndex

    End Sub
    ''' <summary>
    ''' Backs mbNoVariableDay; SetupControls reads it during Load, so it must be set before the form
    ''' is shown.
    ''' </summary>
    Public Property NoVariableDate() As Boolean
        Get
            NoVariableDate = mbNoVariableDay
        End Get
        Set(ByVal Value As Boolean)
            mbNoVariableDay = Value
        End Set
    End Property
End Class
