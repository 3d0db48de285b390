' Lets a user turn significant events on or off, storing each choice as a sig_events_admin row of
' sig_id, practice_id and active_ind. LoadTable reads the stored rows the current Mode allows and
' records each event's level in maiSigEventSourceType. It then fills the checkbox list from the
' event message collection and applies the stored active flags. SaveTableResults deletes the
' practice's rows plus the '#EN' and '#SY' rows, then inserts one row per listed event, all in one
' DBExecManyTS call. Clicks and the right-click menu change checks and set mbDirty; OK saves only
' when mbDirty is set.
#Region " Option Statements "

Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.ListBox
Imports System.Windows.Forms

#End Region

Partial Friend Class frmAMSigEvents
    Inherits NGEPMBaseHelpForm


#Region " Private Constants and Member Variables "

    ''' <summary>
    ''' Shared helpers handed to the constructor: mcMisc supplies the practice id, form defaults and
    ''' error reporting, mcODBC runs the load, the batch save and the Playbook preference reads, and
    ''' mcSecurity decides whether system-level rows are read and shown.
    ''' </summary>
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mcSecurity As MITAREXSecurity
    Private mcPlaybook As MITAREXPlayBook
    ''' <summary>
    ''' Starts as a separate instance; MMSetupListBox replaces it with the form's lstSigEventsAdmin
    ''' control, so list calls made before that never reach the visible list.
    ''' </summary>
    Private mclstSigEventsAdmin As New MITAREXListBox
    Private mcSigEvents As New MITAREXSigEvents
    ''' <summary>
    ''' Its items are added in MMFormUseObjects as Select All then Deselect All, which become the
    ''' return codes 1 and 2 that the MouseUp handler tests.
    ''' </summary>
    Private mnuPopup As New MITAREXPopupMenuList
    ''' <summary>
    ''' Level of each event, indexed by sig id and sized to the number of event messages. LoadTable
    ''' fills it and SaveTableResults reads it to choose each insert's practice_id. Example: a
    ''' stored row ('12', '#EN', 'Y') sets element 12 to EnterpriseLevel, so event 12 is written
    ''' back with '#EN'.
    ''' </summary>
    Private maiSigEventSourceType() As Short
    ''' <summary>
    ''' Chooses which rows LoadTable reads and lists, how SaveTableResults tags rows, and whether
    ''' the Playbook rules apply; it is written only through the Mode property.
    ''' </summary>
    Dim meMode As SystemFormsSigEventMode
    ''' <summary>
    ''' Set by checkbox clicks and by the Select All and Deselect All menu; OK writes to the
    ''' database only when it is True.
    ''' </summary>
    Private mbDirty As Boolean
    ''' <summary>
    ''' Frees the icon handle that Bitmap.GetHicon creates in MMFormUseObjects.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Lets a caller see, after Go returns, whether any check was changed during the dialog.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get

            Return mbDirty
        End Get
        Set(ByVal Value As Boolean)

            mbDirty = Value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' InitializeComponent must run before anything else so the designer controls exist; the
    ''' helpers are then kept for every later handler and the Load event is wired.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oSecurity As MITAREXSecurity, ByVal oPlaybook As MITAREXPlayBook)

        MyBase.New()

        InitializeComponent()

        mcMisc = oMisc
        mcODBC = oODBC
        mcSecurity = oSecurity
        mcPlaybook = oPlaybook

        AddHandler Me.Load, AddressOf frmAMSigEvents_Load

    End Sub

    ''' <summary>
    ''' Shows the dialog modally, so this returns only once OK or Cancel has closed it.
    ''' </summary>
    Public Sub Go()

        '  Load form
        Me.ShowDialog()

    End Sub

#End Region

#Region "Events"

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' With no change, OK behaves exactly like Cancel; otherwise the list is saved and the form
    ''' closed.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click


        On Error GoTo EventErr

        Cursor.Current = Cursors.WaitCursor

        'JUST EXIT IF NOTHING HAS CHANGED
        If Not mbDirty Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
        Else
            ' SaveTableResults reports its own errors and returns normally, so Close is reached
            ' after it in either case.
            Call SaveTableResults()
            Me.Close()
        End If

EventExit:

        Cursor.Current = Cursors.Default
        Return

EventErr:
        ' Any other error is reported under the form's type name and this handler's name, then
        ' control falls through to restore the cursor.
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "cmdOK_Click")
        GoTo EventExit

    End Sub
    ''' <summary>
    ''' Rewrites the stored state from the list. One DELETE clears the current practice's rows and
    ''' the '#EN' and '#SY' rows. Then one INSERT per list row stores its sig id, a practice_id tag
    ''' and Y or N from its checkbox.
    ''' </summary>
    Private Sub SaveTableResults()

        Dim imaTransTSQ(1) As MITAREXTransTSType
        Dim iRows As Short
        Dim ctr As Short
        Dim lctr As Integer
        Dim iTransCnt As Short
        Dim sSQL As String

        On Error GoTo EventErr

        ' Indices run 0 to ListCount+1: slot 1 takes the DELETE and slots 2 to ListCount+1 the
        ' inserts. Example: 3 rows give indices 0 to 4, the DELETE in slot 1 and list rows 0, 1, 2
        ' in slots 2, 3, 4; slot 0 is not filled.
        ReDim imaTransTSQ(mclstSigEventsAdmin.ListCount + 1)

        For lctr = 1 To mclstSigEventsAdmin.ListCount + 1
            imaTransTSQ(lctr) = New MITAREXTransTSType
        Next lctr

        sSQL = "DELETE FROM sig_events_admin "
        ' Single quotes in the practice id are doubled so the SQL literal stays intact.
        sSQL = sSQL & "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' "
        sSQL = sSQL & " or practice_id = '#EN' "
        sSQL = sSQL & " or practice_id = '#SY' "
        imaTransTSQ(1).Sql = sSQL
        ' Only events present in the list are written back after the DELETE.
        For lctr = 0 To mclstSigEventsAdmin.ListCount - 1
            ctr = (lctr + 2)
            iRows = lctr
            sSQL = "INSERT sig_events_admin "
            sSQL = sSQL & "(sig_id, practice_id, active_ind) "
            sSQL = sSQL & "VALUES ('" & Replace(mclstSigEventsAdmin.TextMatrix(iRows, 0, Nothing), "'", "''") & "'"
            ' System-only mode tags every row '#SY'. Otherwise the level LoadTable recorded for
            ' the sig id in column 0 decides, and any level other than enterprise or system gets
            ' the current practice id.
            If meMode = SystemFormsSigEventMode.ngSysFormSystemLevelOnly Then
                sSQL = sSQL & ", '#SY'"
            ElseIf (maiSigEventSourceType(CType(mclstSigEventsAdmin.TextMatrix(iRows, 0, Nothing), Short)) = SignificantEventSourceType.EnterpriseLevel) Then
                sSQL = sSQL & ", '#EN'"
            ElseIf (maiSigEventSourceType(CType(mclstSigEventsAdmin.TextMatrix(iRows, 0, Nothing), Short)) = SignificantEventSourceType.SystemLevel) Then
                sSQL = sSQL & ", '#SY'"
            Else
                sSQL = sSQL & ", '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
            End If
            ' Unchecked rows are still inserted, with 'N', so every listed event keeps a stored
            ' row.
            sSQL = sSQL & ", '" & IIf(mclstSigEventsAdmin.Checked(lctr), "Y", "N") & "')"
            imaTransTSQ(ctr).Sql = sSQL
            imaTransTSQ(ctr).Signature = SignatureFormat.mmSigNone
        Next lctr

        ' Sends the DELETE and every insert from the array in a single call.
        iTransCnt = mcODBC.DBExecManyTS(imaTransTSQ, False, False)

EventExit:

        Erase imaTransTSQ
        Return

EventErr:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SaveTableResults")
        GoTo EventExit

    End Sub
    ''' <summary>
    ''' Reads the stored rows visible in the current mode and builds the checkbox list from the
    ''' event messages. Each row's check is then set in turn by a default, the Playbook preference,
    ''' the stored active_ind, and finally the forced unchecks for Playbook-off and outbound
    ''' webservice events. Must run after MMSetupListBox so the rows reach the form's control.
    ''' </summary>
    Private Sub LoadTable()
        Dim dummy_rs As New MITAREXTransType
        Dim ctr As Short
        Dim vArray(,) As String
        Dim lCol As Short
        Dim lRow As Integer
        Dim iEOF As Short
        Dim lOnCount As Integer


        On Error GoTo EventErr

        vArray = Nothing

        With dummy_rs
            .Init()
            '++ Initialize standard variables ++
            .Trans = "select"

            .Table = "sig_events_admin"
            .Columns = "sig_id, practice_id, active_ind"
            ' System-only mode reads '#SY'; all-admin reads the practice, '#EN' and '#SY';
            ' enterprise-only reads '#EN' and '#SY'. Any other mode reads the practice and '#EN',
            ' plus '#SY' when the user holds the secure preferences operation.
            If meMode = SystemFormsSigEventMode.ngSysFormSystemLevelOnly Then
                .Where = "WHERE practice_id = '#SY'"
            ElseIf meMode = SystemFormsSigEventMode.ngSysFormAllSysAdmin Then 'all
                .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' or practice_id = '#EN' or practice_id = '#SY'"
            ElseIf meMode = SystemFormsSigEventMode.ngSysFormEntLevelOnlySysAdmin Then
                .Where = "where practice_id = '#EN' or practice_id = '#SY'"
            Else
                .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' or practice_id = '#EN' "
                If mcSecurity.CheckOperation(PermPosOperation.ngSigEventsPreferencesSecure) Then
                    .Where = .Where & " or practice_id = '#SY'"
                End If
            End If
            ' Casting sig_id to int sorts numerically, so '9' comes before '10'; the positional
            ' matching in system-only mode below depends on this ascending order.
            .OrderBy = "order by cast(sig_id as int)"
        End With


        ' vArray is filled by column then row, with column 1 sig_id, 2 practice_id and 3
        ' active_ind; lRow receives the row count used below.
        iEOF = mcODBC.DBLoadArray(dummy_rs, vArray, lCol, lRow, Nothing)

        ' From here on an error skips to the next statement instead of jumping to EventErr. For
        ' example, a stored sig id beyond the size of maiSigEventSourceType is passed over rather
        ' than ending the load.
        On Error Resume Next
        ' Each event's level is that of its stored row (column 2, practice_id): '#SY' system, '#EN' enterprise,
        ' else the practice's; an event with no stored row is a practice-level one.
        ReDim maiSigEventSourceType(mcSigEvents.EventMessages.Count - 1)
        For ctr = 1 To lRow
            If Trim(vArray(2, ctr)) = "#SY" Then
                maiSigEventSourceType(CShort(vArray(1, ctr))) = SignificantEventSourceType.SystemLevel
            ElseIf Trim(vArray(2, ctr)) = "#EN" Then
                maiSigEventSourceType(CShort(vArray(1, ctr))) = SignificantEventSourceType.EnterpriseLevel
            End If
        Next ctr
        With mclstSigEventsAdmin
            .Clear()
            lOnCount = 1
            ' EventMessages is keyed by the sig id as text, so ctr - 1 is both the sig id written into
            ' column 0 (its message read by that key) and the index into maiSigEventSourceType. An id
            ' with no message, or an empty one, gets no row.
            For ctr = 1 To mcSigEvents.EventMessages.Count
                If mcSigEvents.EventMessages.Contains(CStr(ctr - 1)) AndAlso mcSigEvents.EventMessages(CStr(ctr - 1)).ToString.Length > 0 Then
                    ' Each added row holds the sig id in column 0, nothing in the checkbox column
                    ' 1, the message in column 2 and the level label in column 3, matching the
                    ' columns set in MMSetupListBox.
                    Select Case maiSigEventSourceType(ctr - 1)
                        Case SignificantEventSourceType.GLOValuesAdmin, SignificantEventSourceType.VoucherVariables, SignificantEventSourceType.AutoScript, SignificantEventSourceType.ApprovalValueAdmin 'Practice-level events
                            'won't show numeric keyword events in other processes until enterprise 1.0.  Ignore them
                            If meMode <> SystemFormsSigEventMode.ngSysFormSystemLevelOnly And meMode <> SystemFormsSigEventMode.ngSysFormEntLevelOnlySysAdmin Then .AddItem(ctr - 1 & vbTab & vbTab & mcSigEvents.EventMessages(CStr(ctr - 1)) & vbTab & "Practice Level", ctr)
                        Case SignificantEventSourceType.SystemLevel
                            'show system-wide events to IS extranet group or tech support (held ctrl-alt-delete at logon screen)
                            If meMode = SystemFormsSigEventMode.ngSysFormSystemLevelOnly Then
                                .AddItem(ctr - 1 & vbTab & vbTab & mcSigEvents.EventMessages(CStr(ctr - 1)) & vbTab & "System Level", ctr)
                                If meMode = SystemFormsSigEventMode.ngSysFormSystemLevelOnly Then
                                    .Checked(lOnCount - 1) = True
                                    lOnCount = lOnCount + 1
                                End If
                            Else
                                If mcSecurity.CheckOperation(PermPosOperation.ngSigEventsPreferencesSecure) Then
                                    .AddItem(ctr - 1 & vbTab & vbTab & mcSigEvents.EventMessages(CStr(ctr - 1)) & vbTab & "System Level", ctr)
                                    If meMode = SystemFormsSigEventMode.ngSysFormSystemLevelOnly Then
                                        .Checked(lOnCount - 1) = True
                                        lOnCount = lOnCount + 1
                                    End If
                                End If
                            End If

                        Case SignificantEventSourceType.EnterpriseLevel
                            'no enterprise level events in system maintenance within the practice management system
                            If meMode <> SystemFormsSigEventMode.ngSysFormSystemLevelOnly Then .AddItem(ctr - 1 & vbTab & vbTab & mcSigEvents.EventMessages(CStr(ctr - 1)) & vbTab & "Enterprise Level", ctr)

                    End Select
                    ' Outside system-only mode, each event whose level is not system checks the
                    ' row at lOnCount - 1 and advances lOnCount; these defaults hold only until
                    ' the stored active_ind values below are applied.
                    If meMode <> SystemFormsSigEventMode.ngSysFormSystemLevelOnly Then
                        If maiSigEventSourceType(ctr - 1) <> SignificantEventSourceType.SystemLevel Then
                            .Checked(lOnCount - 1) = True
                            lOnCount = lOnCount + 1
                        End If
                    End If
                End If
            Next ctr

            'activate the PLAYBOOK option based on Playbook set up at practice level
            If meMode <> SystemFormsSigEventMode.ngSysFormSystemLevelOnly And meMode <> SystemFormsSigEventMode.ngSysFormEntLevelOnlySysAdmin Then

                ' When the practice has Playbook turned on, the row whose sig id is 195 is checked
                ' regardless of its default.
                If mcODBC.GetPracticePref(PreferenceKeyID.Playbook_FS, False) = True Then
                    For ctr = 0 To mclstSigEventsAdmin.ListCount - 1
                        If mclstSigEventsAdmin.TextMatrix(ctr, 0, Nothing) = 195 Then
                            mclstSigEventsAdmin.Checked(ctr) = True
                        End If
                    Next ctr

                End If

            End If


            ' Applies each loaded row's active_ind. Outside system-only mode SetCheckBox finds the
            ' row by sig id. In system-only mode stored row ctr + 1 goes to list row ctr by
            ' position, which lines up only while query and list hold the same system events in
            ' ascending sig id order.
            For ctr = 0 To UBound(vArray, 2) - 1
                If vArray(3, ctr + 1) = "Y" Then
                    If meMode <> SystemFormsSigEventMode.ngSysFormSystemLevelOnly Then
                        SetCheckBox(vArray(1, ctr + 1), True)
                    Else
                        mclstSigEventsAdmin.Checked(ctr) = True
                    End If
                Else
                    If meMode <> SystemFormsSigEventMode.ngSysFormSystemLevelOnly Then
                        SetCheckBox(vArray(1, ctr + 1), False)
                    Else
                        mclstSigEventsAdmin.Checked(ctr) = False
                    End If
                End If
            Next ctr

            ' Orders the list on column 3, the level, and on column 2, the message text, after all
            ' stored checks are in place.
            .SortDependents(-1, 3, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending, True, "")
            .SortDependents(-1, 2, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending, True, "")

            'GRAY AND DISABLED PLAYBOOK
            For ctr = 0 To mclstSigEventsAdmin.ListCount - 1
                If meMode <> SystemFormsSigEventMode.ngSysFormSystemLevelOnly And meMode <> SystemFormsSigEventMode.ngSysFormEntLevelOnlySysAdmin Then
                    'Gray if Setting is OFF and disable if set to OFF
                    If mcODBC.GetPracticePref(PreferenceKeyID.Playbook_FS, False) = False Then
                        ' With Playbook off for the practice, row 195 is grayed and forced
                        ' unchecked, overriding any stored 'Y'.
                        If (mclstSigEventsAdmin.TextMatrix(ctr, 0, Nothing) = 195) Then
                            lstSigEventsAdmin.CellForeColor(ctr, 2) = System.Drawing.SystemColors.ControlDark
                            mclstSigEventsAdmin.Checked(ctr) = False
                        End If
                    End If
                End If
                'Gray out and uncheck outbound webservice events
                If (mclstSigEventsAdmin.TextMatrix(ctr, 0, Nothing) >= 165 And mclstSigEventsAdmin.TextMatrix(ctr, 0, Nothing) <= 185) Then
                    ' Runs in every mode and after the stored flags, so a stored 'Y' for sig ids
                    ' 165 through 185 is overridden; the id text is compared with the numbers, so
                    ' '170' falls in the range.
                    lstSigEventsAdmin.CellForeColor(ctr, 2) = System.Drawing.SystemColors.ControlDark
                    mclstSigEventsAdmin.Checked(ctr) = False
                End If

            Next ctr

            ' With no stored rows at all, the defaults just built are written at once, seeding the
            ' table.
            If lRow = 0 Then SaveTableResults()
        End With

EventExit:
        dummy_rs = Nothing
        Erase vArray
        Return

EventErr:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadTable")
        GoTo EventExit

    End Sub
    ''' <summary>
    ''' Sets the check on every row whose column 0 equals indexVal; if none matches, nothing
    ''' changes, so a stored id that the list does not show is ignored.
    ''' </summary>
    Private Sub SetCheckBox(ByVal indexVal As Integer, ByVal checkedVal As Boolean)

        Dim ctr As Integer

        With mclstSigEventsAdmin
            For ctr = 0 To .Items.Count - 1
                If .TextMatrix(ctr, 0, Nothing) = indexVal Then
                    .Checked(ctr) = checkedVal
                End If
            Next ctr
        End With

    End Sub

    ''' <summary>
    ''' Points the field at the form's control first, then defines the columns. Column 0 has width
    ''' 0, so the sig id is kept but not seen; column 1 carries the checkbox that ItemClick handles.
    ''' </summary>
    Private Sub MMSetupListBox()

        On Error GoTo EventErr

        mclstSigEventsAdmin = Me.lstSigEventsAdmin
        With mclstSigEventsAdmin
            .SetDefault(lstSigEventsAdmin)
            .MMMisc = mcMisc
            .MMODBC = mcODBC

            '+++ Setup number of columns +++
            .Columns = 4

            '++ reset column widths and column cell types ++
            ' First 2 for this box are picture
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(mcMisc.mmListBoxPictureWidth)

            .ColumnWidth(2) = 233
            .ColumnText(2) = "Significant Events"

            .ColumnWidth(3) = 7
            .ColumnText(3) = "Level"

            .ColumnStyle(0) = 256
            .ColumnStyle(1) = 256

            '+++ same setup for all +++
            .UseCheckBox(1)

            .SetHeader()

            .RecalcHorizontalExtent()

            .AutoRespond = False

        End With 'mclstSigEventsAdmin

EventExit:

        Exit Sub

EventErr:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupListBox")
        GoTo EventExit

    End Sub

    Private Sub SetTabOrder()

        lstSigEventsAdmin.TabIndex = 0
        cmdOK.TabIndex = 1
        cmdCancel.TabIndex = 2

    End Sub

    ''' <summary>
    ''' Releases the list field and destroys the popup menu once the dialog has closed.
    ''' </summary>
    Private Sub frmAMSigEvents_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        mclstSigEventsAdmin = Nothing
        mnuPopup.Destroy()
        mnuPopup = Nothing


    End Sub

    Private Sub MMFormUseObjects()

        On Error GoTo EventErr

        'Set the form defaults and the Captain image for the form
        mcMisc.SetFormDefaults(Me, True)

        MITAREXImages.SetupImage(imgForm, "CAPTAIN")
        MITAREXImages.SetupCommandButton(cmdCancel, "")
        MITAREXImages.SetupCommandButton(cmdOK, "")
        ' GetHicon creates an unmanaged icon handle that Icon.FromHandle does not own. The icon is
        ' therefore cloned into an owned copy before DestroyIcon frees the handle.
        Dim hIcon As IntPtr = CType(imgForm.Image, System.Drawing.Bitmap).GetHicon
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

        With mnuPopup
            ' Add TAGS to this section
            .AddItem("&Select All", 0, True, True, False)
            .AddItem("D&eselect All", 0, True, True, False)

        End With
EventExit:

        Exit Sub

EventErr:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMFormUseObjects")
        GoTo EventExit

    End Sub

    ''' <summary>
    ''' First keeps locked rows from staying checked, then toggles either one row's check or the
    ''' whole column's and sets mbDirty.
    ''' </summary>
    Private Sub lstSigEventsAdmin_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSigEventsAdmin.ItemClick
        On Error GoTo EventErr

        If mclstSigEventsAdmin.ListCount = 0 Then Exit Sub

        'Ignore outbound webservice events being unchecked
        If mclstSigEventsAdmin.TextMatrix(Index, 0, Nothing) >= 165 And mclstSigEventsAdmin.TextMatrix(Index, 0, Nothing) <= 185 Then
            If Index > -1 Then

                ' If a row with sig id 165 to 185 is already checked, the click unchecks it and
                ' returns before the toggle below, leaving mbDirty as it was.
                If lstSigEventsAdmin.Checked(Index) Then
                    mclstSigEventsAdmin.IgnoreEvent = False
                    mclstSigEventsAdmin.Checked(Index) = False
                    Exit Sub
                End If
            End If

        End If

        'Ignore "System" Level Playbook Administration event being unchecked.
        If (meMode <> SystemFormsSigEventMode.ngSysFormSystemLevelOnly) And meMode <> SystemFormsSigEventMode.ngSysFormEntLevelOnlySysAdmin Then
            ' Same rule for row 195, applied only when the practice has Playbook off and the mode
            ' is neither system-only nor enterprise-only.
            If mcODBC.GetPracticePref(PreferenceKeyID.Playbook_FS, False) = False Then
                If mclstSigEventsAdmin.TextMatrix(Index, 0, Nothing) = 195 Then 'Playbook Admin Level Event
                    If Index > -1 Then
                        If lstSigEventsAdmin.Checked(Index) Then
                            mclstSigEventsAdmin.IgnoreEvent = False
                            mclstSigEventsAdmin.Checked(Index) = False
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        Select Case ColNum
            Case 1
                ' With button 1, area type 5 toggles the clicked row and area type 6 toggles the
                ' whole column; other area types change nothing.
                If ColNum = 1 And AreaType = 5 And Button = 1 Then
                    mclstSigEventsAdmin.Checked(Index) = Not mclstSigEventsAdmin.Checked(Index)
                    mbDirty = True
                End If
                If AreaType = 6 And Button = 1 Then
                    mclstSigEventsAdmin.ColumnChecked = Not mclstSigEventsAdmin.ColumnChecked
                    mbDirty = True
                End If
        End Select
EventExit:
        Exit Sub

EventErr:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "lstSigEventsAdmin_ItemClick")
        GoTo EventExit

    End Sub
    ''' <summary>
    ''' Only a right-click over a row opens the menu. A click elsewhere or a cancelled menu changes
    ''' nothing; otherwise CheckAll sets or clears every row and mbDirty is set.
    ''' </summary>
    Private Sub lstSigEventsAdmin_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSigEventsAdmin.MouseUp

        Dim Index As Short
        Dim iRet As Short


        On Error GoTo EventErr

        'If button # is not 2 then exit_Sub
        If Button <> 2 Then Exit Sub

        'Check to see if right mouse was clicked on top of item and return index
        Index = lstSigEventsAdmin.HitTest(CInt(x), CInt(y))

        'If Index is -1 then nothing under mouse pointer exit_Sub
        If Index < 0 Then
            Exit Sub
        End If

        With mnuPopup
            .Refresh()

            iRet = .PopupMenu(-1, Nothing)
            If iRet < 1 Then
                'User cancelled menu
                Exit Sub
            End If

        End With

        Select Case iRet
            Case 1 ' Select all
                mclstSigEventsAdmin.CheckAll(True)
            Case 2 ' Deselect all
                mclstSigEventsAdmin.CheckAll(False)
        End Select

        mbDirty = True
EventExit:
        Cursor.Current = Cursors.Default
        Exit Sub

EventErr:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "lstSigEventsAdmin_MouseUp")
        GoTo EventExit

    End Sub

#End Region

    ''' <summary>
    ''' Write-only; assign it before LoadTable or SaveTableResults runs, since both branch on
    ''' meMode.
    ''' </summary>
    Public WriteOnly Property Mode() As SystemFormsSigEventMode
        Set(ByVal Val As SystemFormsSigEventMode)
            meMode = Val
        End Set
    End Property
End Class
