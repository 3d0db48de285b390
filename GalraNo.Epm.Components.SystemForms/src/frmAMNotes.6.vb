#Region " Imports "

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

#End Region

#Region " frmAMNotes "

Partial Friend Class frmAMNotes
    Inherits NGEPMBaseForm

#Region " Member Variables "

#End Region

#Region " Methods "

    Private Function SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    Public Function IsPrintableNote() As Boolean
        Dim lRow As Short
        Dim lCol As Integer
        Dim sGrid(,) As String
        Dim mclsTransType As New MITAREXTransType
        Dim iRet As Short

        ReDim sGrid(0, 0)

        On Error GoTo NGEPMLModule_NGEPMModule_Err
        With mclsTransType
            .Init()
            .Trans = "select"
            .Columns = "printable"
            Select Case meMode
                Case SystemFormsNoteMode.ngSysFormOpenICSDocNote, SystemFormsNoteMode.ngSysFormNewICSDocNote
                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(msNoteID) & "' " & _
                             "and document_id = '" & SqlText(msDocID) & "'"
                Case SystemFormsNoteMode.ngSysFormOpenICSPageNote, SystemFormsNoteMode.ngSysFormNewICSPageNote
                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(msNoteID) & "' " & _
                              "and document_id = '" & SqlText(msDocID) & "' and page_id = '" & SqlText(msPageID) & "' "
                Case SystemFormsNoteMode.ngSysFormOpenChartNote, SystemFormsNoteMode.ngSysFormNewChartNote
                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(msNoteID) & "' " & _
                             "and person_id = '" & SqlText(msPersonID) & "'"
            End Select
        End With

        iRet = mcMisc.Process(mcODBC.DBLoadArray(mclsTransType, sGrid, lRow, lCol))

        If lCol = 1 Then
            IsPrintableNote = IIf(Trim(sGrid(1, 1)) <> "N", True, False)

        Else
            IsPrintableNote = False
        End If
        If (meMode = SystemFormsNoteMode.ngSysFormOpenChartNote Or meMode = SystemFormsNoteMode.ngSysFormNewChartNote) _
                And IsPrintableNote = True Then
            mbICSDocTypePrintable = True
        End If
NGEPMLModule_NGEPMModule_Exit:
        mclsTransType = Nothing
        Exit Function

NGEPMLModule_NGEPMModule_Err:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "IsPrintableNote")
        GoTo NGEPMLModule_NGEPMModule_Exit

    End Function

    Public Sub SealNote(ByVal sPersonID As String, ByVal sNoteDescription As String, ByVal sNoteID As String)
        Dim lRow As Short
        Dim lCol As Integer
        Dim sGrid(,) As String
        Dim sCaption1 As String
        Dim mclsTransType As New MITAREXTransType
        Dim iRet As Short
        Dim vVars As Object = Nothing

        ReDim sGrid(0, 0)

        On Error GoTo NGEPMLModule_NGEPMModule_Err
        If sPersonID <> vbNullString Then
            With mclsTransType
                .Init()
                .Trans = "select"
                .Table = "person"
                .Columns = "last_name, first_name, middle_name"
                .Where = "where person_id = '" & SqlText(sPersonID) & "'"
                .FormatCol(1) = TransTypeFormat.mmFormatFullNameLFM
            End With

            iRet = mcMisc.Process(mcODBC.DBLoadArray(mclsTransType, sGrid, lRow, lCol))

            If lCol = 1 Then
                sCaption1 = Trim(sGrid(1, 1))
            Else
                sCaption1 = vbNullString
            End If
        ElseIf msSourceID <> vbNullString Then
            With mclsTransType
                .Init()
                .Trans = "select"
                .Table = "person p, accounts a"
                .Columns = "last_name, first_name, middle_name"
                .Where = "where a.acct_id = '" & SqlText(msSourceID) & "' and a.practice_id = '" & SqlText(mcMisc.PracticeID) & "' " & _
                "and a.guar_id = p.person_id "
                .FormatCol(1) = TransTypeFormat.mmFormatFullNameLFM
            End With

            iRet = mcMisc.Process(mcODBC.DBLoadArray(mclsTransType, sGrid, lRow, lCol))

            If lCol = 1 Then
                sCaption1 = Trim(sGrid(1, 1))
            Else
                sCaption1 = vbNullString
            End If
        Else
            sCaption1 = vbNullString
        End If

        With mcSecurity
            .Caption1 = sCaption1
            .Caption2 = sNoteDescription
            .NoteSealed = False

            .SealNote()

            If Not .NoteSealed Then
                GoTo NGEPMLModule_NGEPMModule_Exit
            End If
        End With

        With mclsTransType
            .Init()
            .Trans = "update"
            Select Case meMode
                Case SystemFormsNoteMode.ngSysFormOpenAccountNote, SystemFormsNoteMode.ngSysFormNewAccountNote
                    .Table = "account_notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                             "and source_id = '" & SqlText(msSourceID) & "'"
                Case SystemFormsNoteMode.ngSysFormOpenEncounterNote, SystemFormsNoteMode.ngSysFormNewEncounterNote
                    .Table = "encounter_notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and enc_id = '" & SqlText(msEncounterID) & "' and " & _
                              "create_timestamp = " & mcODBC.GetDBConvert("'" & SqlText(msCreateDate) & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3")
                Case SystemFormsNoteMode.ngSysFormOpenICSDocNote, SystemFormsNoteMode.ngSysFormNewICSDocNote

                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                              "and document_id = '" & SqlText(msDocID) & "'"
                Case SystemFormsNoteMode.ngSysFormOpenICSPageNote, SystemFormsNoteMode.ngSysFormNewICSPageNote

                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                              "and document_id = '" & SqlText(msDocID) & "' and page_id = '" & SqlText(msPageID) & "' "
                Case Else
                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                             "and person_id = '" & SqlText(msPersonID) & "'"
            End Select
            .VarColumns = "lockout_ind, lockout_user_id"
            .Vars(1) = "Y"
            .Vars(2) = mcMisc.User
            .Signature = SignatureFormat.mmSigNone
        End With

        iRet = mcMisc.Process(mcODBC.DBTransSingle(vVars, mclsTransType))

NGEPMLModule_NGEPMModule_Exit:
        mclsTransType = Nothing
        Exit Sub

NGEPMLModule_NGEPMModule_Err:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "SealNote")
        GoTo NGEPMLModule_NGEPMModule_Exit
    End Sub

    Public Function IsNoteSealed(ByVal sPersonID As String, ByVal sNoteID As String) As Boolean
        Dim lRow As Short
        Dim lCol As Integer
        Dim sGrid(,) As String
        Dim mclsTransType As New MITAREXTransType
        Dim iRet As Short

        ReDim sGrid(0, 0)

        On Error GoTo NGEPMLModule_NGEPMModule_Err
        With mclsTransType
            .Init()
            .Trans = "select"
            .Columns = "lockout_ind"
            Select Case meMode
                Case SystemFormsNoteMode.ngSysFormOpenAccountNote, SystemFormsNoteMode.ngSysFormNewAccountNote
                    .Table = "account_notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                             "and source_id = '" & SqlText(msSourceID) & "'"
                Case SystemFormsNoteMode.ngSysFormOpenEncounterNote, SystemFormsNoteMode.ngSysFormNewEncounterNote
                    .Table = "encounter_notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and enc_id = '" & SqlText(msEncounterID) & "' and " & _
                              "create_timestamp = " & mcODBC.GetDBConvert("'" & SqlText(msCreateDate) & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3")
                Case SystemFormsNoteMode.ngSysFormOpenICSDocNote, SystemFormsNoteMode.ngSysFormNewICSDocNote
                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                             "and document_id = '" & SqlText(msDocID) & "'"
                Case SystemFormsNoteMode.ngSysFormOpenICSPageNote, SystemFormsNoteMode.ngSysFormNewICSPageNote
                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                              "and document_id = '" & SqlText(msDocID) & "' and page_id = '" & SqlText(msPageID) & "' "
                Case Else
                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                             "and person_id = '" & SqlText(msPersonID) & "'"
            End Select
        End With

        iRet = mcMisc.Process(mcODBC.DBLoadArray(mclsTransType, sGrid, lRow, lCol))

        If lCol = 1 Then
            IsNoteSealed = IIf(Trim(sGrid(1, 1)) = "Y", True, False)
        Else
            IsNoteSealed = False
        End If

NGEPMLModule_NGEPMModule_Exit:
        mclsTransType = Nothing
        Exit Function

NGEPMLModule_NGEPMModule_Err:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "IsNoteSealed")
        GoTo NGEPMLModule_NGEPMModule_Exit
    End Function

    Public Sub UnSealNote(ByVal sPersonID As String, ByVal sNoteDescription As String, ByVal sNoteID As String)
        Dim lRow As Short
        Dim lCol As Integer
        Dim sGrid(,) As String
        Dim sCaption1 As String
        Dim mclsTransType As New MITAREXTransType
        Dim iRet As Short
        Dim vVars As Object = Nothing

        ReDim sGrid(0, 0)

        On Error GoTo NGEPMLModule_NGEPMModule_Err
        If sPersonID <> vbNullString Then
            With mclsTransType
                .Init()
                .Trans = "select"
                .Table = "person"
                .Columns = "last_name, first_name, middle_name"
                .Where = "where person_id = '" & SqlText(sPersonID) & "'"
                .FormatCol(1) = TransTypeFormat.mmFormatFullNameLFM
            End With

            iRet = mcMisc.Process(mcODBC.DBLoadArray(mclsTransType, sGrid, lRow, lCol))

            If lCol = 1 Then
                sCaption1 = Trim(sGrid(1, 1))
            Else
                sCaption1 = vbNullString
            End If
        ElseIf msSourceID <> vbNullString Then
            With mclsTransType
                .Init()
                .Trans = "select"
                .Table = "person p, accounts a"
                .Columns = "last_name, first_name, middle_name"
                .Where = "where a.acct_id = '" & SqlText(msSourceID) & "' and a.practice_id = '" & SqlText(mcMisc.PracticeID) & "' " & _
                "and a.guar_id = p.person_id "
                .FormatCol(1) = TransTypeFormat.mmFormatFullNameLFM
            End With

            iRet = mcMisc.Process(mcODBC.DBLoadArray(mclsTransType, sGrid, lRow, lCol))

            If lCol = 1 Then
                sCaption1 = Trim(sGrid(1, 1))
            Else
                sCaption1 = vbNullString
            End If
        Else
            sCaption1 = vbNullString
        End If

        With mclsTransType
            .Init()
            .Trans = "update"
            Select Case meMode
                Case SystemFormsNoteMode.ngSysFormOpenAccountNote, SystemFormsNoteMode.ngSysFormNewAccountNote
                    .Table = "account_notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                             "and source_id = '" & SqlText(msSourceID) & "'"
                Case SystemFormsNoteMode.ngSysFormOpenEncounterNote, SystemFormsNoteMode.ngSysFormNewEncounterNote
                    .Table = "encounter_notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and enc_id = '" & SqlText(msEncounterID) & "' and " & _
                              "create_timestamp = " & mcODBC.GetDBConvert("'" & SqlText(msCreateDate) & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3")
                Case SystemFormsNoteMode.ngSysFormOpenICSDocNote, SystemFormsNoteMode.ngSysFormNewICSDocNote
                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                              "and document_id = '" & SqlText(msDocID) & "'"
                Case SystemFormsNoteMode.ngSysFormOpenICSPageNote, SystemFormsNoteMode.ngSysFormNewICSPageNote
                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                              "and document_id = '" & SqlText(msDocID) & "' and page_id = '" & SqlText(msPageID) & "' "
                Case Else
                    .Table = "notes"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and note_id = '" & SqlText(sNoteID) & "' " & _
                             "and person_id = '" & SqlText(msPersonID) & "'"
            End Select
            .VarColumns = "lockout_ind, lockout_user_id"
            .Vars(1) = "N"
            .Vars(2) = mcMisc.User
            .Signature = SignatureFormat.mmSigNone
        End With

        iRet = mcMisc.Process(mcODBC.DBTransSingle(vVars, mclsTransType))

NGEPMLModule_NGEPMModule_Exit:
        mclsTransType = Nothing
        Exit Sub

NGEPMLModule_NGEPMModule_Err:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "UnSealNote")
        GoTo NGEPMLModule_NGEPMModule_Exit
    End Sub

#End Region

#Region " Event Procedures "

    Private Sub chkNonPrintableNote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNonPrintableNote.CheckedChanged
        mbDirty = True
    End Sub

#End Region

End Class

#End Region
