' A date entry control built from a masked text box mtxtDate, a drop-down button cmdDate and a
' calendar mnthCal. Typed text is checked when the box validates. A date that fails to parse, or
' falls outside MinDate..MaxDate, shows a message, blanks the box and keeps focus. An accepted
' date is rewritten as MM/dd/yyyy, synced to the calendar and stored through ContextDate, which
' raises ContextDateChange with the old and new values. The button opens an NGEPMMonthDropDown
' under the text box, and it writes the picked date back into that same text, so every text
' change, typed or set from code, reaches listeners through Change.
Option Strict On

Imports System.Windows.Forms
Imports System.ComponentModel

Public Class MITAREXDateCombo
    Inherits MITAREXReleaserControl
    Implements ISupportInitialize

#Region "Events"


    ''' <summary>
    ''' This is the same pattern NGEPMMonthDropDown parses and writes, so text set by either side
    ''' can be read by the other.
    ''' </summary>
    Private Const DATE_FORMAT As String = "MM/dd/yyyy"
    ''' <summary>
    ''' Holds the visibility last requested, separate from the base Visible, which WinForms reports
    ''' as False whenever a parent is hidden.
    ''' </summary>
    Dim mbVisible As Boolean = True

#Region "Context Date Variables and Functions"
    ''' <summary>
    ''' This is the last date accepted by mtxtDate_Validating, and mtxtDate_Validated writes it back
    ''' into the box.
    ''' </summary>
    Dim mdtValue As DateTime = DateTime.MinValue
    Dim miAppearance As Integer
    Dim mMinDate As DateTime = #1/1/1850#
    Dim mMaxDate As DateTime = #12/31/2199#
    Dim mIsValid As Boolean = True
    Dim mrawData As String = String.Empty
    ''' <summary>
    ''' Holds the opaque colour from CtlBackColor, which CtlEnabled puts back when the control is
    ''' enabled again.
    ''' </summary>
    Dim mclrEnabled As Color = Color.White
    Dim mdtOldContext As DateTime
    Dim mdtContext As DateTime
    Dim mlLastClosed As Long = 0
    Dim mfrmGrid As NGEPMMonthDropDown
#End Region
#End Region

    Sub New()
        MyBase.New()

        InitializeComponent()

        ' With visual styles the button is 18x18 at its designed spot; without them it is one
        ' pixel lower and 17x17.
        If Application.RenderWithVisualStyles Then
            Me.cmdDate.SetBounds(cmdDate.Left, cmdDate.Top, 18, 18)
        Else
            Me.cmdDate.SetBounds(cmdDate.Left, cmdDate.Top + 1, 17, 17)
        End If


    End Sub
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

#Region "Properties"
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    Public Shadows Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property

    Public Shadows Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return Me.mtxtDate.BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            ' The border is drawn by the inner text box, and the outer container is forced to None
            ' so only one border shows.
            If MyBase.BorderStyle <> System.Windows.Forms.BorderStyle.None Then MyBase.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.mtxtDate.BorderStyle = value
        End Set
    End Property

    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
            mtxtDate.Font = value
        End Set
    End Property

    Private Sub mtxtDate_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles mtxtDate.PreviewKeyDown
        ' On a top-level form named frmCOBInfoEntry, Tab and Shift+Tab are marked as input keys,
        ' so they reach KeyDown below instead of moving focus.
        If mtxtDate.TopLevelControl.Name = "frmCOBInfoEntry" Then
            If e.KeyData = Keys.Tab Or e.KeyData = (Keys.Tab Or Keys.Shift) Then e.IsInputKey = True
        End If
    End Sub


    Private Sub mtxtDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mtxtDate.KeyDown
        ' The same key arguments go to KeyDownEvent on that form and to KeyPressEvent everywhere
        ' else, so subscribers to one never see keys raised on the other.
        If mtxtDate.TopLevelControl.Name = "frmCOBInfoEntry" Then
            RaiseEvent KeyDownEvent(Me, e)
        Else
            RaiseEvent KeyPressEvent(CType(Me, Object), e)
        End If
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Appearance() As Integer
        Get
            Return (miAppearance)
        End Get
        Set(ByVal Value As Integer)
            miAppearance = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BorderColor() As System.Drawing.Color
        Get
            Return (BackColor)
        End Get
        Set(ByVal Value As Color)
            BackColor = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CurrentDate() As Date
        Get
            Return mnthCal.TodayDate
        End Get
        Set(ByVal Value As Date)
            ' The calendar gets a one-day selection range, matching SetDate.
            mnthCal.TodayDate = Value
            mnthCal.SelectionRange = New SelectionRange(Value, Value)
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return Me.mtxtDate.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.Enabled = Not Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property Text() As String
        Get
            Return Me.CtlText
        End Get
        Set(ByVal Value As String)
            Me.CtlText = Value
        End Set
    End Property

    Private Sub SetDate(ByVal dtIn As Date)
        mnthCal.TodayDate = dtIn
        mnthCal.SelectionRange = New SelectionRange(dtIn, dtIn)

    End Sub

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CtlText() As String
        Get
            ' Unparseable text is returned with spaces turned into underscores. An empty mask "  /
            ' /" becomes "__/__/", which is then widened to "__/__/____", so callers always see
            ' the full blank template.
            Dim sDate As String = mtxtDate.Text
            Dim dtTemp As Date
            If Not Date.TryParse(sDate, dtTemp) Then
                sDate = sDate.Replace(" ", "_")
                If sDate = "__/__/" Then sDate = "__/__/____"
            End If
            Return sDate
        End Get
        Set(ByVal Value As String)
            Dim dtTemp As Date
            ' A value that parses is reformatted to MM/dd/yyyy and the calendar is synced to it.
            ' Any other value stays in the text box as given; Nothing empties it (Mono's masked box takes no Nothing).
            mtxtDate.Text = If(Value, String.Empty)
            ' Only a parsed value replaces the raw text. A one-digit month such as 3 comes back
            ' padded as 03, and mrawData takes the formatted string.
            If Date.TryParse(Value, dtTemp) Then
                mrawData = dtTemp.ToString(DATE_FORMAT)
                mtxtDate.Text = mrawData
                SetDate(dtTemp)
            End If

        End Set
    End Property

    Property MaxDate() As DateTime
        Get
            Return mMaxDate
        End Get
        Set(ByVal Value As DateTime)
            mMaxDate = Value
        End Set
    End Property

    Property MinDate() As DateTime
        Get
            Return mMinDate
        End Get
        Set(ByVal Value As DateTime)
            mMinDate = Value
        End Set
    End Property

    Property IsValid() As Boolean
        Get
            Return mIsValid
        End Get
        Set(ByVal value As Boolean)
            mIsValid = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property RawData() As String
        Get
            ' mrawData is rebuilt on every read, so the result is the text box date as MMddyyyy
            ' with no separators, or an empty string when the text does not parse. A value stored
            ' by the setter that did not parse is never returned.
            mrawData = String.Empty
            Dim dtDate As Date
            If Date.TryParse(mtxtDate.Text, dtDate) Then
                mrawData = dtDate.ToString("MMddyyyy")
            End If
            Return mrawData
        End Get
        Set(ByVal Value As String)
            Dim dtTemp As Date
            ' Unparseable input leaves the text box as it was, but it is still kept in mrawData.
            If Date.TryParse(Value, dtTemp) Then
                mtxtDate.Text = dtTemp.ToString(DATE_FORMAT)
            End If
            mrawData = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CtlBackColor() As System.Drawing.Color
        Get
            Return (mtxtDate.BackColor)
        End Get
        Set(ByVal Value As Color)
            If Enabled Then
                ' FromArgb(255, ...) forces full opacity. The colour is applied only while
                ' enabled, but it is always remembered for CtlEnabled.
                mtxtDate.BackColor = Color.FromArgb(255, Value)
                MyBase.BackColor = mtxtDate.BackColor
            End If
            mclrEnabled = Color.FromArgb(255, Value)
        End Set
    End Property

    Public Shadows Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            ' While disabled, the given value is ignored and the container shows
            ' SystemColors.Control.
            If Enabled Then
                mtxtDate.BackColor = Color.FromArgb(255, Value)
                MyBase.BackColor = mtxtDate.BackColor
            Else
                MyBase.BackColor = System.Drawing.SystemColors.Control
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BackColorDisabled() As System.Drawing.Color
        Get
            Return (MyBase.BackColor)
        End Get

        Set(ByVal Value As Color)
            ' This has an effect only while the control is disabled. It paints both the text box
            ' and the container with the opaque colour.
            If Enabled = False Then
                mtxtDate.BackColor = Color.FromArgb(255, Value)
                MyBase.BackColor = mtxtDate.BackColor
            End If
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CtlForeColor() As System.Drawing.Color
        Get
            Return (mtxtDate.ForeColor)
        End Get
        Set(ByVal Value As Color)
            mtxtDate.ForeColor = Color.Black
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CtlEnabled() As Boolean
        Get
            Return (mtxtDate.Enabled)
        End Get
        Set(ByVal Value As Boolean)
            ' Enabled text and button use the remembered mclrEnabled; disabled ones use
            ' SystemColors.Control. Me.BackColor goes through the shadowed BackColor, so by this
            ' point MyBase.Enabled must already hold the new state.
            Dim oColor As Color = mclrEnabled
            MyBase.Enabled = Value
            mtxtDate.Enabled = Value
            cmdDate.Enabled = Value
            If Value = False Then
                oColor = System.Drawing.SystemColors.Control
            End If
            Me.BackColor = oColor
            mtxtDate.BackColor = oColor
        End Set
    End Property

    Public Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' The base state is set before CtlEnabled, because CtlEnabled's colour choice through
            ' BackColor reads Enabled.
            MyBase.Enabled = value
            CtlEnabled = value
            cmdDate.Enabled = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property ContextDate() As Date
        Get
            Return mdtContext
        End Get
        Set(ByVal value As Date)
            ' The previous value is kept so the event can report both dates. The event is raised
            ' on every set, even when the date did not change.
            mdtOldContext = mdtContext
            mdtContext = value

            'Set new event args
            Dim ctx_ch As New ContextDateChangeArgs
            ctx_ch.oldDate = mdtOldContext
            ctx_ch.newDate = mdtContext

            ' Date.MinValue stands for no date and is shown as the blank template rather than
            ' formatted.
            If Date.Compare(value, Date.MinValue) = 0 Then
                mtxtDate.Text = "__/__/____"
            Else
                mtxtDate.Text = value.ToString(DATE_FORMAT)
            End If
            RaiseEvent ContextDateChange(Me, ctx_ch)
        End Set
    End Property

    Private Sub cmdDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDate.Click

        ' A new drop-down form is built on each click, placed at the lower left of mtxtDate and
        ' limited to the current MinDate and MaxDate. Picking a date writes it into mtxtDate and
        ' closes the form, and the form also closes when it loses activation.
        mfrmGrid = New NGEPMMonthDropDown(mtxtDate)
        mfrmGrid.Calendar.MinDate = mMinDate
        mfrmGrid.Calendar.MaxDate = mMaxDate

        mfrmGrid.Show()

    End Sub

    Private Sub CloseDate()
        mfrmGrid.Visible = False
        mtxtDate.Focus()
        ' A valid date is selected whole so typing replaces it; otherwise the caret goes to the
        ' start of the mask.
        If IsDate(mtxtDate.Text) Then
            mtxtDate.SelectAll()
        Else
            mtxtDate.Select(0, 0)
        End If

    End Sub


#End Region

#Region "Extra Events: ContextDateChangeDel & KeyDownEvent"
    Public Event Change As EventHandler

    ''' <summary>
    ''' Carries the context date before and after a ContextDate assignment.
    ''' </summary>
    Public Class ContextDateChangeArgs
        Public oldDate As DateTime
        Public newDate As DateTime
    End Class

    Public Delegate Sub ContextDateChangeDel(ByVal sender As Object, ByVal eventArgs As ContextDateChangeArgs)

    Public Event KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs)

    Public Event ContextDateChange As ContextDateChangeDel

    Public Event KeyPressEvent As KeyEventHandler

#End Region

#Region "Date Control Events"
    ''' <summary>
    ''' Holds the last accepted date.
    ''' </summary>
    Private mdtOldDate As Date = Date.MinValue

    Private Sub mtxtDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mtxtDate.Validating

        ' Empty text and the two blank mask shapes pass without a check, so leaving the field
        ' empty is allowed.
        If Me.mtxtDate.Text.Length > 0 Then
            If mtxtDate.Text.Equals("  /  /") Then Exit Sub
            If mtxtDate.Text.Equals("  -  -") Then Exit Sub

            If IsDate(Me.mtxtDate.Text) Then
                mdtValue = Date.Parse(Me.mtxtDate.Text)
                ' Both bounds are inclusive, since only a date strictly after MaxDate or strictly
                ' before MinDate is rejected.
                If (Date.Compare(mdtValue, mMaxDate) > 0) Or (Date.Compare(mdtValue, mMinDate) < 0) Then
                    MessageBox.Show(mdtValue.ToString(DATE_FORMAT) & " is not a valid date.  The valid date range is " & mMinDate.ToString(DATE_FORMAT) & " to " & mMaxDate.ToString(DATE_FORMAT) & ".", "Invalid Date", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                    mIsValid = False
                    mtxtDate.Text = "  /  /"
                    ' Cancelling keeps focus in the box. mtxtDate_Validated then does not run, so
                    ' ContextDate stays unchanged.
                    e.Cancel = True
                Else
                    mIsValid = True
                    ' The calendar follows the accepted date. mdtValue stays set for
                    ' mtxtDate_Validated to reuse.
                    SetDate(mdtValue)
                End If
            Else
                MessageBox.Show("Invalid Date - '" & Me.mtxtDate.Text & "'", "Invalid Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
                mIsValid = False
                mtxtDate.Text = "  /  /"
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub mtxtDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtxtDate.Validated
        If mtxtDate.Text.Length > 0 Then
            If mtxtDate.Text.Equals("  /  /") Then Exit Sub
            If mtxtDate.Text.Equals("  -  -") Then Exit Sub
            ' This runs only after Validating has not cancelled, so mdtValue holds the date just
            ' accepted. Reformatting it and assigning ContextDate raises ContextDateChange once
            ' per accepted entry.
            mtxtDate.Text = mdtValue.ToString(DATE_FORMAT)
            Dim dtTemp As Date
            If Date.TryParse(mtxtDate.Text, dtTemp) Then
                ContextDate = dtTemp
            End If
        End If
    End Sub

    Private Sub mtxtDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtxtDate.TextChanged
        ' This forwards every text change, including those made from code by CtlText, RawData,
        ' ContextDate and the drop-down.
        RaiseEvent Change(Me, e)
    End Sub

    Private Sub MITAREXDateCombo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        mtxtDate.Focus()
        ' Entering the control puts focus in the text box with the same selection rule as
        ' CloseDate.
        If IsDate(mtxtDate.Text) Then
            mtxtDate.SelectAll()
        Else
            mtxtDate.Select(0, 0)
        End If

    End Sub


    Private Sub mtxtDate_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mtxtDate.MouseDown
        ' A click also selects the whole date, or puts the caret at the start when the text is not
        ' a date.
        mtxtDate.Focus()
        If IsDate(mtxtDate.Text) Then
            mtxtDate.SelectAll()
        Else
            mtxtDate.Select(0, 0)
        End If
    End Sub

    Private Sub cmdDate_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles cmdDate.Paint
    End Sub

#End Region

    Private Sub MITAREXDateCombo_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
    End Sub
End Class
