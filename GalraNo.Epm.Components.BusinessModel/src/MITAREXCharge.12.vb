' Manages a charge's diagnosis data. It builds payer diagnosis mappings through a stored
' procedure, removes mappings that no longer match the charge, and logs the surviving mappings as
' significant events. It also rewrites an encounter's diagnosis or procedure-code rows from the
' in-memory collection, reloads creator and modifier details, forwards diagnosis change events,
' and voids the charge through a fuller overload. Each logged event's text is built in the shared
' strMsg before MMLogSigEvents is called and cleared afterwards. Methods with handlers record
' errors in gsErrorMessage and leave through ExitHandler, which calls gcMisc.ReRaiseError on both
' the normal and the error path.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents

Partial Public Class MITAREXCharge

    ''' <summary>
    ''' mbMapped makes calls alternate when bInitMap is False: if the flag is set, the call only
    ''' clears it and returns. bInitMap True always sets the flag and runs the full mapping, while a
    ''' call with both False runs it without touching the flag.
    ''' </summary>
    Public Sub DiagMappings(Optional ByVal bInitMap As Boolean = False, Optional ByVal bUpdateMode As Boolean = False)
        Dim aobjTrans As New MITAREXTransType
        Dim i As Short
        Dim aobjTransTS() As MITAREXTransTSType
        Dim iRowsFound As Int32
        Dim iRetVal As Integer
        Dim props() As Object
        Dim strDiagPosition As String = Nothing
        ' One GUID is generated per call and passed to both stored procedure calls, so the "C" and
        ' "V" requests share the same pi_diag_mapping_id.
        Dim sDiagMapId As String = gcODBC.CreateGUID
        Dim iCount As Short
        Dim saDiagnosis(,) As String = Nothing

        On Error GoTo ErrHandler

        If bInitMap = False Then
            If mbMapped Then
                mbMapped = False
                GoTo ExitHandler
            End If
        Else
            mbMapped = True
        End If

        ' The procedure calls run only when the charge has diagnoses; the pruning DELETE and the
        ' logging queries below run either way.
        If Diagnoses.Count > 0 Then
            'create all  mapping records
            i = 1
            Do
                ' Diagnoses is read 1-based and at most four codes are taken. Count > i - 1 is the
                ' same test as i <= Count, so with two codes "A" and "B" the string becomes "A,B"
                ' and the loop exits at i = 3.
                If Diagnoses.Count > i - 1 Then
                    ' Comparing a string to Nothing treats Nothing as empty, so no comma is added
                    ' before the first code.
                    If strDiagPosition <> Nothing Then strDiagPosition = strDiagPosition & ","
                    strDiagPosition = strDiagPosition & "" & Diagnoses(i).ICD9 & ""
                Else
                    Exit Do
                End If

                i = i + 1
            Loop While i <= 4

            ' ReDim (1) gives slots 0 and 1, and only slot 1 is filled with the single procedure
            ' call.
            ReDim aobjTransTS(1)
            aobjTransTS(1) = New MITAREXTransTSType

            With aobjTransTS(1).Procedure
                .Init()
                .ProcedureName = "ng_create_enc_payer_mappings"
                .AddParmVar("pi_enc_id", Parent.EncounterID)
                .AddParmVar("pi_practice_id", gcMisc.PracticeID)
                .AddParmVar("pi_diagnosis_code_id", strDiagPosition)
                .AddParmVar("pi_user_id", gcMisc.User)
                .AddParmVar("pi_date", VB6.Format(BeginServiceDate, "YYYYMMDD"))
                ' The two calls differ only in pi_type. The later queries read source_type 'C'
                ' rows joined to charges and 'V' rows joined to encounter_diags.
                .AddParmVar("pi_type", "C")
                .AddParmVar("pi_charge_id", Id)
                .AddParmVar("pi_diag_mapping_id", sDiagMapId)
            End With

            iRetVal = gcMisc.Process(gcODBC.DBExecManyTS(aobjTransTS, False, False))
            ' A fresh array and transaction object are built so the second call does not carry
            ' over the first call's parameters.
            ReDim aobjTransTS(1)
            aobjTransTS(1) = New MITAREXTransTSType

            With aobjTransTS(1).Procedure
                .Init()
                .ProcedureName = "ng_create_enc_payer_mappings"
                .AddParmVar("pi_enc_id", Parent.EncounterID)
                .AddParmVar("pi_practice_id", gcMisc.PracticeID)
                .AddParmVar("pi_diagnosis_code_id", strDiagPosition)
                .AddParmVar("pi_user_id", gcMisc.User)
                .AddParmVar("pi_date", VB6.Format(BeginServiceDate, "YYYYMMDD"))
                .AddParmVar("pi_type", "V")
                .AddParmVar("pi_charge_id", Id)
                .AddParmVar("pi_diag_mapping_id", sDiagMapId)
            End With
            iRetVal = gcMisc.Process(gcODBC.DBExecManyTS(aobjTransTS, False, False))
        End If
        'DELETE MAPPING RECORDS
        With aobjTrans
            .Init()
            .Trans = "DELETE"
            .Table = "encounter_diag_mappings"
            ' Deletes this charge's mapping rows whose diagnosis_code_id no longer equals any of
            ' the charge's four code columns. If all four columns are null, nothing matches and
            ' every mapping row for the charge is removed.
            .Where = "WHERE charge_id = '" & Id & "' and not exists"
            .Where = .Where & " (select icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4 from charges (nolock) where charge_id = '" & Id & "'"
            .Where = .Where & " and (encounter_diag_mappings.diagnosis_code_id = charges.icd9cm_code_id"
            .Where = .Where & " or encounter_diag_mappings.diagnosis_code_id = charges.icd9cm_code_id_2"
            .Where = .Where & " or encounter_diag_mappings.diagnosis_code_id = charges.icd9cm_code_id_3"
            .Where = .Where & " or encounter_diag_mappings.diagnosis_code_id = charges.icd9cm_code_id_4))"
        End With
        iRetVal = gcMisc.Process(gcODBC.DBTransSingle(props, aobjTrans, Nothing))

        With aobjTrans
            .Init()
            .Trans = "Select"
            ' The result array is indexed (column, row), both 1-based, in this column order.
            ' Column 5 is payer_cob, and the order by clause groups the log entries by COB level.
            .Columns = "ed.diagnosis_code_id, diag_code_map_1, diag_code_map_2, diag_code_map_3, payer_cob"
            .Table = "encounter_diag_mappings ed join charges c on ed.charge_id =c.charge_id"
            .Where = "where c.charge_id = '" & Id & "' and ed.source_type ='C'"
            .Where = .Where & " and (ed.diagnosis_code_id = c.icd9cm_code_id or ed.diagnosis_code_id = c.icd9cm_code_id_2 or ed.diagnosis_code_id = c.icd9cm_code_id_3 or ed.diagnosis_code_id = c.icd9cm_code_id_4) order by payer_cob"
        End With
        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(aobjTrans, saDiagnosis, iCount, iRowsFound, Nothing))
        If iRowsFound > 0 Then
            For i = 1 To iRowsFound
                ' Only payer_cob 1, 2 and 3 get a prefix. Any other value adds no prefix, so the
                ' message starts from strMsg's current value, which is empty after each previously
                ' logged row.
                If saDiagnosis(5, i) = "1" Then
                    strMsg = "Mapping mode charge COB1 Diagnosis "
                ElseIf saDiagnosis(5, i) = "2" Then
                    strMsg = "Mapping mode charge COB2 Diagnosis "
                ElseIf saDiagnosis(5, i) = "3" Then
                    strMsg = "Mapping mode charge COB3 Diagnosis "
                End If
                strMsg = strMsg & saDiagnosis(1, i) & " is mapped to " & saDiagnosis(2, i)
                ' The second mapped code is appended only when present, and the third only when
                ' the second is present, e.g. "…A is mapped to X, Y".
                If Not String.IsNullOrEmpty(saDiagnosis(3, i)) Then
                    strMsg = strMsg & ", " & saDiagnosis(3, i)
                    If Not String.IsNullOrEmpty(saDiagnosis(4, i)) Then
                        strMsg = strMsg & ", " & saDiagnosis(4, i)
                    End If
                End If
                ' strMsg holds the finished text when this call is made and is reset afterwards so
                ' the next row does not inherit it.
                MMLogSigEvents(EventIDConstants.EncounterChargeDiags)
                strMsg = ""
            Next
        End If
        ' In update mode the encounter-level ('V') mappings are not logged; only the charge-level
        ' rows above are.
        If Not bUpdateMode Then
            With aobjTrans
                .Init()
                .Trans = "Select"
                .Columns = "ed.diagnosis_code_id, diag_code_map_1, diag_code_map_2, diag_code_map_3, payer_cob"
                .Table = "encounter_diag_mappings ed join encounter_diags c on ed.enc_id =c.enc_id"
                .Where = "where ed.enc_id = '" & Parent.EncounterID & "' and ed.source_type ='V'"
                .Where = .Where & " and ed.diagnosis_code_id = c.icd9cm_code_id order by payer_cob"
            End With
            ' The same array and counters are reused, so iRowsFound now reflects only this second
            ' query.
            iRetVal = gcMisc.Process(gcODBC.DBLoadArray(aobjTrans, saDiagnosis, iCount, iRowsFound, Nothing))
            If iRowsFound > 0 Then
                For i = 1 To iRowsFound
                    If saDiagnosis(5, i) = "1" Then
                        strMsg = "Encounter COB1 Diagnosis "
                    ElseIf saDiagnosis(5, i) = "2" Then
                        strMsg = "Encounter COB2 Diagnosis "
                    ElseIf saDiagnosis(5, i) = "3" Then
                        strMsg = "Encounter COB3 Diagnosis "
                    End If
                    strMsg = strMsg & saDiagnosis(1, i) & " is mapped to " & saDiagnosis(2, i)
                    If Not String.IsNullOrEmpty(saDiagnosis(3, i)) Then
                        strMsg = strMsg & ", " & saDiagnosis(3, i)
                        If Not String.IsNullOrEmpty(saDiagnosis(4, i)) Then
                            strMsg = strMsg & ", " & saDiagnosis(4, i)
                        End If
                    End If
                    MMLogSigEvents(EventIDConstants.EncounterChargeDiags)
                    strMsg = ""
                Next
            End If
        End If
' Reached both after normal completion and from ErrHandler. It releases the locals, then
' ReRaiseError lets gcMisc pass on any recorded error.
ExitHandler:
        Erase aobjTransTS
        Erase props
        aobjTrans = Nothing
        strDiagPosition = vbNullString
        gcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DiagMappings")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".DiagMappings"
        GoTo ExitHandler
    End Sub

    ''' <summary>
    ''' Does work only when Parent is an encounter, both the encounter's and this charge's diagnosis
    ''' collections are non-empty, and the encounter's collection is dirty. It returns True only
    ''' when the batch returns -1.
    ''' </summary>
    Public Function ProcessEncounterDiagnoses() As Boolean
        On Error GoTo ErrHandler
        Dim aobjTransTS() As MITAREXTransTSType
        Dim iType As MITAREXBusinessEnums.DiagnosisTypeConstants
        Dim i As Short
        Dim iRetVal As Short
        Dim oDiag As MITAREXDiagnosis
        Dim oEnc As MITAREXEncounter
        Dim strSQL As String = String.Empty
        Dim strPracticeID As String = String.Empty
        Dim strEncounterID As String = String.Empty
        Dim strPersonID As String = String.Empty
        Dim j As Short
        Dim strICD9 As String = String.Empty
        Dim strDescription As String = String.Empty
        Dim plngPracticeTimeZoneID As Integer = 0

        ' The time zone reference id is stamped into both timestamp_tz columns of the inserts. It
        ' stays 0 when time zones are disabled; with no DSN the default helper is used, otherwise
        ' a helper is created for the given DSN and credentials.
        If gsDSN = vbNullString Then
            If TimeZoneDbHelper.TimeZonesEnabled Then
                Dim psdt As New ServerDateTime()
                plngPracticeTimeZoneID = psdt.ReferenceId
                psdt = Nothing
            End If
        Else
            Dim dbTimeZoneHelper As TimeZoneDbHelper.Instance = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim psdt As New ServerDateTime(dbTimeZoneHelper)
            If dbTimeZoneHelper.TimeZonesEnabled Then
                plngPracticeTimeZoneID = psdt.ReferenceId
                psdt = Nothing
            End If
        End If

        ' Slot 1 holds the DELETE and the inserts start at slot 2. With three diagnoses, the
        ' inserts fill slots 2 to 4 of the 0 to 5 array, and slots 0 and 5 stay Nothing.
        j = 1

        If TypeOf Parent Is MITAREXEncounter Then
            oEnc = Parent
            If oEnc.Diagnoses.Count < 1 Then GoTo ExitHandler
            If Diagnoses.Count < 1 Then GoTo ExitHandler
            If oEnc.Diagnoses.Dirty = True Then
                strPracticeID = oEnc.PracticeID
                strEncounterID = oEnc.EncounterID
                strPersonID = oEnc.PersonID
                ' The type of the charge's first diagnosis selects both the table to clear and the
                ' table to insert into, so every encounter diagnosis is written as that type.
                iType = Me.Diagnoses.First.DiagnosisType

                ReDim aobjTransTS(oEnc.Diagnoses.Count + 2)

                ' delete old DX
                aobjTransTS(j) = New MITAREXTransTSType
                ' Existing rows for this practice, encounter and person are deleted first, so that
                ' after the batch the table mirrors the in-memory collection exactly.
                If iType = MITAREXBusinessEnums.DiagnosisTypeConstants.mmDiagTypeDiagnostic Then
                    aobjTransTS(j) = New MITAREXTransTSType
                    With aobjTransTS(j)
                        .Sql = "DELETE FROM Encounter_diags WHERE practice_id = '" _
                                        & strPracticeID & "' and enc_id = '" _
                                        & strEncounterID & "' and person_id = '" _
                                        & strPersonID & "'"
                    End With
                ElseIf iType = MITAREXBusinessEnums.DiagnosisTypeConstants.mmDiagTypeProcedural Then
                    aobjTransTS(j) = New MITAREXTransTSType
                    With aobjTransTS(j)
                        .Sql = "DELETE FROM encounters_proc_codes WHERE practice_id = '" _
                                        & strPracticeID & "' and enc_id = '" _
                                        & strEncounterID & "' and person_id = '" _
                                        & strPersonID & "'"
                    End With
                End If

                ' create all the DX
                For Each oDiag In oEnc.Diagnoses
                    With oDiag
                        strICD9 = .ICD9
                        strDescription = .Description
                        ' The diagnosis Index becomes seq_nbr. Str adds a leading space, and
                        ' Format with "00" yields two digits, so Index 3 is written as "03".
                        i = .Index
                    End With

                    If iType = MITAREXBusinessEnums.DiagnosisTypeConstants.mmDiagTypeDiagnostic Then
                        ' Code and description pass through DBCheckSingleQuotes because they come
                        ' from user data. The same time zone id is written to both the create and
                        ' modify tz columns.
                        strSQL = "INSERT INTO Encounter_diags (practice_id, enc_id, person_id, seq_nbr, icd9cm_code_id, icd9cm_code_desc, create_timestamp_tz, modify_timestamp_tz) values ('" _
                                          & strPracticeID & "', '" _
                                          & strEncounterID & "', '" _
                                          & strPersonID & "', '" _
                                          & VB6.Format(Str(i), "00") & "', '" _
                                          & gcODBC.DBCheckSingleQuotes(strICD9) & "', '" _
                                          & gcODBC.DBCheckSingleQuotes(strDescription) & "', " _
                                          & plngPracticeTimeZoneID & ", " _
                                          & plngPracticeTimeZoneID & ")"
                    ElseIf iType = MITAREXBusinessEnums.DiagnosisTypeConstants.mmDiagTypeProcedural Then
                        strSQL = "INSERT INTO encounters_proc_codes (practice_id, enc_id, person_id, seq_nbr, icd9cm_proc_code_id, icd9cm_proc_code_desc, create_timestamp_tz, modify_timestamp_tz) values ('" _
                                          & strPracticeID & "', '" _
                                          & strEncounterID & "', '" _
                                          & strPersonID & "', '" _
                                          & VB6.Format(Str(i), "00") & "', '" _
                                          & gcODBC.DBCheckSingleQuotes(strICD9) & "', '" _
                                          & gcODBC.DBCheckSingleQuotes(strDescription) & "', " _
                                          & plngPracticeTimeZoneID & ", " _
                                          & plngPracticeTimeZoneID & ")"
                    End If

                    ' j is advanced before the assignment so the first insert lands in slot 2,
                    ' after the DELETE in slot 1.
                    j = j + 1
                    aobjTransTS(j) = New MITAREXTransTSType
                    aobjTransTS(j).Sql = strSQL
                    aobjTransTS(j).Signature = SignatureFormat.sfNoSignature
                Next
                oDiag = Nothing

                ' The array bound is Count + 2 with Count at least 1, so this test holds whenever
                ' this point is reached.
                If UBound(aobjTransTS) > 0 Then
                    iRetVal = gcMisc.Process(gcODBC.DBExecManyTS(aobjTransTS, False, False))
                    ' A return of -1 marks a successful batch. The collection is then reloaded
                    ' from the database so it reflects the rows just written, a checkpoint is set,
                    ' and a playbook message is posted for the encounter and person.
                    If iRetVal = -1 Then
                        oEnc.Diagnoses.Load(oEnc)  'refresh everything
                        oEnc.Diagnoses.SetCheckPoint()
                        ProcessEncounterDiagnoses = True
                        Call gcPlayBook.MMPostMessage(QBCalls.qbefCmdDefault, Nothing, strEncounterID, strPersonID)
                    End If
                End If
            End If
        End If
ExitHandler:
        Erase aobjTransTS
        oDiag = Nothing
        oEnc = Nothing
        gcMisc.ReRaiseError()
        Exit Function
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessEncounterDiagnoses")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".ProcessEncounterDiagnoses"
        GoTo ExitHandler
    End Function

    ''' <summary>
    ''' Loads the creator and modifier names and timestamps for this charge, filtered by practice
    ''' and, when a parent id is known, by source_id. Encounters supply EncounterID and other
    ''' parents supply Id. This method has no error handler of its own.
    ''' </summary>
    Public Sub RefreshUserDateTime()
        Dim saTemp(,) As String
        Dim iMaxD As Short
        Dim iMaxR As Integer
        Dim aobjTrans As New MITAREXTransType
        Dim iRetVal As Short
        Dim strParentId As String = String.Empty

        With aobjTrans
            .Trans = "SELECT"
            .Table = "charges c "
            .Table = .Table & "LEFT JOIN user_mstr um ON c.created_by = um.user_id "
            .Table = .Table & "LEFT JOIN user_mstr um2 ON c.modified_by = um2.user_id "
            .Columns = "um.first_name, um.mi, um.last_name, c.create_timestamp, c.create_timestamp_tz, um2.first_name, um2.mi, um2.last_name, c.modify_timestamp, c.modify_timestamp_tz "
            .Where = "WHERE c.practice_id = '" & gcMisc.PracticeID & "' "
            .Where = .Where & "AND c.charge_id = '" & Id & "' "
            If Not Parent Is Nothing Then
                If TypeOf Parent Is MITAREXEncounter Then
                    strParentId = Parent.EncounterID
                Else
                    strParentId = Parent.Id
                End If
                If strParentId <> vbNullString Then
                    .Where = .Where & "AND c.source_id = '" & strParentId & "' "
                End If
            End If
            ' Only the name and timestamp columns listed here get explicit formats. The timestamp
            ' columns 4 and 9 use the date format, while the tz columns 5 and 10 are loaded but
            ' not read below.
            .FormatCol(1) = TransTypeFormat.tsString
            .FormatCol(4) = TransTypeFormat.tsStringDTFUse
            .FormatCol(6) = TransTypeFormat.tsString
            .FormatCol(9) = TransTypeFormat.tsStringDTFUse
        End With
        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(aobjTrans, saTemp, iMaxD, iMaxR, Nothing))

        ' The properties are updated only when exactly one row comes back; zero or several rows
        ' leave the current values unchanged.
        If iMaxR = 1 Then
            ' The first, middle and last names are joined, and one pass of Replace collapses
            ' double spaces. An empty first name and middle initial give "  Lee", which becomes "
            ' Lee" and is then trimmed to "Lee".
            Creator = Trim$(Replace(Trim$(saTemp(1, 1)) & " " & Trim$(saTemp(2, 1)) & " " & Trim$(saTemp(3, 1)), "  ", " "))
            CreateDate = Trim$(saTemp(4, 1))
            Signature = Trim$(Replace(Trim$(saTemp(6, 1)) & " " & Trim$(saTemp(7, 1)) & " " & Trim$(saTemp(8, 1)), "  ", " "))
            ModDate = Trim$(saTemp(9, 1))
        End If

        aobjTrans = Nothing
    End Sub

    ''' <summary>
    ''' Re-raises the child collection's Change event as this charge's DiagnosisChange, with the
    ''' same code and index.
    ''' </summary>
    Private Sub mobjDiagnoses_Change(ICD9Code As String, iIndex As Short) Handles mobjDiagnoses.Change
        RaiseEvent DiagnosisChange(ICD9Code, iIndex)
    End Sub

    Public Function Void(Optional bPrompt As Boolean = True, Optional bExecuteSQL As Boolean = True, Optional ByRef RetaobjTransTS() As MITAREXTransTSType = Nothing, Optional bEncounterVoidMode As Boolean = False) As Boolean
        Dim saICD(,) As String = Nothing
        ' Delegates to the fuller overload with an empty ICD array and False as the last argument,
        ' passing RetaobjTransTS by reference so the overload can fill it for the caller.
        Void = Void(saICD, bPrompt, bExecuteSQL, RetaobjTransTS, bEncounterVoidMode, False)

    End Function
End Class
