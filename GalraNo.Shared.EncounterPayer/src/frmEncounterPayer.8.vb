' Handles the relations list on the encounter payer form and the database lookups that decide what
' the form allows. Drops, double-clicks and single-clicks on lstRelations either run the add-payer
' flow through cmdAdd_ClickEvent or open the shared gcInsurance object on one tab and then reload
' the relations list with SQL(SqlCallTypes.ngAllRelations). The drop handler will not add a
' primary payer when mbGotCharge (set by CheckForCharges through GetAllCharges) shows charges, an
' approval is pending, or IsEncounterInProgress finds the encounter is not in status "I".
' ProcessFormMode calls GetLocationId and makes the form read-only when the user lacks the
' payer-add permission at that location. The methods share the form fields msEncounterID,
' msPersonID, msLocationId, mtTrans, mcTrans and the masSQLData result buffers.
Imports GalraNo.Epm.Components
Imports GalraNo.[Shared].Insurance.Insurance

Partial Friend Class frmEncounterPayer
    Inherits System.Windows.Forms.Form



    'Variables used for other calling classes

    Private Sub lstPayers_DragDropEvent(ByRef Source As Control, ByRef x As Single, ByRef y As Single) Handles lstPayers.DragDropEvent
        'Insert Relationship starting 
        'Call the Relations dialog -- only if this look is being activated through an encounter
        'Do not allow On any List Box found in the dropped on list: lstEncounters, lstFacility, lstClaims, lstIncoming, lstOutgoing, lstCombined. 
        Select Case Source.Handle
            ' The source control is matched by window handle, so only drags that start in
            ' lstRelations do anything; a drag from any other control falls to Case Else and is
            ' ignored.
            Case lstRelations.Handle
                'If in history mode then disable the controls and don't do anything
                If myMode = mmModeLab Then
                ElseIf gcSecurity.CheckOperation(871) Then 'Add a payer 
                    ' Blocks the add when the form was not opened from encounter changes, the
                    ' encounter has charges, and row 0 (the primary payer) is selected. Inside
                    ' this block nothing is ever added: a pending approval shows one message, and
                    ' otherwise a message appears only when the encounter is not in progress and
                    ' not called from a case. An in-progress encounter or a case call ends
                    ' silently.
                    If Not CalledFromEncounterChanges AndAlso (mbGotCharge AndAlso mclstPayers.ListIndex = 0) Then 'Add Not allowed for primary if has chgs        
                        ' The pending-approval message takes priority over the in-progress check,
                        ' so IsEncounterInProgress is not queried when an approval is pending.
                        If ApprovalPending("A"c) Then
                            Dim rtn As Integer = gcMisc.ShowMessageBox("This encounter is pending an approval.  The primary insurance cannot be changed.", MsgBoxStyle.Exclamation, "")
                        ElseIf ((Not IsEncounterInProgress()) And (Not mbCalledFromCase)) Then
                            ' Reached only when both conditions hold; because And does not
                            ' short-circuit, IsEncounterInProgress runs its query even when
                            ' mbCalledFromCase is True.
                            Dim rtn As Integer = gcMisc.ShowMessageBox("The primary insurance cannot be changed, must use the Encounter Changes feature", MsgBoxStyle.Exclamation, "")
                        End If
                    Else
                        'Processing the add button on the lstPayers           
                        cmdAdd_ClickEvent(cmdAdd, New System.EventArgs())
                    End If
                Else
                    'Coming from the lstRelations list it has permissions, but needs to add as a new payer
                    If mclstPayers.ListIndex = 0 AndAlso ApprovalPending("A"c) Then
                        ' Without the numbered add permission, the drop still reaches
                        ' cmdAdd_ClickEvent. The only check here is a pending approval on the
                        ' primary row; the mbGotCharge test above is not applied on this path.
                        Dim rtn As Integer = gcMisc.ShowMessageBox("This encounter is pending an approval.  The primary insurance cannot be changed.", MsgBoxStyle.Exclamation, "")
                        Exit Sub
                    End If
                    ' Runs when a row other than the primary is selected, or when no approval is
                    ' pending for the primary.
                    cmdAdd_ClickEvent(cmdAdd, New System.EventArgs())
                End If
            Case Else
                'Ignore the source/dest
        End Select
    End Sub

    ''' <summary>
    ''' Only sets the dirty flag; the new column order is not saved here, and the flag is read
    ''' elsewhere in the form.
    ''' </summary>
    Private Sub lstRelations_ColumnsReordered() Handles lstRelations.ColumnsReordered
        mbColumnPreferencesDirty = True
    End Sub


    ''' <summary>
    ''' Returns the trimmed def_release_of_info for one payer_mstr row. It returns Nothing when the
    ''' payer ID is blank or only spaces, when the query does not return exactly one row, when the
    ''' stored value is empty, or after an error has been reported.
    ''' </summary>
    Private Function GetPayerReleaseOfInfo(ByVal sPayerID As String) As String
        'Get the default release of info for the given payer
        On Error GoTo GetPayerReleaseOfInfoErr

        Dim iNumCols As Short
        Dim lNumRows As Integer

        Dim sSQLData(,) As String = Nothing

        Const cRow1 As Short = 1
        Dim sDefReleaseOfInfo As String = Nothing

        'load the def_release_of_info from payer master
        If Trim(sPayerID) <> vbNullString Then
            ' A fresh local transaction object is built for each call, so the form-level mcTrans
            ' and mtTrans are not disturbed.
            Dim mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
            With mcTrans
                .Init()
                .Trans = "select"
                .Columns = "def_release_of_info"
                .Table = "payer_mstr "
                ' Single quotes are doubled so the ID stays inside the SQL literal; for example
                ' AB'C is sent as 'AB''C'.
                .Where = "where payer_id = '" & Replace(sPayerID, "'", "''") & "'"
            End With

            ' The result depends on lNumRows rather than iStatus, so a failed load that leaves the
            ' row count at zero gives Nothing.
            Dim iStatus As Short = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, sSQLData, iNumCols, lNumRows))

            ' Requires exactly one row, so two matching payer rows also yield Nothing. The array
            ' is read 1-based, with (1, 1) being the first row and first column.
            If lNumRows = cRow1 Then
                If sSQLData(1, 1) <> vbNullString Then
                    sDefReleaseOfInfo = Trim(sSQLData(1, 1))
                End If
            End If
        End If

' Both the normal path and the error handler end here, so the array is always erased before
' returning.
GetPayerReleaseOfInfoExit:
        Erase sSQLData
        Return sDefReleaseOfInfo


GetPayerReleaseOfInfoErr:
        ' After reporting the error, control jumps back to the exit label, so the caller gets a
        ' value (normally Nothing) instead of an exception.
        gcMisc.MMErrorMsg(Err, "NGEncounterPayerForm", "GetPayerReleaseOfInfo")
        GoTo GetPayerReleaseOfInfoExit
    End Function

    ''' <summary>
    ''' Returns True only when a patient_encounter row matches both msEncounterID and msPersonID. An
    ''' empty ID, no matching row, or an error gives False, because the function result keeps its
    ''' default value.
    ''' </summary>
    Private Function VerifyEncounterPerson() As Boolean


        'Make sure the encounter has not been processed
        Dim sSQLData(0, 0) As String
        Dim iNumCols As Short
        Dim lNumRows As Integer

        ' Error Handlers -- This must be the first field in the Routine
        On Error GoTo VerifyEncounterPersonErr

        ' Len of an unset (Nothing) string is 0, so IDs that were never assigned also return False
        ' without running a query.
        If Len(msEncounterID) = 0 Or Len(msPersonID) = 0 Then Return False ' no data send back to calling module

        Dim mcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With mcTrans
            .Init()
            .Trans = "select"
            .Columns = " person_id "
            .Table = "patient_encounter "
            .Where = "where enc_id = '" & Replace(msEncounterID, "'", "''") & "' and person_id = '" & Replace(msPersonID, "'", "''") & "' "
        End With

        ' The row count alone decides the result; any row with the pair counts as a match.
        Dim iStatus As Short = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, sSQLData, iNumCols, lNumRows))

        If lNumRows = 0 Then
            Return False
        End If
        ' Assigning to the function name, rather than using Return, lets the exit label below
        ' return the value after cleanup.
        VerifyEncounterPerson = True

' The error handler also ends here, so the array and transaction are released on both paths.
VerifyEncounterPersonExit:
        Erase sSQLData
        mcTrans = Nothing

        Return VerifyEncounterPerson 'return value

VerifyEncounterPersonErr:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "VerifyEncounterPerson")
        GoTo VerifyEncounterPersonExit
    End Function


    ''' <summary>
    ''' Only the text area reacts; double-clicks on a column header or a button area fall into empty
    ''' cases.
    ''' </summary>
    Private Sub lstRelations_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstRelations.ItemDblClick
        Select Case AreaType
            Case GalraNo.Epm.Components.ListBox.ListBoxAreaType.constColumn
            Case GalraNo.Epm.Components.ListBox.ListBoxAreaType.constButton
            Case GalraNo.Epm.Components.ListBox.ListBoxAreaType.constText
                ' Needs a selected row. A double-click does nothing when the form is in mmModeLab
                ' mode, and only rows at ItemLevel 1 (parent rows) start an add; child rows are
                ' ignored.
                If mclstRelations.ListIndex <> -1 Then
                    'If in history mode then disable the controls and don't do anything
                    If myMode = mmModeLab Then
                    ElseIf mclstRelations.ItemLevel(mclstRelations.ListIndex) = 1 Then 'Add a payer i.e double click on the parent row        
                        cmdAdd_ClickEvent(cmdAdd, New System.EventArgs())
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Loads location_id for the current encounter within gcMisc.PracticeID into msLocationId and
    ''' returns True. It returns False, leaving msLocationId untouched, when the encounter ID is
    ''' empty, Process returns 0 or less, no row comes back, or an error occurs.
    ''' </summary>
    Private Function GetLocationId() As Boolean
        Dim SQLStatement As String = String.Empty
        Dim sSQLData(,) As String = Nothing
        Dim iNumCols As Short
        Dim lNumRows As Integer

        ' Error Handlers -- This must be the first field in the Routine
        On Error GoTo GetLocationIdErr

        GetLocationId = False

        If msEncounterID <> vbNullString Then
            ' Both the encounter ID and the practice ID have their quotes doubled before being
            ' placed into the literal SQL.
            SQLStatement = "Select location_id from patient_encounter where enc_id='" & Replace(msEncounterID, "'", "''") & "' and practice_id='" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            With mtTrans
                .Init()
                ' GenSQL = 2 makes the load use the raw Sql text instead of the
                ' Trans/Table/Columns parts that the other lookups fill in.
                .GenSQL = 2
                .Sql = SQLStatement
            End With
            ' Only a positive result from Process counts as success; zero or a negative value
            ' skips reading the array.
            If gcMisc.Process(gcODBC.DBLoadArray(mtTrans, sSQLData, iNumCols, lNumRows)) > 0 Then
                If lNumRows > 0 Then
                    msLocationId = sSQLData(1, 1)
                    GetLocationId = True
                End If
            End If
        End If


GetLocationIdExit:
        ' Exit Function stops normal flow from running into the error handler below.
        Exit Function
GetLocationIdErr:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetLocationId")
        GoTo GetLocationIdExit
    End Function


    ''' <summary>
    ''' Makes the form read-only when the encounter's location is known and the user lacks
    ''' OP_ENCOUNTER_PAYER_ADD for that location. In mmModeLab mode, or when gcSecurity is Nothing,
    ''' no check is made.
    ''' </summary>
    Private Sub ProcessFormMode()
        'make form readonly if not Authorized

        'If screen is in ReadOnly mode leave it so and don't check for security
        If myMode <> mmModeLab AndAlso gcSecurity IsNot Nothing Then

            ' The Boolean result is ignored; whether msLocationId is empty decides the next step,
            ' so a failed lookup leaves the form editable.
            GetLocationId()
            If (msLocationId <> vbNullString AndAlso (Not gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.OP_ENCOUNTER_PAYER_ADD, msLocationId))) Then
                gcMisc.SetReadOnlyForm(Me)
            End If

        End If
        ' The location ID is cleared after every call, so a value from one check never carries
        ' into the next.
        msLocationId = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only when the user holds at least one of the four charge permissions, the
    ''' patient has no CurrentEncounter yet, encounters load, the encounter for sEncounterID becomes
    ''' current, its charges load with a count above zero, and its transactions load. Any failed
    ''' step returns False.
    ''' </summary>
    Public Function GetAllCharges(ByRef objPatient As GalraNo.Epm.Components.BusinessModel.MITAREXPatient, ByRef sEncounterID As String) As Boolean

        Dim bGotCharge As Boolean = False
        Dim lPosition As Integer

        'make a password check first, if they are not authorized then skip this setting
        If gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.OP_CHGTRAN_ADD) Or gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.OP_CHGTRAN_POST) Or gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.OP_CHGTRAN_UPD) Or gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.OP_CHGTRAN_DEL) Then


            With objPatient
                Dim oEncounter As BusinessModel.MITAREXEncounter = Nothing
                ' If the patient already has a CurrentEncounter, oEncounter stays Nothing and the
                ' method returns False without loading anything.
                If .CurrentEncounter Is Nothing Then
                    If .Encounters.Load(gcMisc.PracticeID, objPatient, String.Empty, False, String.Empty) Then
                        .Encounters.Current = .Encounters.Item(sEncounterID)
                        oEncounter = objPatient.Encounters.Current
                    End If
                End If
                If Not oEncounter Is Nothing Then
                    With oEncounter
                        If .Charges.Load(oEncounter, Nothing, "", False, "", True) Then
                            If .Charges.Count > 0 Then
                                ' CurrentCharge is set only after transactions load; without it,
                                ' the test below fails and bGotCharge stays False even when
                                ' charges exist.
                                If .Transactions.Load(oEncounter, False) Then
                                    .CurrentCharge = .Charges.Current
                                End If
                            End If
                        End If
                    End With
                End If
                ' CurrentCharge is assigned only after Count > 0 was seen, so this branch normally
                ' sets True; for example, 3 loaded charges give lPosition = 3 and bGotCharge =
                ' True.
                If Not oEncounter Is Nothing AndAlso Not oEncounter.CurrentCharge Is Nothing Then
                    lPosition = oEncounter.Charges.Count
                    If lPosition > 0 Then
                        bGotCharge = True
                    Else
                        bGotCharge = False
                    End If
                End If

                ' The encounter and its charges are destroyed before returning, whether or not
                ' charges were found.
                If Not oEncounter Is Nothing Then
                    oEncounter.Charges.Destroy()
                    oEncounter.Destroy()
                    oEncounter = Nothing
                End If
            End With

        End If

        Return bGotCharge

    End Function

    ''' <summary>
    ''' Builds a temporary patient from the encounter, stores the GetAllCharges result in
    ''' mbGotCharge (which the drop handler uses to guard the primary payer), then destroys the
    ''' patient and its encounters.
    ''' </summary>
    Private Sub CheckForCharges()

        Dim objPatient As New GalraNo.Epm.Components.BusinessModel.MITAREXPatient
        objPatient.LoadGeographicInfo(msEncounterID)
        With objPatient
            ' LoadGeographicInfo must run first, because GetAllCharges loads encounters through
            ' this patient object.
            mbGotCharge = GetAllCharges(objPatient, msEncounterID)
            .Encounters.Destroy()
            .Destroy()
        End With
        objPatient = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only when the trimmed enc_status of the encounter in the current practice is
    ''' exactly "I". Any other status gives False.
    ''' </summary>
    Private Function IsEncounterInProgress() As Boolean


        Dim iStatus As Short
        Dim sSQLData As String

        'load the table level information
        With mcTrans
            .Init()
            .Trans = "Select"
            .Table = "patient_encounter"

            .Columns = "enc_status"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & Replace(msEncounterID, "'", "''") & "'"
        End With

        iStatus = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))

        ' When no row comes back, control falls to End Function and the default False is returned.
        If mlNumRows > 0 Then
            sSQLData = Trim(masSQLData(1, 1))
            If sSQLData <> "I" Then
                Return False
            Else
                Return True
            End If
        End If


    End Function


    ''' <summary>
    ''' Fills the three ByRef arrays through MMGetInValidAuthCodes for the encounter and the payer
    ''' in row 0 of mclstPayers. Row 0 supplies columns 0, 1 and 2 as the payer, insured person and
    ''' person-payer IDs.
    ''' </summary>
    Private Sub GetInValidAuthCodes(ByRef asEncModeCodes(,) As String, ByRef asUnitModeCodes(,) As String, ByRef asMaxAmtModeCodes(,) As String, Optional ByVal bAlertMsg As Boolean = False)
        Dim moAuths As New GalraNo.Epm.Components.Insurance.AuthMaint.MITAREXAuthorizations(gcMisc, gcODBC, gcPlaybook, gcEventsSettings)
        ' InitPass is called on the new authorizations object before any of its properties are
        ' set.
        InitPass(moAuths)
        With moAuths
            .ReferralFlag = False
            .EncounterID = msEncounterID
            .ReturnAllAuthCodes = True
            .PersonID = msPersonID
            ' An empty person ID or person-payer ID is taken from gcInsurance instead.
            If .PersonID = vbNullString Then .PersonID = gcInsurance.PersonID
            .PayerID = mclstPayers.TextMatrix(0, 0)
            .InsuredPersonID = mclstPayers.TextMatrix(0, 1)
            .PersonPayerID = mclstPayers.TextMatrix(0, 2)
            If .PersonPayerID = vbNullString Then .PersonPayerID = gcInsurance.PersonPayerID

            .MMGetInValidAuthCodes(asEncModeCodes, asUnitModeCodes, asMaxAmtModeCodes, bAlertMsg)
        End With

    End Sub

    ''' <summary>
    ''' Acts only on a left click (Button = 1) in the text area. The clicked column picks which
    ''' gcInsurance tab opens for the row's payer; clicks in the column and button areas do nothing.
    ''' </summary>
    Private Sub lstRelations_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstRelations.ItemClick

        Select Case AreaType
            Case GalraNo.Epm.Components.ListBox.ListBoxAreaType.constColumn
            Case GalraNo.Epm.Components.ListBox.ListBoxAreaType.constButton
            Case GalraNo.Epm.Components.ListBox.ListBoxAreaType.constText
                If Button = 1 Then
                    ' Each row's item data is a vbLf-separated string; field 3 holds the payer ID,
                    ' field 4 the person ID and field 7 the person-payer ID. Rows with an empty
                    ' field 3 are ignored.
                    Dim sRow As String = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 3) 'mclstRelations has to chk the levels 
                    If sRow = vbNullString Then Exit Sub

                    Select Case ColNum
                        ' Unlike every other column, this branch reloads the relations only when
                        ' the dialog was not cancelled; the other branches reload before checking
                        ' the status.
                        Case SubscriberName
                            'load the insurance object
                            Dim objInsurance As GalraNo.[Shared].Insurance.ZENREROInsurance = gcInsurance
                            ' Clear is called on the shared insurance object before any field is
                            ' set for this row.
                            objInsurance.Clear()
                            objInsurance.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 4)
                            objInsurance.PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 3)
                            objInsurance.PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 7)
                            objInsurance.Mode = GalraNo.[Shared].Insurance.ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
                            objInsurance.EncounterInd = True
                            objInsurance.EncounterID = msEncounterID
                            ' The encounter copay amount and exemption come from the
                            ' per-PersonPayerID cache, not from a new query.
                            objInsurance.EncounterCopayAmt = MMGetCachedEncounterCopay(objInsurance.PersonPayerID)
                            objInsurance.EncounterCopayExempt = MMGetCachedEncounterCopayExempt(objInsurance.PersonPayerID)
                            objInsurance.CalledFromEncounterPayer = True
                            objInsurance.OpenTab = ngInsuredRelationsTab
                            ' Go opens insurance maintenance in modify mode on the relations tab.
                            ' CalledFromEncounterPayer is True only while it runs and is reset
                            ' right after.
                            objInsurance.Go()
                            objInsurance.CalledFromEncounterPayer = False

                            ' A cancel resets the cursor to the default and leaves; any other
                            ' status reloads all relations.
                            If objInsurance.Status <> INSSTAT_CANCEL Then
                                'Refresh Relationship List
                                SQL(SqlCallTypes.ngAllRelations)

                            Else 'cancel
                                Windows.Forms.Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                            objInsurance = Nothing

                        ' Same setup as the subscriber branch but opens the priority tab. Here the
                        ' relations reload even when the dialog was cancelled.
                        Case InsurancePriority
                            'load the insurance object
                            Dim objInsurance As GalraNo.[Shared].Insurance.ZENREROInsurance = gcInsurance
                            objInsurance.Clear()
                            objInsurance.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 4)
                            objInsurance.PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 3)
                            objInsurance.PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 7)
                            objInsurance.Mode = GalraNo.[Shared].Insurance.ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
                            objInsurance.EncounterInd = True
                            objInsurance.EncounterID = msEncounterID
                            objInsurance.EncounterCopayAmt = MMGetCachedEncounterCopay(objInsurance.PersonPayerID)
                            objInsurance.EncounterCopayExempt = MMGetCachedEncounterCopayExempt(objInsurance.PersonPayerID)
                            objInsurance.CalledFromEncounterPayer = True
                            objInsurance.OpenTab = ngInsurancePriority
                            objInsurance.Go()
                            'Refresh Relationship List
                            SQL(SqlCallTypes.ngAllRelations)
                            objInsurance.CalledFromEncounterPayer = False

                            If objInsurance.Status <> INSSTAT_CANCEL Then

                            Else 'cancel
                                Windows.Forms.Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                            objInsurance = Nothing

                        ' Opens the effective dates tab; the relations reload before the cancel
                        ' check.
                        Case EffectiveDate
                            'load the insurance object
                            Dim objInsurance As GalraNo.[Shared].Insurance.ZENREROInsurance = gcInsurance
                            objInsurance.Clear()
                            objInsurance.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 4)
                            objInsurance.PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 3)
                            objInsurance.PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 7)
                            objInsurance.Mode = GalraNo.[Shared].Insurance.ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
                            objInsurance.EncounterInd = True
                            objInsurance.EncounterID = msEncounterID
                            objInsurance.EncounterCopayAmt = MMGetCachedEncounterCopay(objInsurance.PersonPayerID)
                            objInsurance.EncounterCopayExempt = MMGetCachedEncounterCopayExempt(objInsurance.PersonPayerID)
                            objInsurance.CalledFromEncounterPayer = True
                            objInsurance.OpenTab = (ngEffDates)
                            objInsurance.Go()
                            'Refresh Relationship List
                            SQL(SqlCallTypes.ngAllRelations)
                            objInsurance.CalledFromEncounterPayer = False

                            If objInsurance.Status <> INSSTAT_CANCEL Then

                            Else 'cancel
                                Windows.Forms.Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                            objInsurance = Nothing

                        ' Opens the classification tab and sets EncounterID twice before Go; the
                        ' reload and cancel handling match the branches above.
                        Case Classification
                            'load the insurance object
                            Dim objInsurance As GalraNo.[Shared].Insurance.ZENREROInsurance = gcInsurance
                            objInsurance.Clear()
                            objInsurance.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 4)
                            objInsurance.PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 3)
                            objInsurance.PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 7)
                            objInsurance.Mode = GalraNo.[Shared].Insurance.ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
                            objInsurance.EncounterInd = True
                            objInsurance.EncounterID = msEncounterID
                            objInsurance.EncounterCopayAmt = MMGetCachedEncounterCopay(objInsurance.PersonPayerID)
                            objInsurance.EncounterCopayExempt = MMGetCachedEncounterCopayExempt(objInsurance.PersonPayerID)
                            objInsurance.CalledFromEncounterPayer = True
                            objInsurance.OpenTab = ngClassificationTab
                            objInsurance.EncounterID = msEncounterID
                            objInsurance.Go()
                            'Refresh Relationship List
                            SQL(SqlCallTypes.ngAllRelations)
                            objInsurance.CalledFromEncounterPayer = False

                            If objInsurance.Status <> INSSTAT_CANCEL Then

                            Else 'cancel
                                Windows.Forms.Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                            objInsurance = Nothing
                            Exit Sub

                        ' Opens the PayNet EDI payer tab with the same setup, reload and cancel
                        ' handling.
                        Case PayNetEDIPayer
                            'load the insurance object
                            Dim objInsurance As GalraNo.[Shared].Insurance.ZENREROInsurance = gcInsurance
                            objInsurance.Clear()
                            objInsurance.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 4)
                            objInsurance.PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 3)
                            objInsurance.PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 7)
                            objInsurance.Mode = GalraNo.[Shared].Insurance.ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
                            objInsurance.EncounterInd = True
                            objInsurance.EncounterID = msEncounterID
                            objInsurance.EncounterCopayAmt = MMGetCachedEncounterCopay(objInsurance.PersonPayerID)
                            objInsurance.EncounterCopayExempt = MMGetCachedEncounterCopayExempt(objInsurance.PersonPayerID)
                            objInsurance.CalledFromEncounterPayer = True
                            objInsurance.OpenTab = ngPayNetEDIPayerTab
                            objInsurance.Go()
                            'Refresh Relationship List
                            SQL(SqlCallTypes.ngAllRelations)
                            objInsurance.CalledFromEncounterPayer = False

                            If objInsurance.Status <> INSSTAT_CANCEL Then

                            Else 'cancel
                                Windows.Forms.Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                            objInsurance = Nothing
                            Exit Sub


                        ' Opens the provider number tab with the same setup, reload and cancel
                        ' handling.
                        Case ProviderNumber
                            'load the insurance object
                            Dim objInsurance As GalraNo.[Shared].Insurance.ZENREROInsurance = gcInsurance
                            objInsurance.Clear()
                            objInsurance.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 4)
                            objInsurance.PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 3)
                            objInsurance.PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 7)
                            objInsurance.Mode = GalraNo.[Shared].Insurance.ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
                            objInsurance.EncounterInd = True
                            objInsurance.EncounterID = msEncounterID
                            objInsurance.EncounterCopayAmt = MMGetCachedEncounterCopay(objInsurance.PersonPayerID)
                            objInsurance.EncounterCopayExempt = MMGetCachedEncounterCopayExempt(objInsurance.PersonPayerID)
                            objInsurance.CalledFromEncounterPayer = True
                            objInsurance.OpenTab = ngProviderNumberTab
                            objInsurance.Go()
                            'Refresh Relationship List
                            SQL(SqlCallTypes.ngAllRelations)
                            objInsurance.CalledFromEncounterPayer = False

                            If objInsurance.Status <> INSSTAT_CANCEL Then

                            Else 'cancel
                                Windows.Forms.Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                            objInsurance = Nothing
                            Exit Sub

                        ' Opens the ID tab with the same setup, reload and cancel handling.
                        Case IDDate
                            'load the insurance object
                            Dim objInsurance As GalraNo.[Shared].Insurance.ZENREROInsurance = gcInsurance
                            objInsurance.Clear()
                            objInsurance.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 4)
                            objInsurance.PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 3)
                            objInsurance.PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 7)
                            objInsurance.Mode = GalraNo.[Shared].Insurance.ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
                            objInsurance.EncounterInd = True
                            objInsurance.EncounterID = msEncounterID
                            objInsurance.EncounterCopayAmt = MMGetCachedEncounterCopay(objInsurance.PersonPayerID)
                            objInsurance.EncounterCopayExempt = MMGetCachedEncounterCopayExempt(objInsurance.PersonPayerID)
                            objInsurance.CalledFromEncounterPayer = True
                            objInsurance.OpenTab = ngID_Tab
                            objInsurance.Go()
                            'Refresh Relationship List
                            SQL(SqlCallTypes.ngAllRelations)
                            objInsurance.CalledFromEncounterPayer = False

                            If objInsurance.Status <> INSSTAT_CANCEL Then

                            Else 'cancel
                                Windows.Forms.Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                            objInsurance = Nothing
                            Exit Sub


                        ' A click in the BillTo column does nothing, while any column not listed
                        ' falls to Case Else.
                        Case BillTo
                        ' Any other column opens the other-demographics tab, then reloads the
                        ' relations before checking for a cancel.
                        Case Else
                            'load the insurance object
                            Dim objInsurance As GalraNo.[Shared].Insurance.ZENREROInsurance = gcInsurance
                            objInsurance.Clear()
                            objInsurance.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 4)
                            objInsurance.PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 3)
                            objInsurance.PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(Index), vbLf, 7)
                            objInsurance.Mode = GalraNo.[Shared].Insurance.ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
                            objInsurance.EncounterInd = True
                            objInsurance.EncounterID = msEncounterID
                            objInsurance.EncounterCopayAmt = MMGetCachedEncounterCopay(objInsurance.PersonPayerID)
                            objInsurance.EncounterCopayExempt = MMGetCachedEncounterCopayExempt(objInsurance.PersonPayerID)
                            objInsurance.CalledFromEncounterPayer = True
                            objInsurance.OpenTab = ngInsuredOtherDemosTab
                            objInsurance.Go()
                            'Refresh Relationship List
                            SQL(SqlCallTypes.ngAllRelations)
                            objInsurance.CalledFromEncounterPayer = False

                            ' Only a cancel resets the cursor explicitly before leaving; a
                            ' completed edit just drops the local reference.
                            If objInsurance.Status <> INSSTAT_CANCEL Then

                            Else 'cancel
                                Windows.Forms.Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                            objInsurance = Nothing
                    End Select
                End If
        End Select
    End Sub

End Class
