' A modal dialog that lists a patient's scheduled appointments on an encounter's billable date and
' location, and lets the user check the ones to link to that encounter. Callers set EncounterID,
' which is required, and can also set ApptID, the list mode and MultiLocation before calling Go.
' On load the form sets up its icon, a popup menu and a seven-column checkbox list. It then runs
' two queries: one finds the candidate appointment IDs and the encounter number, and the other
' fetches one row per appointment member. Checking rows sets mbDirty. Saving, from OK or from the
' close prompt, turns the checked rows into a quoted ID list and passes it with the encounter ID
' to the scheduling helper, then asks the scheduler to refresh.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Images
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmApptLink
    Inherits NGEPMBaseForm
    'this variable keeps track of whether this form has been changed ie needs saving.

    Private mbDirty As Boolean
    ''' <summary>
    ''' Set when the row for msApptID is found and pre-checked during loading; answering No to the
    ''' close prompt still saves that single row when this is set.
    ''' </summary>
    Private mbHaveLocked As Boolean
    Private Const msMessageBoxCaption As String = "Appointment Link"   'the message box caption
    Const msMsgInvalidEncounterID As String = "Invalid Encounter ID Property. Valid Encounter ID required for frmApptLink."
    Const msMsgApptReq As String = "At least one Appointment must be selected."
    'Data from SQL
    Dim mcTrans As MITAREXTransType
    ''' <summary>
    ''' Filled by DBLoadArray with 1-based indexes as (column, row), where the column number is the
    ''' item's position in the query's column list. Both queries in MMPopulateControls load into it,
    ''' so the second load replaces the first.
    ''' </summary>
    Dim masSQLData(,) As String
    Dim miNumCols As Short
    Dim mlNumRows As Integer
    Dim msEncounterID As String = String.Empty

    ''' <summary>
    ''' The appointment the dialog was opened for. Its row is always checked and grayed, and
    ''' clicking it never unchecks it.
    ''' </summary>
    Dim msApptID As String = String.Empty

    ''' <summary>
    ''' mmUnlinkedApptsOnly adds "ap.enc_id is null" to the first query and mmLinkedAndUnlinkedAppts
    ''' leaves it out. An unset field holds 0, which is mmUnlinkedApptsOnly.
    ''' </summary>
    Enum ApptListMode
        mmUnlinkedApptsOnly
        mmLinkedAndUnlinkedAppts
    End Enum

    Dim meApptListMode As ApptListMode
    ''' <summary>
    ''' A comma-separated list of quoted IDs such as 'A1','B2'. It first holds the IN list for the
    ''' second query, and MMBuildApptIDList rebuilds it from the checked rows before saving.
    ''' </summary>
    Dim msApptIDList As String
    Dim msEncounterNumber As String = String.Empty
    ''' <summary>
    ''' When true, the second label also names the location of the first appointment row.
    ''' </summary>
    Dim mbMultiLocation As Boolean
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

    'public functions and procedures
    Public Sub Go()
        ' VB treats vbNullString and "" as equal here, so both an unset ID and an empty ID block
        ' the dialog.
        If msEncounterID = vbNullString Then
            mcMisc.ShowMessageBox(msMsgInvalidEncounterID, MsgBoxStyle.Exclamation, msMessageBoxCaption)
        Else
            ' Shown modally; the Load handler does all the querying, so the properties must be set
            ' before Go is called.
            ShowDialog()
        End If
    End Sub

    Public WriteOnly Property EncounterID() As String
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property
    Public WriteOnly Property ApptID() As String
        Set(ByVal Value As String)
            msApptID = Value
        End Set
    End Property

    Public Property ApptListMode_Renamed() As ApptListMode
        Get
            ApptListMode_Renamed = meApptListMode
        End Get
        Set(ByVal Value As ApptListMode)
            meApptListMode = Value
        End Set
    End Property

    Public WriteOnly Property MultiLocation() As Boolean
        Set(ByVal Value As Boolean)
            mbMultiLocation = Value
        End Set
    End Property

    ''' <summary>
    ''' The three helpers are stored for use by loading, querying and saving, so none of them can be
    ''' omitted.
    ''' </summary>
    Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook)
        ' This call is required by the Win Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
    End Sub

    ' Handles VB.Forms Object variables, Popup Menus and Help
    Private mclstListing As MITAREXListBox
    Private mnuPopup As MITAREXPopupMenuList

    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    ' Setup Standard  Form Objects: Buttons, Labels, etc  
    ' Adds Image(s) to Form, Assigns Buttons to ImageLists which "screenscrape" the graphics from
    '
    Private Sub MMFormUseObjects()

        ' Use Image List for consolidated consistaent button images
        MITAREXImages.SetupCommandButton(cmdCancel, "")
        MITAREXImages.SetupCommandButton(cmdOK, "")

        MITAREXImages.SetupImage(imgForm, "ENCOUNTERAPPTLINK")
        ' GetHicon creates an unmanaged icon handle. Icon.FromHandle does not take ownership of
        ' it, so the icon is cloned before the Using block disposes the wrapper, and the handle is
        ' then freed with DestroyIcon.
        Dim hIcon As IntPtr = CType(imgForm.Image, System.Drawing.Bitmap).GetHicon
        Using oIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(oIcon.Clone(), System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)
        'Popup menu which is shown on right click
        With mnuPopup
            ' Popup Menu
            .AddItem("&Select All", 0, True, True, False)
            ' Menu order matters: Select All is item 1 and Deselect All is item 2, which are the
            ' values lstListing_MouseUp switches on.
            .AddItem("D&eselect All", 0, True, True, False)
        End With

    End Sub

    Private Sub MMSetupListBoxes()
        mclstListing = lstListing
        With mclstListing
            .SetDefault(lstListing)
            .MMMisc = mcMisc
            .MMODBC = mcODBC

            ' Column 0 holds the appointment ID, column 1 the row's encounter ID and column 2 the
            ' raw HHMM start time. These three have width 0, so they carry data without being
            ' seen. Column 3 holds the checkbox and columns 4 to 6 are the visible text.
            .Columns = 7
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 0
            .ColumnWidth(2) = 0
            .ColumnWidth(3) = CShort(mcMisc.mmListBoxPictureWidth)
            ' Set up nonselectable columns first
            .ColumnStyle(0) = 256
            .ColumnStyle(1) = 256
            .ColumnStyle(2) = 256
            .ColumnStyle(3) = 256

            .ColumnWidth(4) = 122
            .ColumnWidth(5) = 139
            .ColumnWidth(6) = 139
            .ColumnText(4) = "Date/Time"
            .ColumnText(5) = "Resource"
            .ColumnText(6) = "Event"

            ' Puts the checkbox in column 3, the only column lstListing_ItemClick reacts to.
            .UseCheckBox(3)
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
    End Sub

    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(lstListing)
    End Sub

    Private Sub MMPopulateControls()
        Dim slColumnsList As String = String.Empty
        Dim siRowIndex As Short
        Dim sDate As String = String.Empty
        Dim sTime As String = String.Empty
        Dim sMilTime As String = String.Empty
        Dim sDisplayDate As String = String.Empty
        Dim sDisplayTime As String = String.Empty

        Dim sTempString As String
        Dim sResource As String = String.Empty
        Dim sEncNbr As String
        Dim slTempApptID As String = String.Empty
        Dim slApptID As String = String.Empty
        Dim ssResource As String = String.Empty
        Dim sPreviousLocation As String = String.Empty

        Dim siListIndex As Short
        Dim siNumListItems As Integer

        Dim dbResult As Short
        Dim FirstMatchList() As String

        'Have we locked any rows?
        mbDirty = False
        ' Both flags start false and are set again only if the row for msApptID turns up in the
        ' load below.
        mbHaveLocked = False

        'add the list of appointment ID's and the current encounter number for the current encounter to the listing heading first.
        With mcTrans
            ' First query: it joins appointments to this single encounter by practice, person and
            ' location, and matches the encounter's billable timestamp, converted to YYYYMMDD,
            ' against appt_date. Only non-deleted, non-cancelled appointments of type 'U' are
            ' kept. Embedded quotes are doubled before being concatenated.
            .Init()

            .Trans = "select"
            .Table = "appointments ap, patient_encounter pe"
            .Columns = "ap.appt_id, pe.enc_nbr"
            If meApptListMode = ApptListMode.mmLinkedAndUnlinkedAppts Then
                .Where = "where pe.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & _
                        "' and pe.enc_id = '" & Replace(msEncounterID, "'", "''") & _
                        "' and pe.practice_id = ap.practice_id and pe.person_id = ap.person_id and " & mcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & " = ap.appt_date and pe.location_id = ap.location_id and (ap.delete_ind = 'N') and (ap.cancel_ind = 'N') and ap.appt_type = 'U'"
            Else
                .Where = "where pe.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & _
                        "' and pe.enc_id = '" & Replace(msEncounterID, "'", "''") & _
                        "' and pe.practice_id = ap.practice_id and pe.person_id = ap.person_id and " & mcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & " = ap.appt_date and pe.location_id = ap.location_id and ap.enc_id is null and (ap.delete_ind = 'N') and (ap.cancel_ind = 'N') and ap.appt_type = 'U'"
            End If
            .OrderBy = "order by ap.appt_id"
        End With

        dbResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

        ' With no candidates the method returns early, so the list and labels stay empty but the
        ' dialog still opens.
        If mlNumRows < 1 Then
            Exit Sub
        End If
        ' Every row comes from the one encounter named by enc_id, so the encounter number is taken
        ' from row 1.
        msEncounterNumber = masSQLData(2, 1)
        ' Builds the IN list; for example, IDs A1 and B2 give 'A1','B2'.
        For siRowIndex = 1 To mlNumRows
            If siRowIndex = 1 Then
                msApptIDList = "'" & Replace(Trim(masSQLData(1, siRowIndex)), "'", "''") & "'"
            Else
                msApptIDList = msApptIDList & ",'" & Replace(Trim(masSQLData(1, siRowIndex)), "'", "''") & "'"
            End If
        Next siRowIndex
        'Now the Ambl_links for the current encounter.
        With mcTrans
            .Init()

            .Trans = "select"
            ' Second query: the join to appointment_members yields one row per resource on each
            ' appointment. The indexes used below are 1 appt_id, 2 appt_date, 3 begintime, 4 to 6
            ' the name parts, 8 event, 9 resource, 18 location_name and 22 enc_id. The location is
            ' a left join, so its name can be empty.
            .Columns = "ap.appt_id, ap.appt_date, ap.begintime, ap.first_name, ap.middle_name, ap.last_name, ap.description, e.event, r.description, am.resource_id, ap.cancel_ind, ap.person_id, ap.appt_kept_ind, ap.confirm_ind, ap.appt_status, ap.appt_date, ap.begintime, lm.location_name, ap.delete_ind, ap.retain_ind, appt_resched_id, ap.enc_id"
            .Table = "appointments ap join appointment_members am on am.practice_id = ap.practice_id and am.appt_id = ap.appt_id and ap.appt_date = am.appt_date and (am.delete_ind = 'N')join resources r on r.practice_id = ap.practice_id and r.resource_id = am.resource_id join events e on e.practice_id = ap.practice_id and e.event_id = ap.event_id left join location_mstr lm on ap.location_id = lm.location_id and lm.location_schedulable_ind = 'Y' "
            .Where = "where ap.appt_id in (" & msApptIDList & ") and ap.appt_type = 'U' and (ap.delete_ind = 'N') and ap.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' "
            .OrderBy = "order by ap.appt_id"
        End With
        dbResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

        'load the array of data into the listbox
        slTempApptID = vbNullString
        ReDim FirstMatchList(mlNumRows)
        With mclstListing
            For siRowIndex = 1 To mlNumRows
                ' The patient name and location come from row 1 only. Index 5 (middle name) is
                ' tested, so "Ann", "B", "Cole" gives "Ann B. Cole", while an empty middle name
                ' gives "Ann Cole".
                If siRowIndex = 1 Then
                    slTempApptID = Trim(masSQLData(1, siRowIndex))
                    siNumListItems = 0
                    sDate = Trim(masSQLData(5, siRowIndex))
                    If sDate = vbNullString Then
                        sResource = Trim(masSQLData(4, siRowIndex)) & " " & Trim(masSQLData(6, siRowIndex))
                    Else
                        sResource = Trim(masSQLData(4, siRowIndex)) & " " & Trim(masSQLData(5, siRowIndex)) & ". " & Trim(masSQLData(6, siRowIndex))
                    End If
                    sPreviousLocation = Trim(masSQLData(18, siRowIndex))
                End If

                slApptID = Trim(masSQLData(1, siRowIndex))
                sEncNbr = Trim(masSQLData(22, siRowIndex))

                ' Rows are ordered by appt_id, so a matching ID means another member of the same
                ' appointment. siNumListItems counts the members accepted so far, and ssResource
                ' grows with each one; two resources R1 and R2 produce items showing "R1" and then
                ' "R1, R2".
                If slApptID = slTempApptID Then
                    ' sEncNbr actually holds enc_id. A row is accepted only if it belongs to this
                    ' encounter or to none; otherwise the member count resets to 0.
                    If sEncNbr = msEncounterID Or sEncNbr = vbNullString Then
                        siNumListItems = siNumListItems + 1
                        sDate = Trim(masSQLData(2, siRowIndex))
                        ' YYYYMMDD is rearranged to MM/DD/YYYY.
                        sDisplayDate = Mid(sDate, 5, 2) & "/" & Strings.Right(sDate, 2) & "/" & Strings.Left(sDate, 4)
                        sDate = sDisplayDate
                        sTime = Trim(masSQLData(3, siRowIndex))
                        sMilTime = sTime
                        ' "1430" becomes "14:30" and is formatted as "2:30 PM". Results shorter
                        ' than 8 characters get a leading space, so hours of one and two digits
                        ' line up. The raw HHMM is kept in sMilTime for the hidden column 2.
                        sTime = Strings.Left(sTime, 2) & ":" & Strings.Right(sTime, 2)
                        sTime = VB6.Format(sTime, "H:MM AMPM")
                        If Len(sTime) < 8 Then
                            sTime = " " + sTime
                        End If
                        sDisplayTime = sTime
                        sDisplayDate = sDisplayDate & ", " & sDisplayTime
                        If siNumListItems = 1 Then
                            ssResource = Trim(masSQLData(9, siRowIndex))
                        Else
                            ssResource = Trim(ssResource & ", " & Trim(masSQLData(9, siRowIndex)))
                        End If
                        sTempString = Trim(masSQLData(8, siRowIndex))
                        slColumnsList = slApptID & (Chr(9)) & sEncNbr & (Chr(9)) & sMilTime & (Chr(9)) & vbNullString & (Chr(9)) & sDisplayDate & (Chr(9)) & ssResource & (Chr(9)) & sTempString
                        .AddItem(slColumnsList, -333)
                    Else
                        siNumListItems = 0
                    End If
                Else
                    ' A new appointment ID starts a fresh group, so the resource text restarts
                    ' from this row. slTempApptID advances whether or not the row was accepted.
                    If sEncNbr = msEncounterID Or sEncNbr = vbNullString Then
                        siNumListItems = 1
                        sDate = Trim(masSQLData(2, siRowIndex))
                        sDisplayDate = Mid(sDate, 5, 2) & "/" & Strings.Right(sDate, 2) & "/" & Strings.Left(sDate, 4)
                        sDate = sDisplayDate
                        sTime = Trim(masSQLData(3, siRowIndex))
                        sMilTime = sTime
                        sTime = Strings.Left(sTime, 2) & ":" & Strings.Right(sTime, 2)
                        sTime = VB6.Format(sTime, "H:MM AMPM")
                        If Len(sTime) < 8 Then
                            sTime = " " + sTime
                        End If
                        sDisplayTime = sTime
                        sDisplayDate = sDisplayDate & ", " & sDisplayTime
                        If siNumListItems = 1 Then
                            ssResource = Trim(masSQLData(9, siRowIndex))
                        Else
                            ssResource = Trim(ssResource & ", " & Trim(masSQLData(9, siRowIndex)))
                        End If
                        sTempString = Trim(masSQLData(8, siRowIndex))
                        slColumnsList = slApptID & (Chr(9)) & sEncNbr & (Chr(9)) & sMilTime & (Chr(9)) & vbNullString & (Chr(9)) & sDisplayDate & (Chr(9)) & ssResource & (Chr(9)) & sTempString
                        .AddItem(slColumnsList, -333)
                    Else
                        siNumListItems = 0
                    End If
                    slTempApptID = slApptID
                End If
            Next siRowIndex
        End With
        'Sort the list.
        With mclstListing
            .BulkUpdate = True
            ' Marks the dialog's own appointment gray and checked and sets mbDirty, so OK saves
            ' even if the user changes nothing. Every other row starts unchecked.
            For siListIndex = 0 To .ListCount - 1
                If .TextMatrix(siListIndex, 0, Nothing) = msApptID Then
                    .SetRowForeColor(siListIndex, SystemColors.GrayText)
                    .Checked(siListIndex) = True
                    mbDirty = True
                    mbHaveLocked = True
                Else
                    .SetRowForeColor(siListIndex, SystemColors.WindowText)
                    .Checked(siListIndex) = False
                End If
            Next siListIndex
            ' Column 2, the hidden HHMM start time, is passed as the sort column.
            .SortDependents(-1, 2, ListBoxSort.sortAscending, False, "")
            .BulkUpdate = False
            .RecalcHorizontalExtent()
        End With

        ' sDate here holds the display date of the last accepted row, and sPreviousLocation the
        ' location of the first row.
        lblDisplay(0).Text = "The following unlinked appointments exist for " & sResource

        If mbMultiLocation = True Then
            lblDisplay(1).Text = "on " & sDate & " at location " & sPreviousLocation & "."
        Else
            lblDisplay(1).Text = "on " & sDate & "."
        End If

        lblDisplay(2).Text = "Please select all appointments which should be linked to encounter " & msEncounterNumber & "."

    End Sub

    ''' <summary>
    ''' Empties msApptIDList first and leaves it empty when the list has no rows or no checked rows.
    ''' Otherwise it collects the column 0 IDs of the checked rows, quoted and comma-separated.
    ''' </summary>
    Private Sub MMBuildApptIDList()
        Dim siListIndex As Short
        Dim iLastIndex As Short
        'Array of ApptIDs from the listing, separated by commas
        msApptIDList = vbNullString
        If mclstListing.ListCount = 0 Then
            Exit Sub
        Else
            If mclstListing.CheckedCount = 0 Then
                Exit Sub
            Else
                iLastIndex = mclstListing.ListCount - 1
                With mclstListing
                    For siListIndex = 0 To iLastIndex
                        If .Checked(siListIndex) Then
                            If msApptIDList = vbNullString Then
                                msApptIDList = "'" & Replace(.TextMatrix(siListIndex, 0, Nothing), "'", "''") & "'"
                            Else
                                msApptIDList = msApptIDList & ",'" & Replace(.TextMatrix(siListIndex, 0, Nothing), "'", "''") & "'"
                            End If
                        End If
                    Next siListIndex
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Every row except the one for msApptID is set to bValue; that row is forced checked and gray
    ''' in every case.
    ''' </summary>
    Private Sub MMSetAllApptChecks(ByRef bValue As Boolean)
        'check to set the value of the appropriate if bvalue is true or uncheck all items if bvalue is false.
        Dim siListIndex As Short
        With mclstListing
            .BulkUpdate = True
            For siListIndex = 0 To .ListCount - 1
                If .TextMatrix(siListIndex, 0, Nothing) = msApptID Then
                    .SetRowForeColor(siListIndex, SystemColors.GrayText)
                    .Checked(siListIndex) = True
                Else
                    If bValue Then
                        .SetRowForeColor(siListIndex, SystemColors.WindowText)
                        .Checked(siListIndex) = True
                    Else
                        .SetRowForeColor(siListIndex, SystemColors.WindowText)
                        .Checked(siListIndex) = False
                    End If
                End If
            Next siListIndex
            .BulkUpdate = False
        End With
    End Sub

    ' Form Cancel button click
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Closing raises FormClosing, which prompts to save if mbDirty is set.
        Me.Close()
    End Sub

    ' Form OK button click
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim sbMisc As New MITAREXSchedulingMisc(mcMisc, mcODBC, mcPlaybook)   'a schedule misc called tool
        'check for mandatory fields.
        If mclstListing.CheckedCount = 0 Then
            mcMisc.ShowMessageBox(msMsgApptReq, MsgBoxStyle.Exclamation, msMessageBoxCaption)
            Exit Sub
        End If
        'Only SQL if changes.
        If mbDirty = False Then
            ' With nothing changed, the form closes without writing to the database.
            cmdCancel_Click(cmdCancel, New System.EventArgs())
        Else
            ' The list must be built first because both helper calls take it with the encounter
            ' ID.
            MMBuildApptIDList()
            sbMisc.UpdateKeptAppt(msApptIDList, msEncounterID, False)
            sbMisc.AutoUpdateAppt(msApptIDList, msEncounterID)
            ' Cleared before Close so FormClosing does not prompt a second time.
            mbDirty = False
            sbMisc = Nothing

            ' Posts a message asking the scheduler to refresh so it shows the new links.
            Call mcPlaybook.MMPostMessage(PlayBook.QBCalls.mmWRRefreshScheduler, Nothing)

            Me.Close()
        End If
    End Sub

    'load and setup the form controls
    Private Sub frmApptLink_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' These objects are created here, so MMFormUseObjects and MMSetupListBoxes must run after
        ' this point. mclstListing is then replaced by the designer's lstListing.
        mcTrans = New MITAREXTransType()
        mclstListing = New MITAREXListBox()
        mnuPopup = New MITAREXPopupMenuList()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        mcMisc.SetFormDefaults(Me, True)
        SetTabOrder()

        Dim X As Short
        Dim Y As Short
        ' The width is set in twips and converted to pixels. The centered position is worked out
        ' in twips, as half the spare screen space, and then converted back.
        Me.Width = VB6.TwipsToPixelsX(7515)
        Y = ((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) \ 2)
        X = ((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) \ 2)
        ' Only X and Y are specified, so the size set above is kept.
        Me.SetBounds(VB6.TwipsToPixelsX(X), VB6.TwipsToPixelsY(Y), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

        MMFormUseObjects()              ' Setup Standard  Form Objects: Buttons, Labels, etc  
        MMSetupListBoxes()              ' Setup Listboxes and column parameters "Save Setup which allows for default listbox constants 

        ' Runs after the list columns are configured because it fills those columns.
        MMPopulateControls()
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, Nothing)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub frmApptLink_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is copied to a local, and the Finally block writes it back, so every Exit Sub
        ' path still applies it.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        'see if this form is dirty.
        'if this form is currently dirty with respect to the database, write out an update
        Dim i_Popup_Response As Short
        Try
            If mbDirty Then 'Whether to save changes to sql database
                i_Popup_Response = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "")
                Select Case i_Popup_Response
                    Case MsgBoxResult.Cancel
                        Cancel = True
                        Exit Sub
                    ' No still saves when the dialog's own appointment was pre-checked: all other
                    ' rows are unchecked and OK is run, so that one appointment stays linked.
                    Case MsgBoxResult.No
                        'O.K. Just cancel the form.
                        If mbHaveLocked Then
                            MMSetAllApptChecks(False)
                            cmdOK_Click(cmdOK, New System.EventArgs())
                            'The Save hasn't completed, so user must have cancelled in validate_change or error.
                            If mbDirty Then Cancel = True : Exit Sub
                        End If
                    ' Any answer other than Cancel or No saves. If cmdOK leaves mbDirty set, for
                    ' example because nothing is checked, the close is cancelled.
                    Case Else
                        'Save
                        cmdOK_Click(cmdOK, New System.EventArgs())

                        'The Save hasn't completed, so user must have cancelled in validate_change or error.
                        If mbDirty Then
                            Cancel = True
                            Exit Sub
                        End If
                End Select

            End If
        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try
    End Sub

    'UPGRADE_NOTE: The underlying event FormClosed on form frmApptLink can be raised from .NET framework. An event handler is created to intercept the underlying event. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
    Private Sub frmApptLink_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Dispose objects that were used in this form Class and Unload the form
        ' The following code was added to handle forms that have objects  which 'hide' during the use of the form
        'Dispose of the Menu object 
        mclstListing = Nothing
        ' Drops the form's references to its helper objects once the form has closed.
        mcTrans = Nothing
        mnuPopup = Nothing
    End Sub

    ''' <summary>
    ''' Only column 3 reacts. AreaType 6 with button 1 sets every row to the opposite of
    ''' ColumnChecked, and AreaType 10 with button 1 toggles the clicked row, unless that row is
    ''' msApptID's.
    ''' </summary>
    Private Sub lstListing_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemClick
        'Don't uncheck the action which is currently selected.
        If mclstListing.ListCount = 0 Then Exit Sub
        Select Case ColNum
            Case 3
                If AreaType = 6 And Button = 1 Then
                    MMSetAllApptChecks(Not mclstListing.ColumnChecked)
                    mbDirty = True
                    Exit Sub
                End If
                If AreaType = 10 And Button = 1 Then
                    If mclstListing.TextMatrix(CShort(Index), 0, Nothing) = msApptID Then
                        Exit Sub
                    End If
                    mclstListing.Checked(Index) = Not mclstListing.Checked(Index)
                    mbDirty = True
                End If
        End Select
    End Sub

    Private Sub lstListing_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstListing.MouseUp
        Dim liResponse As Short
        ' A right-click over a row opens the popup. A negative HitTest means the click missed
        ' every row, and a popup result below 1 means no item was chosen.
        If Button = VB6.MouseButtonConstants.RightButton Then ' if the button is the right mouse button
            liResponse = lstListing.HitTest(x, y)
            If liResponse < 0 Then Exit Sub
            Dim obj As MITAREXPopupMenuList = Me.mnuPopup
            obj.Refresh()
            liResponse = obj.PopupMenu(-1, Nothing)
            If liResponse < 1 Then Exit Sub
            'UPGRADE_NOTE: Object obj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            obj = Nothing
            Select Case liResponse
                Case 1  ' everythingwas selected
                    MMSetAllApptChecks(True)
                Case 2    'Nothing was selected
                    MMSetAllApptChecks(False)
            End Select
            ' Both menu choices change the checks, so the form is marked for saving.
            mbDirty = True

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub
End Class
