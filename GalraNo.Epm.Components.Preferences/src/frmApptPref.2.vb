' Sets up the appointment-scheduling preferences form: the constructor indexes designer controls
' into arrays and creates the list box and helper objects, and the setup routines fill combos, fix
' the tab order, show or hide controls by practice preference, security and mode, and shape the
' list box columns. The routines share the form's mode flags (mbMultiView, mbDefaultUserPrefMode)
' and the global gcMisc, gcOdbc and gcSecurity objects. MMSetupListBoxes repoints every list
' wrapper field at a designer list box, so it needs InitializeComponent to have run first. After
' that, those fields' events come from the on-form lists.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Scheduling.Misc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.App

Partial Friend Class frmApptPref
    Inherits NGEPMBaseForm

#Region "Control Array Declarations"
#End Region
#Region "Private variables for Updates"
    ''' <summary>
    ''' WithEvents fields, so handlers bound to them follow whichever object the field holds;
    ''' MMSetupListBoxes later assigns the designer list boxes here, replacing the instances created
    ''' in the constructor.
    ''' </summary>
    Private WithEvents mclstDaily As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private WithEvents mclstResource As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private WithEvents mnuPopup As GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList
    Private WithEvents mcSchedMisc As GalraNo.Epm.Components.Scheduling.Misc.MITAREXSchedulingMisc
    Private WithEvents mclstPreferredResources As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private WithEvents mclstDefaultResources As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private WithEvents mclstPreferredEvents As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private WithEvents mclstPreferredEventChains As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private WithEvents mclstCustomToolTips As GalraNo.Epm.Components.ListBox.MITAREXListBox
#End Region
#Region "Windows Form Designer generated code "
    Public WithEvents chkDisplayWorkflowStatus As System.Windows.Forms.CheckBox
    Public WithEvents chkDisplayEventColor As System.Windows.Forms.CheckBox
#End Region

#Region "Private Variable Declarations"
    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Declared with upper bound 36, so it has 37 slots, indices 0 through 36.
    ''' </summary>
    Private moTrans(36) As Object
#End Region
#Region "Public Variable Declarations"
    ''' <summary>
    ''' Reads and writes mbDirty directly with no side effects, so setting it neither raises an
    ''' event nor refreshes any control.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal vNewValue As Boolean)
            mbDirty = vNewValue
        End Set
    End Property
#End Region

    ''' <summary>
    ''' InitializeComponent must run before the SetIndex calls, because the _cmdDemote_N,
    ''' _cmdPromote_N, _vsElastic_N and _spnDuration_N controls are created there; the arrays get
    ''' ten demote buttons (0 to 9), ten promote buttons (0 to 9), seven tab pages (0 to 6) and two
    ''' spinners (0 to 1).
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        cmdDemote = New MITAREXFpBtnArray()
        cmdDemote.SetIndex(_cmdDemote_0, 0)
        cmdDemote.SetIndex(_cmdDemote_1, 1)
        cmdDemote.SetIndex(_cmdDemote_2, 2)
        cmdDemote.SetIndex(_cmdDemote_3, 3)
        cmdDemote.SetIndex(_cmdDemote_4, 4)
        cmdDemote.SetIndex(_cmdDemote_5, 5)
        cmdDemote.SetIndex(_cmdDemote_6, 6)
        cmdDemote.SetIndex(_cmdDemote_7, 7)
        cmdDemote.SetIndex(_cmdDemote_8, 8)
        cmdDemote.SetIndex(_cmdDemote_9, 9)
        cmdPromote = New MITAREXFpBtnArray()
        cmdPromote.SetIndex(_cmdPromote_0, 0)
        cmdPromote.SetIndex(_cmdPromote_1, 1)
        cmdPromote.SetIndex(_cmdPromote_2, 2)
        cmdPromote.SetIndex(_cmdPromote_3, 3)
        cmdPromote.SetIndex(_cmdPromote_4, 4)
        cmdPromote.SetIndex(_cmdPromote_5, 5)
        cmdPromote.SetIndex(_cmdPromote_6, 6)
        cmdPromote.SetIndex(_cmdPromote_7, 7)
        cmdPromote.SetIndex(_cmdPromote_8, 8)
        cmdPromote.SetIndex(_cmdPromote_9, 9)
        vsElastic = New MITAREXTabPageArray()
        vsElastic.SetIndex(_vsElastic_0, 0)
        vsElastic.SetIndex(_vsElastic_1, 1)
        vsElastic.SetIndex(_vsElastic_2, 2)
        vsElastic.SetIndex(_vsElastic_3, 3)
        vsElastic.SetIndex(_vsElastic_4, 4)
        vsElastic.SetIndex(_vsElastic_5, 5)
        vsElastic.SetIndex(_vsElastic_6, 6)
        spnDuration = New MITAREXSpinnerArray()
        spnDuration.SetIndex(_spnDuration_0, 0)
        spnDuration.SetIndex(_spnDuration_1, 1)
        mclstDaily = New MITAREXListBox()
        mclstResource = New MITAREXListBox()
        mnuPopup = New MITAREXPopupMenuList()
        ' Takes the global misc, ODBC and playbook objects at construction, so these globals must
        ' already be assigned when the form is created.
        mcSchedMisc = New MITAREXSchedulingMisc(gcMisc, gcOdbc, gcPlaybook)
        mclstPreferredResources = New MITAREXListBox()
        mclstDefaultResources = New MITAREXListBox()
        mclstPreferredEvents = New MITAREXListBox()
        mclstPreferredEventChains = New MITAREXListBox()
        mclstCustomToolTips = New MITAREXListBox()
    End Sub

#Region "Multimap Support Routines"
    ''' <summary>
    ''' Clears first so a repeated call does not duplicate entries; with Sorted off, the five
    ''' statuses keep this order, and each item carries its status constant as the final argument.
    ''' </summary>
    Private Sub MMLoadStatusCombo()
        With cboDefApptStatus
            .Clear()
            .Visible = True
            .Sorted = False
            .Separator = ";"
            .ListItems.Add(-1, vbNullString, "Cancelled", , , 0, False, True, mmStatusCancel)
            .ListItems.Add(-1, vbNullString, "Expected", , , 0, False, True, mmStatusExpected)
            .ListItems.Add(-1, vbNullString, "Kept", , , 0, False, True, mmStatusKept)
            .ListItems.Add(-1, vbNullString, "No Show", , , 0, False, True, mmStatusNoShow)
            .ListItems.Add(-1, vbNullString, "Pending", , , 0, False, True, mmStatusPending)
        End With
    End Sub

    ''' <summary>
    ''' The final argument of each item is a span in days, or -1 for no end date; months are counted
    ''' as 30 days, so Two Months carries 60 and Six Months 180.
    ''' </summary>
    Private Sub MMLoadDefEndTimeCombo()
        With cboDefaultEndDateInterval
            .Clear()
            .Visible = True
            .Sorted = False
            .Separator = ";"
            .ListItems.Add(-1, vbNullString, "No End Date", , , 0, False, True, -1)
            .ListItems.Add(-1, vbNullString, "One Week", , , 0, False, True, 7)
            .ListItems.Add(-1, vbNullString, "Two Weeks", , , 0, False, True, 14)
            .ListItems.Add(-1, vbNullString, "One Month", , , 0, False, True, 30)
            .ListItems.Add(-1, vbNullString, "Two Months", , , 0, False, True, 60)
            .ListItems.Add(-1, vbNullString, "Three Months", , , 0, False, True, 90)
            .ListItems.Add(-1, vbNullString, "Six Months", , , 0, False, True, 180)
            .ListItems.Add(-1, vbNullString, "One Year", , , 0, False, True, 365)
            ' Selects the first item, No End Date, as the starting value.
            .ListIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' The order of calls matters here: the day-of-week check boxes are passed from index 7 down to
    ''' 0, cmdClose is passed first, and in default-preference mode txtUserPrefName is passed last,
    ''' after spnDuration(0).
    ''' </summary>
    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdClose)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(spnCustomToolTipDelay)
        SetToTopTabIndex(lstCustomToolTips)
        SetToTopTabIndex(chkSuspApptSearchfromWaitlist)
        SetToTopTabIndex(cboDefaultEndDateInterval)
        SetToTopTabIndex(spnNearestFacility)
        SetToTopTabIndex(chkDistance)
        SetToTopTabIndex(chkApptQuickBookMode)
        SetToTopTabIndex(chkDisplayChain)
        SetToTopTabIndex(chkResourceClass)
        SetToTopTabIndex(chkSearchDayOfWeek(7))
        SetToTopTabIndex(chkSearchDayOfWeek(6))
        SetToTopTabIndex(chkSearchDayOfWeek(5))
        SetToTopTabIndex(chkSearchDayOfWeek(4))
        SetToTopTabIndex(chkSearchDayOfWeek(3))
        SetToTopTabIndex(chkSearchDayOfWeek(2))
        SetToTopTabIndex(chkSearchDayOfWeek(1))
        SetToTopTabIndex(chkSearchDayOfWeek(0))
        SetToTopTabIndex(spnSearchNextAppt)
        SetToTopTabIndex(chkPreferred(2))
        SetToTopTabIndex(lstPreferredEventChains)
        SetToTopTabIndex(chkPreferred(1))
        SetToTopTabIndex(lstPreferredEvents)
        SetToTopTabIndex(lstDefaultResources)
        SetToTopTabIndex(chkPreferred(0))
        SetToTopTabIndex(lstPreferredResources)
        SetToTopTabIndex(lstDaily)
        SetToTopTabIndex(chkDisplayEventColor)
        SetToTopTabIndex(spnDuration(1))
        SetToTopTabIndex(lstResource)
        SetToTopTabIndex(cboDefMultiview)
        SetToTopTabIndex(cboMultiview)
        SetToTopTabIndex(chkRefreshApptLookup)
        SetToTopTabIndex(chkDisplayWorkflowStatus)
        SetToTopTabIndex(chkDisplayResourceIntervals)
        SetToTopTabIndex(chkDisplayApptLinkReschedInd)
        SetToTopTabIndex(chkCheckedOutAppts)
        SetToTopTabIndex(chkKeptAppts)
        SetToTopTabIndex(chkAppConf)
        SetToTopTabIndex(chkTooltips)
        SetToTopTabIndex(chkCategory)
        SetToTopTabIndex(chkEventResource)
        SetToTopTabIndex(cboDefApptStatus)
        SetToTopTabIndex(cboView)
        SetToTopTabIndex(cboDefApptDate)
        SetToTopTabIndex(cboStartTime)
        SetToTopTabIndex(spnDuration(0))
        '142677
        If mbDefaultUserPrefMode Then
            SetToTopTabIndex(txtUserPrefName)
        End If
    End Sub

    ''' <summary>
    ''' The second tab page and its caption can be hidden by either of two independent checks,
    ''' multiview being off or the user lacking the movements permission; if both fail, the same
    ''' caption and visibility are simply applied twice.
    ''' </summary>
    Private Sub MMPositionControls()
        If Not mbMultiView Then
            tabPrefs.Text = "&General|&Daily View"
            vsElastic(1).Visible = False
        Else
            lblDefMultiview.Visible = True
            cboDefMultiview.Visible = True
        End If
        If Not gcSecurity.CheckOperation(PermPosOperation.PermPosMovements) Then
            tabPrefs.Text = "&General|&Daily View"
            vsElastic(1).Visible = False
        End If
        ' A stored calendar-start value of zero or less falls back to 15; a positive value such as
        ' 30 is read a second time and passed as CShort(30).
        If gcOdbc.GetPracticePref(PreferenceKeyID.PractApptCalCalendarStart, False) <= 0 Then  '1107
            gcMisc.CreateTimeCombo(cboStartTime, 15)
        Else
            gcMisc.CreateTimeCombo(cboStartTime, CShort(gcOdbc.GetPracticePref(PreferenceKeyID.PractApptCalCalendarStart, False)))               '1107
        End If
        tabPrefs.CurrTab = 0
        ' Resets the tab control to the first page before the date combo is filled, so the form
        ' opens on the General tab.
        gcMisc.MMLoadDateCombo(cboDefApptDate, 3)
        If mbDefaultUserPrefMode Then
            'get rid of name change box
            Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) + VB6.FromPixelsUserHeight(txtUserPrefName.Height, 5880, 392) + VB6.FromPixelsUserHeight(lblUserPrefName.Height, 5880, 392) + 240)
            ' Puts the tab control 120 units below the bottom of txtUserPrefName.
            tabPrefs.Top = VB6.ToPixelsUserY((VB6.FromPixelsUserY(txtUserPrefName.Top, 0, 5880, 392) + VB6.FromPixelsUserHeight(txtUserPrefName.Height, 5880, 392) + 120), 0, 5880, 392) '120 space between
            ' Depends on the new tabPrefs.Top from the previous line, so these two steps must stay
            ' in this order.
            cmdOK.Top = VB6.ToPixelsUserY((VB6.FromPixelsUserY(tabPrefs.Top, 0, 5880, 392) + VB6.FromPixelsUserHeight(tabPrefs.Height, 5880, 392)) + 120, 0, 5880, 392) '120 is the space between the pushbutton and panel
            ' Converts cmdOK.Top to user units and back, giving Close the same top as OK.
            cmdClose.Top = VB6.ToPixelsUserY(VB6.FromPixelsUserY(cmdOK.Top, 0, 5880, 392), 0, 5880, 392)
            Me.Text = "Default User Preferences - Appointment Scheduling"
        End If
        ' CBool turns any nonzero practice preference value into True, which shows the
        ' resource-interval check box; zero hides it.
        If CBool(gcOdbc.GetPracticePref(PreferenceKeyID.PractApptCalDisplayResourceIntervals, False)) Then
            chkDisplayResourceIntervals.Visible = True
        Else
            chkDisplayResourceIntervals.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Every list gets the same treatment: its wrapper field is pointed at the designer list, given
    ''' the global misc and ODBC objects, cleared, given its column widths, with check boxes placed
    ''' in the picture column, then AutoRespond is turned off. RecalcHorizontalExtent follows the
    ''' width changes so the scroll extent matches the new columns.
    ''' </summary>
    Private Sub MMSetupListBoxes()
        mclstResource = lstResource
        With mclstResource
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .Clear()

            ' Four-column layout: column 0 hidden, column 1 sized to the list picture, column 2
            ' with width 7, column 3 hidden.
            .Columns = 4
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnWidth(2) = 7
            .ColumnWidth(3) = 0
            .ColHeaderAppearance = 0
            .UseCheckBox(1)
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
        mclstDaily = lstDaily
        With mclstDaily
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .Clear()

            ' Three-column layout with a wider column 2 (167), and the check box in the picture
            ' column 1.
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnWidth(2) = 167
            .ColHeaderAppearance = 0
            .UseCheckBox(1)
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        mclstPreferredResources = lstPreferredResources
        With mclstPreferredResources
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .Clear()

            ' Same four-column layout as the resource list, with the check box in column 1.
            .Columns = 4
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnWidth(2) = 7
            .ColumnWidth(3) = 0
            .ColHeaderAppearance = 0
            .UseCheckBox(1)
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        mclstDefaultResources = lstDefaultResources
        With mclstDefaultResources
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .Clear()

            ' The only five-column list: columns 0, 1 and 3 are zero width, the picture and check
            ' box sit in column 2, and column 4 has width 7.
            .Columns = 5
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 0
            .ColumnWidth(2) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnWidth(3) = 0
            .ColumnWidth(4) = 7
            .ColHeaderAppearance = 0
            .UseCheckBox(2)
            ' Only this list calls SetHeader, and it does so before RecalcHorizontalExtent so the
            ' extent is worked out after the header is set.
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        mclstPreferredEvents = lstPreferredEvents
        With mclstPreferredEvents
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .Clear()

            ' Same four-column layout as the preferred-resources list.
            .Columns = 4
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnWidth(2) = 7
            .ColumnWidth(3) = 0
            .ColHeaderAppearance = 0
            .UseCheckBox(1)
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        mclstPreferredEventChains = lstPreferredEventChains
        With mclstPreferredEventChains
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .Clear()

            ' Same four-column layout again; only the control and field differ from the
            ' preferred-events list.
            .Columns = 4
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnWidth(2) = 7
            .ColumnWidth(3) = 0
            .ColHeaderAppearance = 0
            .UseCheckBox(1)
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        mclstCustomToolTips = lstCustomToolTips
        With mclstCustomToolTips
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .Clear()

            ' Uses the daily list's three-column layout, including the wide column 2 of 167.
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnWidth(2) = 167
            .ColHeaderAppearance = 0
            .UseCheckBox(1)
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
    End Sub
#End Region

End Class
