' Drives the encounter (or lab or case) insurance selection form: the load handler runs a fixed
' sequence of SQL calls and then sets button state from mode, pre-list, case preferences and
' view-only flags. Removal and add paths depend on DupCheck and TransactionExists, which match
' payers on the triple held in mclstPayers columns 0, 1 and 2 (payer ID, insured person ID, person
' payer ID). Closing asks whether to save while mbDirty is set and routes a save through
' cmdOk_Click. After close, resources are released, an optional significant event fires, and the
' next auto-flow window is posted. Shared module fields such as mbDirty, mbPreList, myMode and
' msStatus link these steps.
Option Strict Off
Option Explicit On

Imports GalraNo.Shared.CMN
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Partial Friend Class frmEncounterPayer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True, after showing a message, when the encounter/payer combination still has
    ''' unposted transaction rows, or when its posted rows do not net to zero. The second query runs
    ''' only if the first finds no unposted rows.
    ''' </summary>
    Private Function TransactionExists(ByVal vEncounterID As Object, ByVal vPayerID As Object, ByVal vInsPersonID As Object, ByVal vPersonPayerID As Object) As Boolean

        '#################################################################################
        'checks to see if there are any associated unposted transactions..
        '#################################################################################

        Dim bcTrans As New MITAREXTransType
        Dim iReturn As Integer

        ' Starts as False so that a payer with no matching rows passes both checks.
        TransactionExists = False

        With bcTrans
            .Init()
            .Trans = "SELECT"
            .VarColumns = "COUNT(*)"
            .Table = "transactions"
            ' vEncounterID goes inside in(...) without added quotes, so the caller must pass a
            ' list that is already formatted for SQL. The other keys have their single quotes
            ' doubled.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND " & "source_id in(" & vEncounterID & ") AND " & "source_type = 'V' AND " & "payer_id = '" & Replace(CStr(vPayerID), "'", "''") & "' AND " & "insured_person_id = '" & Replace(CStr(vInsPersonID), "'", "''") & "' AND " & "person_payer_id = '" & Replace(CStr(vPersonPayerID), "'", "''") & "' AND " & "post_ind = 'N'"
        End With
        iReturn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, bcTrans, Nothing))
        ' Val turns the returned count text into a number, so an empty result reads as 0, which
        ' means no unposted rows.
        If Val(bcTrans.Vars(1)) <> 0 Then

            gcMisc.ShowMessageBox("There are unposted transactions for this payer.  " & "All transactions must be posted to allow " & "the payer to be deleted.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "")
            TransactionExists = True

        Else
            ' Sums posted amounts only. For example, a charge of 100 and a payment of -100 sum to
            ' 0 and deletion is allowed, while 100 and -60 leave 40 and block it.
            With bcTrans
                .Init()
                .Trans = "SELECT"
                .VarColumns = "SUM(tran_amt)"
                .Table = "transactions"
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND " & "source_id in(" & vEncounterID & ") AND " & "source_type = 'V' AND " & "payer_id = '" & Replace(CStr(vPayerID), "'", "''") & "' AND " & "insured_person_id = '" & Replace(CStr(vInsPersonID), "'", "''") & "' AND " & "person_payer_id = '" & Replace(CStr(vPersonPayerID), "'", "''") & "' AND " & "post_ind = 'Y'"
            End With
            iReturn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, bcTrans, Nothing))
            If Val(bcTrans.Vars(1)) <> 0 Then
                gcMisc.ShowMessageBox("There are outstanding transactions for this payer.  " & "Transactions must sum to zero to allow " & "the payer to be deleted.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "")
                TransactionExists = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Scans every row of mclstPayers for the same insured person, payer and person-payer triple.
    ''' It returns 0 on a match and -1 when there is none. The same payer with a different insured
    ''' person counts as a different entry.
    ''' </summary>
    Private Function DupCheck(ByRef sInsuredPersonID As String, ByRef sPayer As String, ByRef sPersonPayerID As String) As Short
        'Purpose: Checks to see if this insurance has already been added

        On Error GoTo ErrHandler

        DupCheck = -1

        Dim iReturn As Short
        Dim sPayerID As String
        Dim sInsuredID As String
        Dim sPerPayerID As String
        Dim sActive As String
        Dim iIndex As Short

        ' Reads the active flag from field 9 of the line-feed separated item data on the selected
        ' relation row. The message chosen below depends on this flag, not on the matched payer
        ' row.
        sActive = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), (vbLf), 9, 0)

        For iIndex = 0 To mclstPayers.ListCount - 1
            sPayerID = mclstPayers.TextMatrix(iIndex, 0, Nothing)
            sInsuredID = mclstPayers.TextMatrix(iIndex, 1, Nothing)
            sPerPayerID = mclstPayers.TextMatrix(iIndex, 2, Nothing)
            If sInsuredPersonID = sInsuredID And sPayer = sPayerID And sPersonPayerID = sPerPayerID Then
                DupCheck = 0
                'Informs the user if this insurance is already attached
                'to this encounter and is currently active
                If sActive = "Y" Then
                    iReturn = gcMisc.ShowMessageBox("The insurance is already attached to " & "this encounter.  Please select another.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                Else
                    gcMisc.ShowMessageBox("The insurance is already attached to " & "this encounter and is currently inactive.  Please select another.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                End If
                ' Stops at the first match, so only one message is shown.
                Exit For
            End If
        Next iIndex

ExitHandler:
        Exit Function

' After reporting the error, the function returns whatever value it already had: -1 if no match
' had been found yet.
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DupCheck")
        GoTo ExitHandler
    End Function

    ''' <summary>
    ''' The order of calls matters: InitForm and the relation load come first, the patient name is
    ''' needed for the caption, and the payer list must be filled before the COB1 IDs, the pre-list
    ''' check and the button states are worked out.
    ''' </summary>
    Private Sub frmEncounterPayer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor

        gcMisc.SetFormDefaults(Me, True)

        'Set tab order
        SetTabOrder()

        'Init the form
        InitForm()
        If msPersonID <> vbNullString And msEncounterID <> vbNullString Then
            GetSigEvents()
        End If

        'Load all relations
        SQL(SQLCallTypes.ngAllRelations)

        ' Cleared after the relations load so that filling the lists does not count as a user
        ' change. New mode may set it again below.
        mbDirty = False

        SQL(SQLCallTypes.ngLoadPatientName)
        If myMode = mmModeLab Then
            Me.Text = "Lab Insurance Selection - " & msPatName
        Else
            Me.Text = "Encounter Insurance Selection - " & msPatName
        End If
        If mbCalledFromCase Then Me.Text = "Case Insurance Selection - " & msPatName

        ' Open and lab modes load the saved payer list, and lab mode also empties masInsArray. New
        ' mode loads the active insurances and marks the form dirty when any were found, so that
        ' OK saves them even if the user edits nothing.
        If myMode = mmModeOpen Then
            SQL(SQLCallTypes.ngLoadList)
        ElseIf myMode = mmModeLab Then
            SQL(SQLCallTypes.ngLoadList)
            Erase masInsArray
        ElseIf myMode = mmModeNew Then
            SQL(SQLCallTypes.ngLoadActiveInsurances)
            'set dirty flag so changes will be saved, cmdok
            If mclstPayers.ListCount > 0 Then
                mbDirty = True
            End If
        End If

        'Check to see if to enable the first column and ins sort buttons
        SQL(SQLCallTypes.ngIsFirstEncounter)

        'Set the COB1 IDs
        If mclstPayers.ListCount = 0 Then
            msCOB1PersonID = vbNullString
            msCOB1PayerID = vbNullString
            msCOB1PersonPayerID = vbNullString
        Else
            msCOB1PersonID = mclstPayers.TextMatrix(0, 1, Nothing)
            msCOB1PayerID = mclstPayers.TextMatrix(0, 0, Nothing)
            msCOB1PersonPayerID = mclstPayers.TextMatrix(0, 2, Nothing)
        End If

        SQL(SQLCallTypes.ngCheckPreList)

        ' A pre-list disables the editing buttons. cmdLoadLast is touched only when this is not
        ' the first encounter, because its state is otherwise left as set earlier.
        If mbPreList = True Then
            cmdOk.Enabled = False
            cmdAdd.Enabled = False
            cmdRemove.Enabled = False
            If Not mbFirstEncounter Then cmdLoadLast.Enabled = False
        Else
            cmdOk.Enabled = True
            cmdAdd.Enabled = True
            cmdRemove.Enabled = True
            If Not mbFirstEncounter Then cmdLoadLast.Enabled = True
        End If

        'If we're linking to Lab, no add/remove + different helper text
        If myMode = mmModeLab Then
            With ctlHelpLab
                .Mode = 1
                .HelpText = "Encounter insurance cannot be updated from Lab Insurance Selection."
                .Go()
            End With
            cmdAdd.Enabled = False
            cmdRemove.Enabled = False
        Else
            'Else no Lab helper needed
            ctlHelpLab.Visible = False
        End If

        gcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, vbNullString)
        miNextFlow = EPMWindowConstants.lEPMNoWindow

        Cursor.Current = Cursors.Default

        'Process insurance master alert
        If (mbCalledFromCheckIn And gcODBC.GetPracticePref(PreferenceKeyID.mmAlertsPayerCheckin, False)) Or (mbCalledFromCheckOut And gcODBC.GetPracticePref(PreferenceKeyID.mmAlertsPayerCheckout, False)) Then
            ShowPayerMasterAlert(msEncounterID)
        End If

        bCheckCharge = CheckChargeExists(msEncounterID)
        ' When case preferences block edits, add/remove are disabled and the siren warning is
        ' shown. Load-last is hidden and the verified combo slides left: its right edge sits 8 to
        ' the left of cmdFlow, and the label sits 1 left of the combo. With cmdFlow.Left 600 and a
        ' combo width of 120, the combo goes to 472, and a label 80 wide goes to 391.
        If CasePrefsAllowEdit() = False Then
            mbPreventAddRemove = True
            cmdAdd.Enabled = False
            cmdRemove.Enabled = False
            pnlWarning.Visible = True
            lblWarning.Visible = True
            MITAREXImages.SetAnimation(pnlWarning, "SIREN")

            cmdLoadLast.Visible = False
            cboInsVerified.Left = cmdFlow.Left - 8 - cboInsVerified.Width
            lblInsVerified.Left = cboInsVerified.Left - 1 - lblInsVerified.Width

            pnlWarning.Left = 8
            lblWarning.Left = pnlWarning.Left + pnlWarning.Width + 6
        Else
            mbPreventAddRemove = False
            pnlWarning.Visible = False
            lblWarning.Visible = False
        End If

        ' View-only makes the whole form read-only and uses the same shifted layout. Otherwise
        ' ProcessFormMode decides which controls are enabled.
        If mbViewOnly = True Then
            Call gcMisc.SetReadOnlyForm(Me)
            cmdLoadLast.Visible = False
            cboInsVerified.Left = cmdFlow.Left - 8 - cboInsVerified.Width
            lblInsVerified.Left = cboInsVerified.Left - 1 - lblInsVerified.Width

        Else
            'Selectively enable form controls based on mode
            Call ProcessFormMode()

        End If

        ' Keeps the first-row payer and person-payer IDs as the previous primary, for later
        ' comparison once the order may have changed.
        If mclstPayers.ListCount <> 0 Then
            'Get previous primary Ids for revert trans logic.
            msPrevPrimPayerId = mclstPayers.TextMatrix(0, 0, Nothing)
            msPrevPrimPersonPayerId = mclstPayers.TextMatrix(0, 2, Nothing)
        End If
        ' Records the COB order of the list as it stands at load, under the "BEFORE" label.
        mclsEncounterPayers.MMGetCOBOrder("BEFORE", mclstPayers, 6)

    End Sub

    ''' <summary>
    ''' Works on a local Cancel copy, which the Finally block writes back to eventArgs on every Exit
    ''' Sub path.
    ''' </summary>
    Private Sub frmEncounterPayer_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim iReturn As Short
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        ' A close reason of None sets the status to stay active.
        If UnloadMode = System.Windows.Forms.CloseReason.None Then
            msStatus = NGStatus.ngStayActive
        End If

        ' When the status is cancel and the list has payers, a note for the selected items is
        ' added before closing.
        If msStatus = CStr(NGStatus.ngCancelMe) Then
            If mclstPayers.ListCount > 0 Then
                Call AddSelectedWordNote()
            End If
        End If


        'Save the column order if it has not been saved already
        If mbColumnPreferencesDirty Then
            Call mclstRelations.SaveColumnOrder(Me.Name)
        End If

        Try
            ' Prompts only when there are unsaved changes, no pre-list, and the form was not
            ' opened from encounter changes.
            If mbDirty = True And mbPreList = False And CalledFromEncounterChanges = False Then
                iReturn = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, "")
                ' Cancel keeps the form open. No sets stay-active status and closes without
                ' saving. Any other answer runs the OK handler, and if mbDirty is still set
                ' afterwards (the save did not complete), the close is cancelled.
                If iReturn = MsgBoxResult.Cancel Then
                    Cancel = True
                    Exit Sub
                ElseIf iReturn = MsgBoxResult.No Then
                    msStatus = NGStatus.ngStayActive
                    Exit Sub
                Else
                    Call cmdOk_Click(cmdOk, New System.EventArgs())
                    If mbDirty = True Then
                        Cancel = True
                        Exit Sub
                    End If
                End If
            End If

            Exit Sub

        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try

    End Sub

    ''' <summary>
    ''' Runs only when the user has the checked operation permission. It first reads enc_status, and
    ''' only if that is not "I" does it sum the charge quantities for the encounter. It returns True
    ''' when that sum compares above "0.00".
    ''' </summary>
    Private Function CheckChargeExists(ByRef sEncounterID As String) As Boolean
        Dim tArray(,) As String

        On Error GoTo ErrHandler

        Dim Ttrans As MITAREXTransType
        Dim tTransc As MITAREXTransType
        Dim iReturn As Short

        CheckChargeExists = False

        If (gcSecurity.CheckOperation(PermPosOperation.PsclProgramList_txtICD9)) = True Then

            Ttrans = mcTrans
            With Ttrans
                .Init()
                .Trans = "Select"
                .Table = "patient_encounter"
                .Columns = "enc_status"
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & Replace(msEncounterID, "'", "''") & "'"
            End With
            iReturn = gcMisc.Process(gcODBC.DBLoadArray(Ttrans, tArray, miNumCols, mlNumRows, Nothing))
            If mlNumRows > 0 Then
                ' Result arrays are indexed from 1 for both row and column, so (1, 1) is the first
                ' value of the first row.
                If Trim(tArray(1, 1)) <> "I" Then
                    tTransc = mcTrans
                    With tTransc
                        .Init()
                        .Trans = "Select"
                        .Table = "Charges"
                        .Columns = "isnull(sum(quantity),0.00)"
                        .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and source_id = '" & Replace(sEncounterID, "'", "''") & "'"
                    End With
                    iReturn = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, tArray, miNumCols, mlNumRows, Nothing))
                    tTransc = Nothing
                    If mlNumRows > 0 Then
                        ' Both sides are strings, so this is a text comparison; for example "5.00"
                        ' > "0.00" gives True. The Boolean becomes "True" or "False", which If
                        ' converts back under Option Strict Off.
                        If Trim(CStr(tArray(1, 1) > "0.00")) Then
                            Return True
                        End If
                    End If
                End If
            End If

        End If

ExitHandler:
        Exit Function

ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CheckChargeExists")
        GoTo ExitHandler
    End Function

    ''' <summary>
    ''' Counts the charge rows for the encounter and returns True when the count is above zero.
    ''' Option Strict Off lets the text result be compared with the number 0.
    ''' </summary>
    Private Function CheckforCharge(ByRef sEncounterID As String) As Boolean
        Dim tArray(,) As String

        On Error GoTo ErrHandler

        Dim Tcharges As MITAREXTransType
        Dim iReturn As Short

        CheckforCharge = False
        Tcharges = mcTrans

        With Tcharges
            .Init()
            .Trans = "Select"
            .Table = "charges"
            .Columns = "count(1)"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and source_id = '" & Replace(msEncounterID, "'", "''") & "'"
        End With
        iReturn = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, tArray, miNumCols, mlNumRows, Nothing))

        If tArray(1, 1) > 0 Then
            CheckforCharge = True
        End If

ExitHandler:
        Exit Function

ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CheckforCharge:")
        GoTo ExitHandler
    End Function

    ''' <summary>
    ''' Builds a one-layer significant-events object, tags it with the person and encounter IDs, and
    ''' adds a single event whose message includes the encounter number. It then saves, clears, and
    ''' removes the layer.
    ''' </summary>
    Private Sub InsNotVerifiedSigEvent()

        'Purpose:
        ' Fires the INSURANCE NOT VERIFIED significant event

        On Error GoTo ErrHandler

        'Declare the objects
        Dim bcEvent As MITAREXEvent
        Dim bcEvents As MITAREXEvents
        Dim bcLayer As MITAREXLayer
        Dim bcSigEvents As MITAREXSigEvents

        'Create a new instance of sig. events class
        bcSigEvents = New MITAREXSigEvents
        bcSigEvents.MMODBC = gcODBC
        bcSigEvents.MMMisc = gcMisc

        'Add one layer to the significant events object
        bcLayer = bcSigEvents.MMLayers.Add(Nothing)

        'Create a new instance of the sig. events child class
        bcEvents = bcLayer.MMEvents

        'Add a item to the souceIDs collection
        With bcEvents.MMSourceIDs
            .Item(SourceIDConstants.mmSourcePersonID).ID = msPersonID
            .Item(SourceIDConstants.mmSourceEncounterID).ID = msEncounterID
        End With

        bcEvent = bcEvents.Add(Nothing)

        With bcEvent
            .ID = EventIDConstants.mmCOBReordered
            .PracticeID = gcMisc.PracticeID
            .EnterpriseID = gcMisc.EnterpriseID
            .Message = "Insurance Not Confirmed - Encounter: " & GetEncNbr(msPersonID, msEncounterID)
        End With

        With bcEvents
            .Save()
            .Clear()
        End With

        'Remove the layer
        bcSigEvents.MMLayers.Remove(bcLayer.Index)

' Reached on both the success and the error path, so the event objects are released either way.
ExitHandler:
        bcSigEvents = Nothing
        bcEvent = Nothing
        bcEvents = Nothing
        bcLayer = Nothing
        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, "MITAREXEncounterPayers", "MMEncInsReorderedSigEvent")
        GoTo ExitHandler

    End Sub


    ''' <summary>
    ''' Returns the encounter number for the person/encounter pair. It returns "n/a" when no row
    ''' matches, and the empty initial value when either ID is empty or an error occurs before
    ''' assignment.
    ''' </summary>
    Private Function GetEncNbr(ByVal sPersonID As String, ByVal sEncounterID As String) As String

        Dim sAnswer(,) As String
        Dim bcTrans As New MITAREXTransType

        On Error GoTo ErrHandler

        Dim sEncNbr As String = vbNullString
        Dim iReturn As Integer
        Dim iNumCols As Integer
        Dim lNumRows As Long

        sAnswer = Nothing

        If sPersonID = vbNullString Or sEncounterID = vbNullString Then

            GoTo ExitHandler

        End If

        With bcTrans
            .Init()
            .Trans = "select"
            .Columns = "enc_nbr"
            .Table = "patient_encounter"
            .Where = "where person_id = '" & Replace(sPersonID, "'", "''") & "' and enc_id = '" & Replace(sEncounterID, "'", "''") & "'"
        End With

        iReturn = gcMisc.Process(gcODBC.DBLoadArray(bcTrans, sAnswer, iNumCols, lNumRows, Nothing))

        If lNumRows > 0 Then
            sEncNbr = sAnswer(1, 1)
        Else
            sEncNbr = "n/a"
        End If

ExitHandler:
        bcTrans = Nothing
        sAnswer = Nothing
        Return sEncNbr

ErrHandler:
        gcMisc.MMErrorMsg(Err, "MITAREXEncounterPayers", "GetEncNbr")

        GoTo ExitHandler
    End Function

    ''' <summary>
    ''' Releases the lists, pictures and transaction objects, then handles the significant event and
    ''' auto-flow. Both of those read mbAutoFlow, so they must run before it is reset.
    ''' </summary>
    Private Sub frmEncounterPayer_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Resets every element of moTrans to its default value, keeping the array length.
        System.Array.Clear(moTrans, 0, moTrans.Length)

        mclstRelations.Dispose()
        mclstRelations = Nothing

        mclstPayers.Dispose()
        mclstPayers = Nothing

        mclsEncounterPayers = Nothing

        If Not pFolder Is Nothing Then
            pFolder.Dispose()
            pFolder = Nothing
        End If

        If Not pExpired Is Nothing Then
            pExpired.Dispose()
            pExpired = Nothing
        End If

        If Not pPerson Is Nothing Then
            pPerson.Dispose()
            pPerson = Nothing
        End If

        If Not pDrag Is Nothing Then
            pDrag.Dispose()
            pDrag = Nothing
        End If

        If Not pFactory Is Nothing Then
            pFactory.Dispose()
            pFactory = Nothing
        End If

        mtTrans = Nothing

        mbViewOnly = False

        mclstSigEvents.Dispose()
        mclstSigEvents = Nothing

        If Not pSortAsc Is Nothing Then
            pSortAsc.Dispose()
            pSortAsc = Nothing
        End If

        If Not pSortDesc Is Nothing Then
            pSortDesc.Dispose()
            pSortDesc = Nothing
        End If

        mbPreList = False
        mbFirstEncounter = False

        ' Fires only for an auto-flow opened from check-out, with practice preference 2106 on and
        ' the verified combo not at index 1.
        If mbAutoFlow And mbCalledFromCheckOut And gcODBC.GetPracticePref(2106, False) And (Not (cboInsVerified.SelectedIndex = 1)) Then
            'checks to see if form was loaded from checkout, if pref is set, and that the eligibility is set unverified.. if all true..will fire sig event
            InsNotVerifiedSigEvent()
        End If

        If mbAutoFlow = True Then
            mbAutoFlow = False
            ' Posts the next window only when the load (or later code) set miNextFlow to a
            ' positive window constant. Afterwards it is reset to no window.
            If miNextFlow > 0 Then
                With gcPlaybook
                    .MMPostMessage(QBCalls.mmWRAutoFlowNextFlow, Me, New Object() {(miNextFlow)})
                End With
            End If
            miNextFlow = EPMWindowConstants.lEPMNoWindow
        End If

        DisposeFonts()

    End Sub

    ''' <summary>
    ''' Walks only the form's top-level controls, so controls nested inside containers are not
    ''' visited.
    ''' </summary>
    Private Sub DisposeFonts()

        'MEMT 6072 Dispose the Fonts that were created on form load.
        For Each ctrl As Control In Me.Controls
            If Not ctrl.[GetType]().GetProperty("Font") Is Nothing Then
                ctrl.Font.Dispose()
            End If
        Next

    End Sub

    ''' <summary>
    ''' On any column resize, forces columns 0 to 4 back to width 0, which keeps hidden the ID
    ''' columns read through TextMatrix.
    ''' </summary>
    Private Sub lstPayers_ColumnSize() Handles lstPayers.ColumnSize
        Dim iIndex As Short

        'Hide all of the columns
        For iIndex = 0 To 4
            With mclstPayers
                If .ColumnWidth(iIndex) > 0 Then
                    .ColumnWidth(iIndex) = 0
                End If
                .RecalcHorizontalExtent()
            End With
        Next
    End Sub

    ''' <summary>
    ''' Dropping onto the payer list runs the same path as clicking Add.
    ''' </summary>
    Private Sub lstPayers_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        'Drop the selected item
        cmdAdd_ClickEvent(cmdAdd, New System.EventArgs())
    End Sub

    Private Sub lstPayers_DragStarting(ByVal Button As Short, ByVal Shift As Short) Handles lstPayers.DragStarting

        If myMode = mmModeLab Then Exit Sub

        'Start dragging
        lstPayers.Drag(EPMDragDropDragConstants.lEPMDragDropDrag)
    End Sub

    ''' <summary>
    ''' Ignored in lab mode. A double click in area type 5 removes the payer, the same as clicking
    ''' Remove.
    ''' </summary>
    Private Sub lstPayers_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstPayers.ItemDblClick

        If myMode = mmModeLab Then
            Exit Sub
        End If

        If AreaType = 5 Then
            cmdRemove_ClickEvent(cmdRemove, New System.EventArgs())
        End If

    End Sub

    Private Sub lstRelations_DragStarting(ByVal Button As Short, ByVal Shift As Short) Handles lstRelations.DragStarting

        If myMode = mmModeLab Then Exit Sub

        'Start dragging
        lstRelations.Drag(EPMDragDropDragConstants.lEPMDragDropDrag)

    End Sub

    ''' <summary>
    ''' Enter adds the selected relation, but only for a level-1 row. It is ignored when nothing is
    ''' selected or in lab mode.
    ''' </summary>
    Private Sub lstRelations_KeyPress(ByRef KeyAscii As Short) Handles lstRelations.KeyPress

        If KeyAscii = Keys.Return Then

            If mclstRelations.ListIndex = -1 Then Exit Sub

            If myMode = mmModeLab Then
                Exit Sub
            End If

            If mclstRelations.ItemLevel(mclstRelations.ListIndex, Nothing) = 1 Then
                cmdAdd_ClickEvent(cmdAdd, New System.EventArgs())
            End If

        End If

    End Sub

    ''' <summary>
    ''' A negative hit test is taken as the header area: a right click there opens the header menu
    ''' and then lays the columns out again. A right click on an item builds the context menu
    ''' instead.
    ''' </summary>
    Private Sub lstRelations_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstRelations.MouseUp

        '--------------------------------------------------------------------------------
        'Purpose: If right mouse button is clicked in the header, call PopupHeaderMenu
        '--------------------------------------------------------------------------------

        Dim iCtr As Integer
        Dim iNumCols As Integer

        If lstRelations.HitTest(X, Y) < 0 Then
            If Button = 2 Then

                With mclstRelations

                    If .ColumnStyle(0) = 0 Then .ColumnStyle(0) = EPMEnhancedListColumnStyleConstants.lEPMEnhancedListColumnStyleNoColumnSort

                    .PopupHeaderMenu(X, Y)
                    'When a sort button has been clicked, dirty the column
                    'preferences so they will be saved.
                    mbColumnPreferencesDirty = True
                    .ColumnStyle(0) = EPMEnhancedListColumnStyleConstants.lEPMEnhancedListColumnStyleNormal
                    .ColumnWidth(0) = 2500 / 15

                    'Tabularly expand the enhanced listbox accordingly
                    For iCtr = 1 To .Columns - 1
                        ' Counts the visible columns after the first. If none are visible, the
                        ' next loop divides nothing.
                        If .ColumnWidth(iCtr) > 0 Then iNumCols = iNumCols + 1
                    Next iCtr

                    For iCtr = 1 To .Columns - 1
                        ' Visible columns share the width left after column 0 and a 50 margin. For
                        ' example, a width of 500 with two visible columns gives (500 - 166.67 -
                        ' 50) / 2, about 141.67 each.
                        If .ColumnWidth(iCtr) > 0 Then .ColumnWidth(iCtr) = (.Width - 2500 / 15 - 50) / iNumCols
                    Next iCtr

                End With
            End If
        Else
            If Button = 2 Then
                Call BuildMenu(lstRelations)
            End If
        End If
    End Sub

End Class
