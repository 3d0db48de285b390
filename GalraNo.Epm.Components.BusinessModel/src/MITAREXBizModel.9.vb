' Provides the business-model entry points for place-of-service checks, simple-charge exception
' lookup, anesthesia and behavioral charge calculation, transaction reversal and adjustment, and
' handling of charges waiting in the pending_charge holding tank. Several public methods call
' VerifyObjects first and then hand off to a Biz... or ...Change routine of the class, supplying
' class fields such as msAnesModLibID and msAnesMod1 to msAnesMod4. The holding-tank methods query
' pending_charge through MITAREXTransType and DBLoadArray, then rebuild and save each charge or
' archive it with a status code of "A", "F" or "R". The private loaders share class state in a set
' order: GetChargeInfo or GetChargeFromHoldingTank sets msPersonID, SetPatientAndEncounter uses it
' to fill mcPatient and mcEncounter, and LoadChargeObject and DetermineAccessLevel then read those
' fields. Where an On Error handler exists, errors are reported through gcMisc.MMErrorMsg and
' appended to gsErrorMessage instead of propagating.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Playbook

Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums

Partial Public Class MITAREXBizModel
#Region " Implementation Class "

#End Region
    ''' <summary>
    ''' Returns False without calling BizGetPOSFacilityInd when VerifyObjects fails; otherwise
    ''' returns that call's result, and sPlaceOfService is filled ByRef by the same call. An error
    ''' inside the call leaves the return value False.
    ''' </summary>
    Public Function GetPlaceOfServiceFacilityInd(ByVal sSimPlaceOfService As String, ByVal sEncLocationID As String, ByVal sEncFacilityLocID As String, ByRef sPlaceOfService As String) As Boolean
        On Error GoTo ErrorHandler

        If VerifyObjects() Then
            GetPlaceOfServiceFacilityInd = BizGetPOSFacilityInd(sSimPlaceOfService, sEncLocationID, sEncFacilityLocID, sPlaceOfService)
        End If

CleanUp:
        Exit Function

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetPlaceOfServiceFacilityInd")
        ' Appends to gsErrorMessage rather than replacing it, so messages from several failed
        ' calls accumulate in one string.
        gsErrorMessage += vbCrLf & Err.Description & ":  " & TypeName(Me) & ".GetPlaceOfServiceFacilityInd"
        GoTo CleanUp

    End Function
    ''' <summary>
    ''' Compares attribute1 of the place_serv code-table rows for the old and new location POS
    ''' codes. If they differ and the user answers Yes, it returns BizPOSAttIs1 when the new
    ''' attribute is "Y" and BizPOSAttistNot1 otherwise. In every other case it returns 0, the
    ''' default of iRetVal: the lock preference is on, the new code is blank, the values match, the
    ''' user answers No, or an error occurs.
    ''' </summary>
    Public Function ProcedureLocationChanged(ByVal sOldLocPosCode As String, ByVal sNewLocPosCode As String) As Integer

        On Error GoTo ErrorHandler

        Dim sMsg As String
        Dim iRetVal As Integer

        Dim asSQLData(,) As String
        Dim lCnt As Long
        Dim lLoopCnt As Long
        Dim iRows As Integer

        Dim siCommand As MITAREXTransType

        Dim iScope As Integer

        Dim sOldPOSValue As String
        Dim sNewPOSValue As String

        Dim sType As String

        Dim eResult As MsgBoxResult

        sMsg = String.Empty
        sType = String.Empty
        sOldPOSValue = String.Empty
        sNewPOSValue = String.Empty

        asSQLData = Nothing
        If Not VerifyObjects() Then GoTo CleanUp
        If gcODBC.GetPracticePref(PreferenceKeyID.pka_lock_pos_for_simple_charges) Then
            ' If practice preferences override is on, do not allow the user to change the POS if it is not blank.
            ' Note pka_lock_pos_for_simple_charges = 1967
            GoTo CleanUp
        End If

        ' A blank new code ends the method early with 0, so the user is never prompted when the
        ' new location has no POS.
        If Len(sNewLocPosCode) = 0 Then GoTo CleanUp

        ' Simple Charges does two separate single-attribute lookups; the procedure-grid path below
        ' fetches both codes in one query.
        If geSource = SourceApplication.inSimpleCharge Then
            ' *** Simple Charges *** 
            sType = "charge"
            ' Get Code Table POS Attributes for Location selected and current Location
            sOldPOSValue = gcODBC.DBGetCodeTableAttribute1("place_serv", sOldLocPosCode)
            sNewPOSValue = gcODBC.DBGetCodeTableAttribute1("place_serv", sNewLocPosCode)
        Else
            ' *** Procedures grid on Encounter Screen ***
            sType = "procedure"
            siCommand = New MITAREXTransType
            With siCommand
                .Init()
                .Trans = "SELECT"
                .Table = "code_tables "
                .Columns = "code, attribute1 "
                ' Single quotes in each code are doubled so that the value stays inside its SQL
                ' string literal.
                .Where = "WHERE code in ('" & Replace(sOldLocPosCode, "'", "''") & "','" & Replace(sNewLocPosCode, "'", "''") & "') AND code_type = 'place_serv'"
            End With
            ' asSQLData is indexed (column, row) from 1: column 1 holds code, column 2 holds
            ' attribute1, and rows run from 1 to lCnt.
            iScope = gcMisc.Process(gcODBC.DBLoadArray(siCommand, asSQLData, iRows, lCnt))

            For lLoopCnt = 1 To lCnt
                ' Any row whose code is not the old code is taken as the new one. For example, old
                ' "11" and new "22" return two rows; the "11" row fills sOldPOSValue and the "22"
                ' row fills sNewPOSValue.
                If (sOldLocPosCode = asSQLData(1, lLoopCnt)) Then
                    sOldPOSValue = asSQLData(2, lLoopCnt)
                Else
                    sNewPOSValue = asSQLData(2, lLoopCnt)
                End If
            Next
        End If

        ' Empty strings count as values, so if a code-table row is missing on one side and the
        ' other side has an attribute, the prompt still appears.
        If sOldPOSValue <> sNewPOSValue Then
            ' Ask the user if they want to change the charge pricing
            sMsg = "The Location on this " & sType & " has been changed and the new Location's POS doesn't match the old POS.  Do you want to change the place of service and associated price on this " & sType & " to the new Location's POS?"
            ' vbDefaultButton2 makes No the default button, so pressing Enter keeps the POS
            ' unchanged and returns 0.
            eResult = gcMisc.ShowMessageBox(sMsg, vbYesNo + vbQuestion + vbDefaultButton2, "")
            If (eResult = vbYes) Then
                ' Only the exact text "Y" maps to BizPOSAttIs1; "y", "N" or an empty attribute all
                ' map to BizPOSAttistNot1.
                If sNewPOSValue = "Y" Then
                    iRetVal = PlaceOfServiceFlag.BizPOSAttIs1
                Else
                    iRetVal = PlaceOfServiceFlag.BizPOSAttistNot1
                End If
            End If
        End If

CleanUp:
        siCommand = Nothing
        Return iRetVal
        
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ProcedureLocationChanged")
        gsErrorMessage += vbCrLf & Err.Description & ":  " & TypeName(Me) & ".ProcedureLocationChanged"
        GoTo CleanUp

    End Function
    ''' <summary>
    ''' Decides which simple-charge exceptions to check for mcException. A payer ID that is already
    ''' set is used directly. Failing that, Simple Charges falls back to patient-pay exceptions, and
    ''' any other source resolves the primary payer of msEncID. Returns False when VerifyObjects
    ''' fails, or when the source is not Simple Charges and msEncID is empty, because no branch
    ''' runs.
    ''' </summary>
    Public Function GetSimExc() As Boolean

        If VerifyObjects() Then

            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimExc -- Top of Procedure ")

            ' Only a PayerID exactly 36 characters long counts as set; an empty, shorter or longer
            ' value falls through to the other branches.
            If Len(mcException.PayerID) = 36 Then
                ' Payer ID has been set, so check the appropriate Simple Charge Exceptions for that payer
                GetSimExc = GetSimExcept(mcException)

            ElseIf geSource = SourceApplication.inSimpleCharge Then
                ' payer not set, so check the patient pay simple charge exceptions
                GetSimExc = GetPatientPaySimExcept(mcException)

            ElseIf msEncID <> vbNullString Then
                ' get primary payer and check that payer's simple charge exceptions
                Dim sPayerCode As String = GetPrimaryPayer(msEncID)
                ' When the encounter has no primary payer, patient-pay exceptions are checked, as
                ' in the Simple Charges branch.
                If sPayerCode = vbNullString Then
                    ' no payer in payer table, check the patient pay simple charge exceptions
                    GetSimExc = GetPatientPaySimExcept(mcException)
                Else
                    ' Storing the found payer in mcException.PayerID means later calls to
                    ' GetSimExc take the first branch and skip the payer lookup.
                    mcException.PayerID = sPayerCode
                    GetSimExc = GetSimExcept(mcException)
                End If
            End If
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimExc -- Bottom of Procedure ")
        End If
    End Function

    ''' <summary>
    ''' Goes straight to patient-pay exceptions, with no VerifyObjects check and no payer
    ''' resolution.
    ''' </summary>
    Public Function GetPatientPaySimExc() As Boolean
        GetPatientPaySimExc = GetPatientPaySimExcept(mcException)
    End Function



    ' TFS - 55277
    ' added optional params and added default values for ref params
    ' for backwards compatibility. Otherwise it would break other UI's calling this function.
    Public Sub ProcessAnesthesiaCharge(ByRef iChargeBaseUnit As Object, ByRef vUnitPrice As Object, ByRef sPrimPayer As String, ByRef sBeginDateOfService As String, ByRef sInputStartTime As String, ByRef sInputStopTime As String, ByRef iValidMinutes As Short, ByRef vNewChargeAmount As Object, Optional ByRef iAnesthesia_Units As Object = Nothing, Optional ByRef iModUnits As Object = Nothing, Optional ByRef iTimeBasedUnits As Object = Nothing, Optional ByRef ServiceItem As String = Nothing, Optional ByRef currentCharge As MITAREXCharge = Nothing, Optional ByRef currentEncounter As MITAREXEncounter = Nothing, Optional ByRef RenderingId As String = Nothing, Optional ByRef FlatRateInd As Char = "N"c)
        ' Passes the caller's arguments through and adds the class's current anesthesia modifier
        ' library and four modifiers, so msAnesModLibID and msAnesMod1 to msAnesMod4 must be set
        ' before this is called. The ByRef parameters receive any values the called routine
        ' writes.
        ProcessAnesthesiaChargeChange(iChargeBaseUnit, vUnitPrice, sPrimPayer, sBeginDateOfService, sInputStartTime, sInputStopTime, iValidMinutes, vNewChargeAmount, msAnesModLibID, msAnesMod1, msAnesMod2, msAnesMod3, msAnesMod4, iAnesthesia_Units, iModUnits, iTimeBasedUnits, ServiceItem, currentCharge, currentEncounter, RenderingId, FlatRateInd)

    End Sub

    Public Sub RedistributeAnesthesiaUnits(ByRef currentCharge As MITAREXCharge, ByRef currentEncounter As MITAREXEncounter, Optional ByVal FlatRateInd As Char = "N"c)
        ' FlatRateInd defaults to "N" when the caller omits it.
        RedistributeAnesthesiaUnitsChange(currentCharge, currentEncounter, FlatRateInd)

    End Sub

    Public Sub ProcessBehavioralCharge(ByRef vUnitPrice As Object, ByRef sPrimPayer As String, ByRef sBeginDateOfService As String, ByRef sInputStartTime As String, ByRef sInputStopTime As String, ByRef iValidMinutes As Short, ByRef vNewChargeAmount As Object, ByRef SIM As String, ByRef SIMLibraryID As String, ByRef iBaseMinutes As Short, Optional ByRef iAnesthesia_Units As Object = Nothing)
        ' Works like ProcessAnesthesiaCharge and supplies the same stored anesthesia modifier
        ' fields to the behavioral calculation.
        ProcessBehavioralChargeChange(vUnitPrice, sPrimPayer, sBeginDateOfService, sInputStartTime, sInputStopTime, iValidMinutes, vNewChargeAmount, msAnesModLibID, msAnesMod1, msAnesMod2, msAnesMod3, msAnesMod4, SIM, SIMLibraryID, iBaseMinutes, iAnesthesia_Units)

    End Sub

    Public Sub ClaimInfo(ByRef sEncounter As String, ByRef iCob As Integer, ByRef asSQLData(,) As String, ByRef lNumRows As Integer)
        ' The caller receives the result rows through the ByRef asSQLData and lNumRows.
        GetClaimInfo(sEncounter, iCob, asSQLData, lNumRows)

    End Sub

    Public Function GetAnesCd(ByRef sPayerID As String, ByRef iAnesMinPerUnit As Short) As String
        GetAnesCd = GetAnesCode(sPayerID, iAnesMinPerUnit)

    End Function

    Public Function GetAnesModUn(ByVal sLibraryID As String, ByVal sMod1 As String, ByVal sMod2 As String, ByVal sMod3 As String, ByVal sMod4 As String, Optional ByRef currentCharge As MITAREXCharge = Nothing, Optional ByRef currentEncounter As MITAREXEncounter = Nothing) As Integer
        ' Passes Nothing as the final argument of GetAnesModUnits, and passes the optional charge
        ' and encounter through unchanged, including when they are Nothing.
        GetAnesModUn = GetAnesModUnits(sLibraryID, sMod1, sMod2, sMod3, sMod4, currentCharge, currentEncounter, Nothing)

    End Function

    Public Function ReverseTransaction(ByVal sAcctID As String, ByVal sSourceID As String, ByVal sSourceType As String, ByVal sTransID As String, Optional ByVal bReverseTrans As Boolean = False) As Boolean
        If VerifyObjects() Then
            ' Passes fixed values True, True, Nothing, True, False and then the caller's
            ' bReverseTrans. Returns False when VerifyObjects fails.
            ReverseTransaction = BizReverseTransaction(sAcctID, sSourceID, sSourceType, sTransID, True, True, Nothing, True, False, bReverseTrans)
        End If
    End Function

    Public Function GetAADJTransID(ByVal sChargeID As String) As String
        GetAADJTransID = False
        If VerifyObjects() Then
            GetAADJTransID = BizGetAADJTransID(sChargeID)
        End If
    End Function

    Public Function AllowReverseTransaction(ByVal sTransID As String, ByVal sType As String) As Boolean
        AllowReverseTransaction = False
        ' Returns False without asking BizAllowReverseTransaction when VerifyObjects fails.
        If VerifyObjects() Then AllowReverseTransaction = BizAllowReverseTransaction(sTransID, sType)
    End Function

    Public Function AddAutoAADJ(ByVal sEncID As String, ByVal sChargeID As String) As Boolean
        AddAutoAADJ = False
        ' Returns False without adding anything when VerifyObjects fails.
        If VerifyObjects() Then AddAutoAADJ = BizAddAutoAADJ(sEncID, sChargeID)
    End Function

    ''' <summary>
    ''' Takes the pending_charge rows that match the current practice and sUniqID. For each row it
    ''' rebuilds the charge from its pending procedure, adds it to its encounter and saves it. It
    ''' then archives the charge as "A" after a successful save or "F" after a failed one, and
    ''' applies any available credit. The result starts True and becomes False only when a save
    ''' returns mmReturnCodeFailure; an error caught by the handler leaves whatever value was set
    ''' last.
    ''' </summary>
    Public Function ProcessHoldingTankCharges(ByVal sUniqID As String) As Boolean

        On Error GoTo ErrorHandler

        Dim asSQLData(,) As String
        Dim iScope As Short
        Dim siCommand As New MITAREXTransType
        Dim iRows As Short
        Dim iCnt As Integer
        Dim iLoopCnt As Integer
        Dim iReturn As ReturnCodeConstants
        Dim iReturn2 As ReturnCodeConstants

        ProcessHoldingTankCharges = True

        asSQLData = Nothing

        With siCommand
            .Init()
            .Trans = "select"
            .Table = "pending_charge"
            .Columns = "uniq_id, enc_id"
            ' Filtering on practice as well as uniq_id means a uniq_id from another practice
            ' returns no rows, and the method returns True without doing anything.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and uniq_id = '" & Replace(sUniqID, "'", "''") & "'"
        End With
        iScope = gcMisc.Process(gcODBC.DBLoadArray(siCommand, asSQLData, iRows, iCnt))

        If iCnt > 0 Then

            ' Sets the class-wide meAction to ngActionInsert; this method does not restore the
            ' earlier value.
            meAction = MITAREXBizModel.ActionModes.ngActionInsert

            For iLoopCnt = 1 To iCnt

                ' Clears every shared model field so that nothing from a previous row or an
                ' earlier call carries into this charge.
                mcPatProc = Nothing
                mcCharge = Nothing
                mcException = Nothing
                mcCharges = Nothing
                mcPatient = Nothing
                mcEncounter = Nothing

                ' Column 1 is uniq_id. If LoadPatProc returns Nothing, the row is skipped with no
                ' archive and no change to the result.
                mcPatProc = LoadPatProc(Trim(asSQLData(1, iLoopCnt)))
                If mcPatProc IsNot Nothing Then

                    gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessHoldingTankCharges -- Enc Id is " & mcPatProc.EncID & ", service item id = " & mcPatProc.ServiceItemID)

                    ' Cleared for each row so that pending-charge messages refer only to the
                    ' charge being processed.
                    gsPendingChargeErrMsg = vbNullString

                    ' LoadChargeFromPatProc must leave mcCharge and mcEncounter set, because the
                    ' lines below use both. When it returns False, the row is skipped.
                    If LoadChargeFromPatProc() Then

                        mcCharge.DefaultedCharge = True
                        ' The charge is added to the encounter's Charges, keyed by its Id, before
                        ' Save runs; Parent is assigned only after the save.
                        mcEncounter.Charges.Add(mcCharge.Id, mcCharge, , , , , True)
                        iReturn = mcCharge.Save(False, True, True)
                        mcCharge.Parent = mcEncounter

                        ' Three return codes count as saved: plain success, success with an
                        ' automatic adjustment, and success with an automatic sliding fee.
                        If (iReturn = ReturnCodeConstants.mmReturnCodeSuccess) Or (iReturn = ReturnCodeConstants.mmReturnCodeSuccessWithAutoAdj) Or (iReturn = ReturnCodeConstants.mmReturnCodeSuccessWithAutoSlidingFee) Then

                            ' Add the charge to the transactions_ready_post and archive the charge to the EMR Archival table.
                            ArchiveEMRCharges(mcCharge.EMRUniqID, mcCharge.Parent.EncounterID, "A")
                            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessHoldingTankCharges -- Charge was saved, return code = " & CInt(iReturn))

                        ElseIf iReturn = ReturnCodeConstants.mmReturnCodeFailure Then

                            ' Charge was not saved due to the lack of security rights for the the savings account, but 
                            ' we want to remove it from the Holding Tank, so we will do an arhive to the EMR table and remove it from the Holding Tank.
                            ' I now have the issue of reporting to the user that the charge entered by EMR was not entered into the account and was archived.
                            ' The information can be obtained from the charge.
                            ArchiveEMRCharges(mcCharge.EMRUniqID, mcCharge.Parent.EncounterID, "F")
                            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessHoldingTankCharges -- Charge was not saved, return code = " & CInt(iReturn))
                            ' One failed row makes the whole result False, but later rows are
                            ' still processed.
                            ProcessHoldingTankCharges = False

                        Else
                            ' Any other return code neither archives the charge nor changes the
                            ' result.
                            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessHoldingTankCharges -- Charge DID NOT archive.")
                        End If

                        ' Set for every row whose charge loaded, whatever the save returned; this
                        ' method never resets it.
                        gbHoldCharge = True

                        ' Runs after failed saves as well as successful ones, and its result in
                        ' iReturn2 is not checked.
                        iReturn2 = AutoUtilizeCredit(mcEncounter, mcCharge)
                    End If
                End If
            Next
        End If

CleanUp:
        siCommand = Nothing
        Exit Function

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessHoldingTankCharges")
        gsErrorMessage += vbCrLf & Err.Description & ":  " & TypeName(Me) & ".ProcessHoldingTankCharges"
        GoTo CleanUp

    End Function

    ''' <summary>
    ''' Archives every pending_charge row that matches the practice and sUniqID with status "R",
    ''' passing the row's uniq_id and enc_id, and shows a wait cursor while it works.
    ''' </summary>
    Public Function RejectHoldingTankCharges(ByVal sUniqID As String) As Boolean

        On Error GoTo ErrorHandler

        Dim asSQLData(,) As String
        Dim iScope As Short
        Dim siCommand As New MITAREXTransType
        Dim iRows As Short
        Dim iCnt As Integer
        Dim iLoopCnt As Integer

        RejectHoldingTankCharges = False

        asSQLData = Nothing

        With siCommand
            .Init()
            .Trans = "select"
            .Table = "pending_charge"
            .Columns = "uniq_id, enc_id"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and uniq_id = '" & Replace(sUniqID, "'", "''") & "'"
        End With
        iScope = gcMisc.Process(gcODBC.DBLoadArray(siCommand, asSQLData, iRows, iCnt))

        If iCnt > 0 Then

            ' The wait cursor appears only when there are rows to archive.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            For iLoopCnt = 1 To iCnt
                ArchiveEMRCharges(Trim(asSQLData(1, iLoopCnt)), Trim(asSQLData(2, iLoopCnt)), "R")
            Next

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        End If

        ' This function returns True whether or not rows were found. An error that goes through
        ' ErrorHandler leaves it False.
        RejectHoldingTankCharges = True

CleanUp:
        siCommand = Nothing
        Exit Function

ErrorHandler:
        ' Restores the cursor here because an error can occur inside the loop after the wait
        ' cursor was set.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        gcMisc.MMErrorMsg(Err, TypeName(Me), "RejectHoldingTankCharges")
        gsErrorMessage += vbCrLf & Err.Description & ":  " & TypeName(Me) & ".RejectHoldingTankCharges"
        GoTo CleanUp

    End Function
    ''' <summary>
    ''' Finds the charges row whose emr_uniq_id equals mcPatProc.UniqID, so mcPatProc must already
    ''' be loaded. Returns the first row's charge_id and sets msPersonID from the same row. When no
    ''' row matches, it returns Nothing and msPersonID is left unchanged. There is no error handler,
    ''' so errors reach the caller.
    ''' </summary>
    Private Function GetChargeInfo(ByVal sUniqID As String) As String

        Dim asSQLData(,) As String
        Dim siCommand As New MITAREXTransType
        Dim iScope As Short
        Dim iRows As Short
        Dim iCount As Integer

        GetChargeInfo = Nothing

        asSQLData = Nothing

        With siCommand
            .Init()
            .Trans = "select"
            .Table = "charges"
            .Columns = "charge_id, person_id"
            .Where = "where emr_uniq_id = '" & Replace(mcPatProc.UniqID, "'", "''") & "'"
        End With
        iScope = gcMisc.Process(gcODBC.DBLoadArray(siCommand, asSQLData, iRows, iCount))

        If iCount > 0 Then
            GetChargeInfo = Trim(asSQLData(1, 1))
            msPersonID = Trim(asSQLData(2, 1))
        End If

CleanUp:
        siCommand = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Joins pending_charge to patient_encounter on enc_id to find the person who owns the pending
    ''' charge. When a row is found it returns True and sets msPersonID from the first row;
    ''' otherwise it returns False and leaves msPersonID unchanged.
    ''' </summary>
    Private Function GetChargeFromHoldingTank(ByVal sUniqID As String) As Boolean

        Dim asSQLData(,) As String
        Dim siCommand As New MITAREXTransType
        Dim iScope As Short
        Dim iRows As Short
        Dim iCount As Integer

        GetChargeFromHoldingTank = False

        asSQLData = Nothing

        With siCommand
            .Init()
            .Trans = "select"
            .Table = "pending_charge pc, patient_encounter pe"
            .Columns = "pe.person_id"
            .Where = "where uniq_id = '" & Replace(sUniqID, "'", "''") & "' and pc.enc_id = pe.enc_id"
        End With
        iScope = gcMisc.Process(gcODBC.DBLoadArray(siCommand, asSQLData, iRows, iCount))

        If iCount > 0 Then
            GetChargeFromHoldingTank = True
            msPersonID = Trim(asSQLData(1, 1))
        End If

CleanUp:
        siCommand = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Sets mcPatient and mcEncounter from msPersonID and sEncID, loads the encounter's diagnoses,
    ''' and then loads the requested charges into a fresh mcCharges. Any error sends control to the
    ''' label at the end, which returns False without reporting the error.
    ''' </summary>
    Private Function LoadChargeObject(ByVal sEncID As String, ByVal sChargeId As String) As Boolean

        ' **************************************************************************************************************
        ' This function does not just simply load the charge.  it expects the basic instanciation to have already been 
        ' done as well as a patient object, including an encounters collection and current encounter
        ' the code here will load the selected commission object and create others if specified.
        ' if a commission object is not found then an error will be raised.
        ' **************************************************************************************************************
        On Error GoTo LoadChargeObjectError

        LoadChargeObject = False

        SetPatientAndEncounter(sEncID)

        mcCharges = New MITAREXCharges

        ' A single ID is wrapped in quotes; for example 123 becomes '123'. A list containing
        ' commas is passed as is, so the caller must quote each item, and an empty ID stays empty.
        If InStr(sChargeId, ",") = 0 Then
            If Len(sChargeId) > 0 Then
                sChargeId = "'" & Trim(sChargeId) & "'"
            End If
        End If

        mcEncounter.Diagnoses.Load(mcEncounter)
        mcCharges.Load(mcEncounter, , sChargeId, , , True)

        ' mcCharge is assigned only when exactly one charge was loaded.
        If mcCharges.Count = 1 Then
            mcCharge = mcCharges.Item(0)
        End If

        ' For a comma list the method returns True whether zero, one or several charges loaded;
        ' only for a single or empty ID does it require mcCharge.
        If InStr(sChargeId, ",") = 0 Then If mcCharge Is Nothing Then Exit Function

        LoadChargeObject = True

        ' **************************************************************************************************************
LoadChargeObjectErrorExit:
        Exit Function

LoadChargeObjectError:
        GoTo LoadChargeObjectErrorExit

    End Function


    ''' <summary>
    ''' Loads one charge that belongs to mcInvoice rather than to an encounter, so mcInvoice must
    ''' already be set. The ID is always wrapped in quotes, so a comma list is not handled the way
    ''' LoadChargeObject handles it. Returns True only when mcCharge is set, and returns False on
    ''' any error.
    ''' </summary>
    Private Function LoadSingleInvoiceCharge(ByVal sInvoiceID As String, ByVal sChargeId As String) As Boolean

        ' **************************************************************************************************************
        ' This function does not just simply load the charge.  it expects the basic instanciation to have already been 
        ' done as well as a patient object, including an encounters collection and current encounter
        ' the code here will load the selected commission object and create others if specified.
        ' if a commission object is not found then an error will be raised.
        ' **************************************************************************************************************
        On Error GoTo LoadSingleInvoiceChargeError

        LoadSingleInvoiceCharge = False
        mcCharges = New MITAREXCharges
        mcCharges.Load(mcInvoice, , "'" & Trim(sChargeId) & "'", , , True)
        If mcCharges.Count = 1 Then
            mcCharge = mcCharges.Item(0)
        End If

        If mcCharge Is Nothing Then Exit Function
        LoadSingleInvoiceCharge = True

        ' **************************************************************************************************************
LoadChargeObjectErrorExit:
        Exit Function

LoadSingleInvoiceChargeError:
        GoTo LoadChargeObjectErrorExit

    End Function


    ''' <summary>
    ''' Reuses mcPatient if it exists and creates it otherwise. It assigns PersonID from msPersonID,
    ''' loads geographic info and billable encounters, and then makes sEncID's encounter current and
    ''' stores it in mcEncounter. If Encounters.Load returns False, mcEncounter keeps its earlier
    ''' value. Errors are logged and appended to gsErrorMessage, not rethrown.
    ''' </summary>
    Private Sub SetPatientAndEncounter(ByVal sEncID As String)

        Dim bCancel As Boolean

        Try
            If (mcPatient Is Nothing) Then
                mcPatient = New MITAREXPatient
            End If
            With mcPatient
                .PersonID = msPersonID
                bCancel = .LoadGeographicInfo(sEncID)
                .Encounters.BillableEncounters = True
                If (.Encounters.Load(gcMisc.PracticeID, mcPatient)) Then
                    .Encounters.Current = .Encounters.Item(sEncID)
                    mcEncounter = .Encounters.Current
                End If
            End With

        Catch ex As System.Exception
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::SetPatientAndEncounter -- on error routine: " & ex.Message)

            gcMisc.MMErrorMsg(Err, TypeName(Me), "SetPatientAndEncounter")
            gsErrorMessage += vbCrLf & ex.Message & ":  " & TypeName(Me) & ".SetPatientAndEncounter"

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Returns an access level as a string: "-1" when the charge may be edited, "1" when the user
    ''' is blocked or declines, and "0" otherwise. Needs mcCharge and mcEncounter to be set. A
    ''' read-only charge is checked further only when the encounter is in History status; a
    ''' read-only charge on any other status, or any other edit state, gives "0".
    ''' </summary>
    Private Function DetermineAccessLevel() As String

        Dim sAccessLvl As String = "0"

        With mcCharge
            If .EditState = ChargeEditStateConstants.mmChargeEditStateFull Then
                sAccessLvl = "-1"
            ElseIf .EditState = ChargeEditStateConstants.mmChargeEditStateReadOnly Then
                If mcEncounter.Status = EncounterStatusConstants.mmEncounterStatusHistory Then
                    If gcSecurity.CheckOperation(PermPosOperation.ChangeChargeHistorical) Then
                        'PRT 340
                        'Reverse this logic to be more inline with other cases.
                        If gcMisc.SilentMode = False AndAlso gcMisc.ShowMessageBox("The encounter is in a history status.  Adding a charge will reinstate the encounter to a rebill status.  Do you want to continue?", vbYesNo + vbQuestion, "") = MsgBoxResult.No Then
                            sAccessLvl = "1"
                            Return sAccessLvl
                        End If
                        ' Reinstate is set before the new-charge check, so an existing charge also
                        ' marks the encounter for reinstatement while the method returns "0".
                        mcEncounter.Reinstate = True
                        If mcCharge.NewCharge = True Then sAccessLvl = "-1"
                    Else
                        If gcMisc.SilentMode = False Then
                            gcMisc.ShowMessageBox("The current security settings restrict you from entering or modifying charges that are in a history status.", vbExclamation, "")
                        End If
                        ' The message is appended even in silent mode, so callers can still read
                        ' it when no box was shown.
                        gsErrorMessage += vbCrLf & "The current security settings restrict you from entering or modifying charges that are in a history status."
                        sAccessLvl = "1"
                    End If
                End If
            End If
        End With
        Return sAccessLvl

    End Function
End Class
