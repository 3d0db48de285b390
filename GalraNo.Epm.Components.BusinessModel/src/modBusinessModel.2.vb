' Archives external and EMR charges, attaches diagnoses to charges and encounters, and logs
' significant events for locked encounters and credit date changes. Most routines fill a
' MITAREXTransType with a table, columns and a where clause, call gcODBC.DBTransSingle with GenSQL
' set, read the generated statement back from its Sql property and collect it in a 1-based
' MITAREXTransTSType array. gcODBC.DBExecManyTS then runs that array as one batch. The routines
' share module globals such as gcMisc, gcODBC, gsDSN and the database credentials. ExtArchive and
' LogLockedEncSigEvent work out the time zone offset the same way before building their
' statements.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Epm.Components.Insurance.AuthMaint

Partial Module modBusinessModel

#Region "Global Variables"

#End Region

#Region "Global Functions"

    ''' <summary>
    ''' Archives every external charge on an encounter in one batch: it flags the encounter as
    ''' prompted, copies the holding-tank rows into ext_charge_archive as accepted or rejected, adds
    ''' cross-reference rows, and finally deletes the holding-tank rows. The return value is always
    ''' Nothing, because the function only sets it to Nothing and nothing else assigns it.
    ''' </summary>
    Public Function ExtArchive(ByVal objEncounter As MITAREXEncounter) As Object
        Dim asSQL() As MITAREXTransTSType
        Dim i As Integer
        Dim j As Integer
        Dim iRetCode As Integer
        Dim sRejectedIDs As String = Nothing
        Dim sAcceptedIDs As String = Nothing
        Dim sAllIDs As String = Nothing
        Dim cTemp As New MITAREXTransType
        Dim avNull(1) As Object
        ' Stays 0 when time zones are disabled, and is written into modify_timestamp_tz in the
        ' encounter update.
        Dim lTZOffset As Integer = 0
        ' Holds the ExtRecID queued last, so a run of consecutive charges that share one ExtRecID
        ' produces only one cross-reference row.
        Dim sLastExtRecID As String = Nothing
        Dim sSQL As String
        ' Guards the holding-tank delete in Finally, so rows are removed only once both archive
        ' inserts have been queued.
        Dim bArchiveQueued As Boolean = False

        Try
            ' Without a DSN the static TimeZoneDbHelper check is used; with one, a helper instance
            ' is built from the DSN, user and password globals. In both cases the offset is
            ' ServerDateTime.ReferenceId.
            If gsDSN = vbNullString Then
                If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
                    Dim objDateProcessor As New GalraNo.Data.ServerDateTime
                    lTZOffset = objDateProcessor.ReferenceId
                    objDateProcessor = Nothing
                End If
            Else
                Dim objTimeZoneDbHelper As GalraNo.Data.TimeZoneDbHelper.Instance
                objTimeZoneDbHelper = GalraNo.Data.TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)

                Dim objDateProcessor As New GalraNo.Data.ServerDateTime(objTimeZoneDbHelper)
                If objTimeZoneDbHelper.TimeZonesEnabled Then
                    lTZOffset = objDateProcessor.ReferenceId
                    objDateProcessor = Nothing
                End If
            End If

            ExtArchive = Nothing

            ' Builds three comma-separated record id lists. EMRStatus "A" counts as accepted and
            ' any other value counts as rejected. For example, ids 5 (status A) and 7 (status R)
            ' give sAcceptedIDs "5", sRejectedIDs "7" and sAllIDs "5,7".
            For i = 0 To objEncounter.ExtCharges.Count - 1
                If objEncounter.ExtCharges(i).EMRStatus = "A" Then
                    If sAcceptedIDs <> vbNullString Then
                        sAcceptedIDs = sAcceptedIDs & ","
                    End If
                    sAcceptedIDs = sAcceptedIDs & Format(objEncounter.ExtCharges(i).EMRRecordID, "0")
                Else
                    If sRejectedIDs <> vbNullString Then
                        sRejectedIDs = sRejectedIDs & ","
                    End If
                    sRejectedIDs = sRejectedIDs & Format(objEncounter.ExtCharges(i).EMRRecordID, "0")
                End If
                If sAllIDs <> vbNullString Then
                    sAllIDs = sAllIDs & ","
                End If
                sAllIDs = sAllIDs & Format(objEncounter.ExtCharges(i).EMRRecordID, "0")
            Next i

            ' Sizes the batch: one slot for each non-empty list (the accepted insert, the rejected
            ' insert and the delete), one for each charge's possible cross-reference, plus one for
            ' the encounter update. Two charges with both statuses present give 3 + 2 + 1 = 6.
            i = 0
            If Trim(sAcceptedIDs) <> vbNullString Then
                i = i + 1
            End If
            If Trim(sRejectedIDs) <> vbNullString Then
                i = i + 1
            End If
            If Trim(sAllIDs) <> vbNullString Then
                i = i + 1
            End If
            i = i + objEncounter.ExtCharges.Count + 1

            ReDim asSQL(i)
            ' Slot 0 is never filled, so the batch is 1-based, and slots left unused past the last
            ' queued statement keep an empty Sql.
            For j = 1 To i
                asSQL(j) = New MITAREXTransTSType
            Next j

            i = 0
            With cTemp
                .Init()
                .Trans = "UPDATE"
                .Table = "patient_encounter"
                ' Apostrophes in the practice and encounter ids are doubled so that they stay
                ' inside the quoted SQL literals.
                sSQL = "SET sim_ext_prompt_ind = 'Y', modify_timestamp_tz = " & lTZOffset & " WHERE practice_id = '" & Replace(objEncounter.PracticeID, "'", "''") & "'"
                sSQL = sSQL & " AND enc_id = '" & Replace(objEncounter.EncounterID, "'", "''") & "'"
                .Where = sSQL
                .GenSQL = True
            End With
            iRetCode = gcMisc.Process(gcODBC.DBTransSingle(avNull(1), cTemp, Nothing))
            i = i + 1
            asSQL(i).Sql = cTemp.Sql

            ' This is set in memory when the update is queued, which is before the batch runs in
            ' Finally.
            objEncounter.ExtChargesPrompted = True

            If Trim(sAcceptedIDs) <> vbNullString Then
                i = i + 1
                ' INSERT ... SELECT copies the accepted holding-tank rows with status 'A'.
                ' date_of_service is create_timestamp converted to an 8-character YYYYMMDD string,
                ' created_by and modified_by are gcMisc.User, and both timestamps come from
                ' getdate(). The ids go in unquoted because each one was formatted as a plain
                ' number.
                sSQL = "Insert into ext_charge_archive (enterprise_id, archive_record_id,ext_system_id,"
                sSQL = sSQL & "record_type,error_desc,message,person_id,enc_id,transaction_id,"
                sSQL = sSQL & "practice_id,payer_id,status,date_of_service,agent_name,created_by,create_timestamp,modified_by,"
                sSQL = sSQL & "modify_timestamp) select '" & gcMisc.EnterpriseID & "',record_id,ext_system_id,record_type,"
                sSQL = sSQL & "error_desc,message,person_id,enc_id,transaction_id,practice_id,"
                sSQL = sSQL & "payer_id,'A', " & gcODBC.GetDBConvert("create_timestamp", "varchar(8)", "YYYYMMDD") & ",agent_name," & gcMisc.User
                sSQL = sSQL & ", getdate()," & gcMisc.User & ", getdate() "
                sSQL = sSQL & "from ext_charge_holding_tank where record_id in("
                sSQL = sSQL & sAcceptedIDs & ")"
                asSQL(i).Sql = sSQL
            End If

            ' Same copy as the accepted case, but with status 'R' for every charge whose EMRStatus
            ' was not "A".
            If Trim(sRejectedIDs) <> vbNullString Then
                i = i + 1
                sSQL = "Insert into ext_charge_archive (enterprise_id, archive_record_id,ext_system_id,"
                sSQL = sSQL & "record_type,error_desc,message,person_id,enc_id,transaction_id,"
                sSQL = sSQL & "practice_id,payer_id,status,date_of_service,agent_name,created_by,create_timestamp,modified_by,"
                sSQL = sSQL & "modify_timestamp) select '" & gcMisc.EnterpriseID & "',record_id,ext_system_id,record_type,"
                sSQL = sSQL & "error_desc,message,person_id,enc_id,transaction_id,practice_id,"
                sSQL = sSQL & "payer_id,'R', " & gcODBC.GetDBConvert("create_timestamp", "varchar(8)", "YYYYMMDD") & ",agent_name," & gcMisc.User
                sSQL = sSQL & ", getdate()," & gcMisc.User & ", getdate() "
                sSQL = sSQL & "from ext_charge_holding_tank where record_id in("
                sSQL = sSQL & sRejectedIDs & ")"
                asSQL(i).Sql = sSQL
            End If
            bArchiveQueued = True

            For j = 0 To objEncounter.ExtCharges.Count - 1
                ' Needs a non-empty ExtRecID that differs from the previous one queued. ExtRecIDs
                ' X, X, Y queue X and Y, while X, Y, X queue all three because only neighbours are
                ' compared.
                If objEncounter.ExtCharges(j).ExtRecID IsNot Nothing AndAlso (objEncounter.ExtCharges(j).ExtRecID.Length > 0 And Not sLastExtRecID = objEncounter.ExtCharges(j).ExtRecID) Then
                    With cTemp
                        .Init()
                        .Trans = "INSERT"
                        .Table = "intrf_charge_xref"
                        .VarColumns = "external_system_id, internal_rec_id, external_rec_id"
                        .Vars(1) = objEncounter.ExtCharges(j).ExtSystemID
                        ' When the charge has no EMR unique id, a new GUID becomes
                        ' internal_rec_id.
                        .Vars(2) = IIf(objEncounter.ExtCharges(j).EMRUniqID = String.Empty, gcODBC.CreateGUID(), objEncounter.ExtCharges(j).EMRUniqID)
                        .Vars(3) = objEncounter.ExtCharges(j).ExtRecID
                        .Signature = SignatureFormat.SigAll
                        .GenSQL = True
                    End With
                    iRetCode = gcMisc.Process(gcODBC.DBTransSingle(avNull, cTemp, Nothing))
                    i = i + 1
                    asSQL(i).Sql = cTemp.Sql
                    sLastExtRecID = objEncounter.ExtCharges(j).ExtRecID
                End If
            Next j

        Catch ex As Exception
            ' The exception is only logged; the Finally block still runs whatever statements were
            ' queued.
            gcMisc.WriteToDebugLogFile("ExtArchive Error = '" & ex.Message.ToString() & "'")
        Finally
            ' This runs in Finally, so the batch in asSQL executes even when the Try block failed;
            ' the holding-tank delete is added only once the archive inserts were queued. In that
            ' case the batch holds only the statements queued before the failure.
            Try
                ' The delete uses sAllIDs, so both accepted and rejected rows leave the holding
                ' tank in the same batch as their archive copies.
                If Trim(sAllIDs) <> vbNullString AndAlso bArchiveQueued Then
                    With cTemp
                        .Init()
                        .Trans = "delete"
                        .Table = "ext_charge_holding_tank"
                        .Where = "WHERE record_id in(" & sAllIDs & ")"
                        .GenSQL = True
                    End With
                    iRetCode = gcMisc.Process(gcODBC.DBTransSingle(avNull(1), cTemp, Nothing))
                    i = i + 1
                    asSQL(i).Sql = cTemp.Sql
                End If

                ' Runs every queued statement, in slot order, in a single DBExecManyTS call.
                iRetCode = gcMisc.Process(gcODBC.DBExecManyTS(asSQL, False, False))
            Catch exDelete As Exception
                ' A failure while adding the delete or running the batch is logged and not
                ' rethrown.
                gcMisc.WriteToDebugLogFile("ExtArchive Error on Delete = '" & exDelete.Message.ToString() & "'")
            Finally
                cTemp = Nothing
                avNull(1) = Nothing
                asSQL = Nothing
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Counts the charges whose EMRStatus is exactly "R" and returns 0 for an empty collection.
    ''' ExtArchive treats any status other than "A" as rejected, so the two can differ when other
    ''' status values occur.
    ''' </summary>
    Public Function MMGetExtRejectedCount(ByVal objExtCharges As MITAREXCharges) As Long
        Dim lCount As Long
        Dim objExtCharge As MITAREXCharge
        For Each objExtCharge In objExtCharges
            If objExtCharge.EMRStatus = "R" Then
                lCount = lCount + 1
            End If
            objExtCharge = Nothing
        Next objExtCharge
        MMGetExtRejectedCount = lCount
    End Function

#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Adds an ICD9 diagnosis to a charge and, if it is missing there, to the encounter. Entries it
    ''' just added are removed again when the charge's integrity check fails, and the first
    ''' diagnosis added to an empty encounter becomes the primary one.
    ''' </summary>
    Public Sub ProcessDiagnosis(ByVal cCharge As MITAREXCharge, ByVal cEncounter As MITAREXEncounter, ByVal iDiagIndex As Short, ByVal sICD9Code As String, ByVal sICD9Desc As String)

        Dim objDiag As MITAREXDiagnosis = Nothing
        Dim bSetPrimary As Boolean
        Dim objGetDiag As MITAREXDiagnosis = Nothing

        ' An empty description makes the call do nothing, even when a code is given.
        If sICD9Desc = vbNullString Then
            Exit Sub
        End If

        ' If the charge already holds this code, nothing changes. The user is told only when the
        ' existing entry sits at a different index and silent mode is off.
        objGetDiag = cCharge.Diagnoses.Item(sICD9Code)
        If Not objGetDiag Is Nothing Then
            If objGetDiag.Index <> iDiagIndex Then
                If gcMisc.SilentMode = False Then
                    Call gcMisc.ShowMessageBox("This diagnosis is already selected for the charge.", MsgBoxStyle.Information, "")
                End If
            End If
        Else
            ' Fields are filled only when Add reports a new diagnosis, so an entry Add returns
            ' that is not new keeps its own values.
            objDiag = cCharge.Diagnoses.Add(sICD9Code, False, False, Nothing, -1)
            If Not objDiag Is Nothing Then
                With objDiag
                    If .NewDiagnosis Then
                        .ICD9 = sICD9Code
                        .Description = sICD9Desc
                        .Index = iDiagIndex
                        .DiagnosisType = MITAREXBusinessEnums.DiagnosisTypeConstants.mmDiagTypeDiagnostic
                    End If
                End With
                ' The encounter index is Count - 1, a zero-based position. The first encounter
                ' diagnosis gets index 0 with Count 1, which marks it as primary.
                If cEncounter.Diagnoses.Item(sICD9Code) Is Nothing Then

                    cEncounter.Diagnoses.Add(sICD9Code, False, False, Nothing, -1)
                    If Not cEncounter.Diagnoses.Item(sICD9Code) Is Nothing Then
                        With cEncounter.Diagnoses.Item(sICD9Code)
                            .ICD9 = sICD9Code
                            .Description = sICD9Desc
                            .Index = cEncounter.Diagnoses.Count - 1
                            .DiagnosisType = MITAREXBusinessEnums.DiagnosisTypeConstants.mmDiagTypeDiagnostic
                        End With

                        If cEncounter.Diagnoses.Count = 1 Then
                            bSetPrimary = True
                        End If
                    Else
                        ' If the encounter entry cannot be found after Add, control jumps straight
                        ' to cleanup. The integrity check is skipped and the charge's new
                        ' diagnosis stays in place.
                        GoTo ProcDiagEx
                    End If
                End If

                ' The parent is assigned before IntegrityCheck runs.
                cCharge.Diagnoses.Parent = cCharge
                ' On failure, only entries flagged NewDiagnosis are removed, so diagnoses that
                ' were already on the charge or encounter survive.
                If Not cCharge.Diagnoses.IntegrityCheck(sICD9Code, False) Then
                    If objDiag.NewDiagnosis Then
                        cCharge.Diagnoses.Remove(sICD9Code)
                    End If
                    If Not cEncounter.Diagnoses.Item(sICD9Code) Is Nothing Then
                        If cEncounter.Diagnoses.Item(sICD9Code).NewDiagnosis Then
                            cEncounter.Diagnoses.Remove(sICD9Code)
                        End If
                    End If
                ElseIf bSetPrimary Then
                    ' The primary is set only when the integrity check passed and this code became
                    ' the encounter's first diagnosis.
                    Call cEncounter.ProcessPrimaryDiagnosis(cEncounter.Diagnoses.Item(sICD9Code))
                End If
            End If
        End If

' Both the normal path and the GoTo reach this point, so Destroy runs on any diagnosis reference
' the routine obtained.
ProcDiagEx:
        If Not objDiag Is Nothing Then
            objDiag.Destroy()
            objDiag = Nothing
        End If

        If Not objGetDiag Is Nothing Then
            objGetDiag.Destroy()
            objGetDiag = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Moves one pending charge into archive_charge by running a two-statement batch, the delete
    ''' first and the insert second.
    ''' </summary>
    Public Sub ArchiveEMRCharges(ByVal sUniqID As String, ByVal sEncID As String, ByVal sStatus As String)
        Dim asSQL() As MITAREXTransTSType
        Dim cTemp As New MITAREXTransType
        Dim iRetCode As Short
        Dim asNull() As Object = Nothing
        ' Slots 1 and 2 hold the two statements; slot 0 is left unused.
        ReDim asSQL(2)
        asSQL(1) = New MITAREXTransTSType
        asSQL(2) = New MITAREXTransTSType

        With cTemp
            .Init()
            .Trans = "DELETE"
            .Table = "pending_charge"
            .Where = "where uniq_id = '" & Replace(sUniqID, "'", "''") & "'"
            .GenSQL = True
        End With
        iRetCode = gcMisc.Process(gcODBC.DBTransSingle(asNull, cTemp, Nothing))
        asSQL(1).Sql = cTemp.Sql

        With cTemp
            .Init()
            .Trans = "INSERT"
            .Table = "archive_charge"
            .VarColumns = "practice_id, uniq_id, enc_id, status, error_msg"
            .Vars(1) = gcMisc.PracticeID
            .Vars(2) = sUniqID
            .Vars(3) = sEncID
            .Vars(4) = sStatus
            ' Only status "F" stores the global pending-charge error message; any other status
            ' stores an empty error.
            If sStatus = "F" Then
                .Vars(5) = gsPendingChargeErrMsg
            Else
                .Vars(5) = vbNullString
            End If
            .Signature = SignatureFormat.SigAll
            .GenSQL = True
        End With
        iRetCode = gcMisc.Process(gcODBC.DBTransSingle(asNull, cTemp, Nothing))
        asSQL(2).Sql = cTemp.Sql

        ' The batch's processed return code is written to the debug log.
        iRetCode = gcMisc.Process(gcODBC.DBExecManyTS(asSQL, False, False))
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ArchiveEMRCharges -- archive charge query finished, return code = " & iRetCode)

        cTemp = Nothing
        asNull = Nothing
        asSQL = Nothing

    End Sub
    ''' <summary>
    ''' Logs significant event 119 through ng_add_sig_events when a procedure is inserted, updated
    ''' or deleted on a locked encounter. It runs only for certain source applications and practice
    ''' preferences.
    ''' </summary>
    Public Sub LogLockedEncSigEvent(sEncID As String, sPersonID As String, sServiceItemID As String, sDOS As String, sEncNbr As String, ByVal eMode As MITAREXBizModel.ActionModes)
        Dim asSQL() As MITAREXTransTSType
        Dim eReturnCode As MITAREXBizModel.BizModelProcedureErrorCodes
        Dim sSigMsg As String = String.Empty
        Dim lTZOffset As Integer = 0
        ' Any runtime error goes to ErrHandler, which reports it, appends it to gsErrorMessage and
        ' leaves through DoNotPerformLogic.
        On Error GoTo ErrHandler

        If gsDSN = vbNullString Then
            If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
                Dim objDateProcessor As New GalraNo.Data.ServerDateTime
                lTZOffset = objDateProcessor.ReferenceId
                objDateProcessor = Nothing
            End If
        Else
            Dim objTimeZoneDbHelper As GalraNo.Data.TimeZoneDbHelper.Instance
            objTimeZoneDbHelper = GalraNo.Data.TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)

            Dim objDateProcessor As New GalraNo.Data.ServerDateTime(objTimeZoneDbHelper)
            If objTimeZoneDbHelper.TimeZonesEnabled Then
                lTZOffset = objDateProcessor.ReferenceId
                objDateProcessor = Nothing
            End If
        End If

        ' ModBiz_Failed_Enc_Lock turns logging on for ngCharge and ngriskConnect, and
        ' Failed_Enc_Lock_Event_Day turns it on for ngSchedule and ngMessageCenter. Every other
        ' combination skips logging.
        If CBool(gcODBC.GetPracticePref(App.PreferenceKeyID.ModBiz_Failed_Enc_Lock, False)) Then
            If geSource = SourceApplication.ngCharge Or geSource = SourceApplication.ngriskConnect Then
                GoTo PerformLogic
            End If
        End If
        If CBool(gcODBC.GetPracticePref(App.PreferenceKeyID.Failed_Enc_Lock_Event_Day, False)) Then
            If geSource = SourceApplication.ngSchedule Or geSource = SourceApplication.ngMessageCenter Then
                GoTo PerformLogic
            End If
        End If

        'We are not allowing a significant event to be logged if none of the above true.
        GoTo DoNotPerformLogic

        'PerformLogic is empty because this is to fall through the logic exclusion statement
PerformLogic:

        ' An event is logged only for a locked encounter whose person and encounter ids are both
        ' 36 characters long; otherwise nothing is written.
        If EncounterLocked(sEncID) = True Then
            If Len(sPersonID) = 36 And Len(sEncID) = 36 Then
                ' A date of service of 8 characters is reformatted through DBFormat as a database
                ' date; other lengths go into the message unchanged.
                If Len(sDOS) = 8 Then
                    sDOS = gcODBC.DBFormat(sDOS, TransTypeFormat.DBDate, True)
                End If
                'Logic to set sSigMsg
                If eMode = MITAREXBizModel.ActionModes.ngActionDelete Then
                    sSigMsg = "A patient procedure was deleted from a locked encounter.  Encounter: " & sEncNbr & ", service item id: " & sServiceItemID & ", date of service: " & sDOS & "."
                ElseIf eMode = MITAREXBizModel.ActionModes.ngActionInsert Then
                    sSigMsg = "A patient procedure was inserted onto a locked encounter.  Encounter: " & sEncNbr & ", service item id: " & sServiceItemID & ", date of service: " & sDOS & "."
                ElseIf eMode = MITAREXBizModel.ActionModes.ngActionUpdate Then
                    sSigMsg = "A patient procedure was updated on a locked encounter.  Encounter: " & sEncNbr & ", service item id: " & sServiceItemID & ", date of service: " & sDOS & "."
                Else
                    ' Any mode other than delete, insert or update logs nothing.
                    sSigMsg = Nothing
                    GoTo DoNotPerformLogic
                End If

                ' A one-statement, 1-based batch that calls the stored procedure rather than
                ' generated SQL.
                ReDim asSQL(1)
                asSQL(1) = New MITAREXTransTSType

                With asSQL(1).Procedure
                    .ProcedureName = "ng_add_sig_events"
                    .AddParmVar("pi_enterprise_id", gcMisc.EnterpriseID, TransTypeFormat.NoFormat)
                    .AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.NoFormat)
                    ' Each event gets a freshly generated GUID as its id.
                    .AddParmVar("pi_sig_event_id", gcODBC.CreateGUID(), TransTypeFormat.NoFormat)
                    .AddParmVar("pi_source1_id", sPersonID, TransTypeFormat.NoFormat)
                    .AddParmVar("pi_source2_id", sEncID, TransTypeFormat.NoFormat)
                    .AddParmVar("pi_source3_id", Nothing, TransTypeFormat.CHARType)
                    .AddParmVar("pi_source4_id", Nothing, TransTypeFormat.CHARType)
                    .AddParmVar("pi_event_source_type", "3", TransTypeFormat.NoFormat)
                    .AddParmVar("pi_sig_id", "119", TransTypeFormat.NoFormat)
                    .AddParmVar("pi_sig_msg", sSigMsg, TransTypeFormat.NoFormat)
                    .AddParmVar("pi_pre_mod", Nothing, TransTypeFormat.NoFormat)
                    .AddParmVar("pi_post_mod", Nothing, TransTypeFormat.NoFormat)
                    .AddParmVar("pi_user_id", gcMisc.User, TransTypeFormat.NoFormat)
                    .AddParmVar("pi_group_id", Nothing, TransTypeFormat.CHARType)
                    .AddParmVar("pi_check_sig_admin_ind", "N", TransTypeFormat.NoFormat)
                    ' The time zone offset is passed as a number, 0 when time zones are disabled.
                    .AddParmVar("pi_create_timestamp_tz", lTZOffset, TransTypeFormat.NumType)
                End With

                eReturnCode = ProcessProcedureError(gcODBC.DBExecManyTS(asSQL, False, False))

            End If
        End If

DoNotPerformLogic:
        asSQL = Nothing
        Exit Sub
' The error text is both reported and appended to gsErrorMessage, so callers can read it after the
' routine returns.
ErrHandler:
        Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "LogLockedEncSigEvent")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  modBusinessModel.LogLockedEncSigEvent"
        GoTo DoNotPerformLogic

    End Sub

    ''' <summary>
    ''' Looks up the encounter or invoice behind a charge and saves a credit-date-changed
    ''' significant event through a temporary gcSigEvents layer.
    ''' </summary>
    Public Sub LogCreditDateSigEvent(ByVal sChargeID As String, ByVal sMessage As String, ByVal sOldData As String, ByVal sNewData As String, ByVal sPersonID As String, ByVal sSourceType As String, ByVal sSIM As String)
        Dim rs As Integer
        Dim lMaxRow As Long
        Dim retValues(0, 0) As String
        Dim cEvent As MITAREXEvent
        Dim cEvents As MITAREXEvents
        Dim cLayer As MITAREXLayer
        Dim cTemp As New MITAREXTransType

        On Error GoTo ErrHandler
        Dim eRetCode As Integer
        With cTemp
            .Trans = "select"
            ' Source type "V" joins the charge to patient_encounter for enc_nbr and enc_id; any
            ' other type joins it to invoices for invoice_nbr and acct_id. In both cases the
            ' number is column 1 and the id is column 2.
            If sSourceType.ToUpper() = "V" Then
                .Table = "charges c left outer join patient_encounter pe on c.source_id = pe.enc_id and c.practice_id = pe.practice_id "
                .Columns = "enc_nbr, enc_id"
            Else
                .Table = .Table & "charges c left outer join invoices i on c.source_id = i.invoice_id and c.practice_id = i.practice_id "
                .Columns = "invoice_nbr, acct_id"
            End If
            ' The charge id has its apostrophes doubled; the practice id is inserted as it stands.
            .Where = "where c.charge_id = '" & Replace(sChargeID, "'", "''") & "' and c.practice_id = '" & gcMisc.PracticeID & "'"
        End With
        ' retValues is read as (column, row), so retValues(1, 1) is the encounter or invoice
        ' number and retValues(2, 1) is the id.
        eRetCode = gcMisc.Process(gcODBC.DBLoadArray(cTemp, retValues, rs, lMaxRow, Nothing))
        ' An event is written only when exactly one row matches; zero or several rows log nothing.
        If lMaxRow = 1 Then
            cLayer = gcSigEvents.MMLayers.Add(Nothing)
            cEvents = cLayer.MMEvents

            ' For encounters, source 1 is the person and source 2 is enc_id. For invoices, source
            ' 1 is acct_id and sPersonID is not used.
            If sSourceType.ToUpper() = "V" Then
                cEvents.MMSourceIDs(SourceIDConstants.mmSource1).ID = sPersonID
                cEvents.MMSourceIDs(SourceIDConstants.mmSource2).ID = retValues(2, 1)
            Else
                cEvents.MMSourceIDs(SourceIDConstants.mmSource1).ID = retValues(2, 1)
            End If

            cEvent = cEvents.Add(Nothing)
            With cEvent
                .PracticeID = gcMisc.PracticeID
                .ID = EventIDConstants.mmEventCreditDateChanged
                ' sMessage is shown as the credit amount. For example, enc_nbr 1234, SIM "X" and
                ' sMessage "10.00" give "Credit Date Changed - Enc Nbr: 1234, SIM: X, Credit Amt:
                ' 10.00".
                .Message = "Credit Date Changed - " & IIf(sSourceType.ToUpper() = "V", "Enc Nbr: " & retValues(1, 1), "Inv Nbr: " & retValues(1, 1)) & ", SIM: " & sSIM & ", Credit Amt: " & sMessage
                .OldData = sOldData
                .NewData = sNewData
            End With
            ' Save writes the queued event, and Clear empties the collection before the layer is
            ' discarded.
            With cEvents
                .Save()
                .Clear()
            End With
            ' The temporary layer is removed so that it does not stay in gcSigEvents after the
            ' call.
            gcSigEvents.MMLayers.Remove(cLayer.Index)
        End If
CleanUp:
        cEvent = Nothing
        cEvents = Nothing
        cLayer = Nothing
        Exit Sub

' On error the layer, if one was created, is removed as well, and cleanup then releases the local
' references.
ErrHandler:
        Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "LogCreditDateSigEvent")
        If Not cLayer Is Nothing Then
            gcSigEvents.MMLayers.Remove(cLayer.Index)
        End If
        GoTo CleanUp
    End Sub

#End Region

End Module
