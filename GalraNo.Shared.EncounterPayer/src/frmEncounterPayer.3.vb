' Handles payer checks and their side effects for the encounter's payer list in mclstPayers:
' removal by drag and drop, a Medicare age check, creating a note from the first payer's note
' template, and building a co-pay message with lookups into the cached encounter copay table
' masEncounterCopay. Most queries run through the shared transaction mtTrans and fill the shared
' masSQLData, miNumCols and mlNumRows. Each query therefore overwrites the previous results, and
' the order of loads decides what later lines read. Every value placed inside a quoted SQL literal
' goes through SqlString first. Errors are reported through gcMisc.MMErrorMsg, except in
' AddSelectedWordNote, which only cleans up.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Claims.Misc

Partial Class frmEncounterPayer

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    '6-16-06, Bug 24175

#End Region


    '#55885 - allow user can remove payer by drag and drop
    Private Sub lstRelations_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' A drop reuses the Remove button's handler, so it removes a payer by the same path and
        ' rules as clicking Remove.
        cmdRemove_ClickEvent(cmdRemove, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Returns True only when the patient is 65 or older and none of the listed payers has the
    ''' Medicare claim type. A blank birth date, an age under 65, a missing person row or any
    ''' Medicare payer gives False. On an error it reports and returns whatever value had been
    ''' assigned so far.
    ''' </summary>
    Private Function SQLMedicare() As Boolean
        'task #44509
        'changed version to change flow 
        'changed to change pay BR

        Dim lCnt As Short
        Dim lRtn As Short
        Dim gcCommon As New GalraNo.Epm.Components.Claims.Misc.MITAREXClaimMisc
        On Error GoTo ErrorHandler
        SQLMedicare = False
        'getting person's age Task #52506
        mtTrans.Init()
        mtTrans.Trans = "Select"
        mtTrans.Columns = "date_of_birth"
        mtTrans.Table = "person"
        mtTrans.Where = "where person_id = '" & SqlString(msPersonID) & "'"
        lRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows))
        ' Without a person row the age cannot be checked, so the user is warned and False is
        ' returned.
        If mlNumRows = 0 Then
            lRtn = gcMisc.ShowMessageBox("Database Integrity Issue: Person ID not found!" & vbNewLine & _
                    "Person ID = " & msPersonID, MsgBoxStyle.Critical)
            Exit Function
        End If
        'check Cond if the patient age is < 65 Task #52506
        If Len(Trim(masSQLData(1, 1))) > 0 Then
            ' The database date comes back in the same fixed-width YYYYMMDD form as the computed
            ' date, so a plain string comparison orders the two correctly.
            Dim sToday As String = gcODBC.DBGetDateTime("YYYYMMDD") 'New way 
            Dim sAgeChk As String
            ' date_of_birth is read as YYYYMMDD and rebuilt as MM/DD/YYYY for CDate; for example
            ' 19550310 becomes 03/10/1955.
            Dim sDOB As String = Mid(masSQLData(1, 1), 5, 2) & "/" & Mid(masSQLData(1, 1), 7, 2) & "/" & Strings.Left(masSQLData(1, 1), 4)
            ' Adding 65 years and formatting back gives the 65th birthday, e.g. 20200310. With
            ' today 20240101 the test below passes because that birthday is not after today.
            sAgeChk = VB6.Format(DateAdd(DateInterval.Year, 65, CDate(sDOB)), "YYYYMMDD")
            'Checked if the patient is greater than or equal to 65 if yes the write else return false
            '(#47842) added condition to check before age
            '#5365 changed condition to check before age
            If sAgeChk <= sToday Then
                ' Each payer's column 0 is looked up in payer_mstr filtered to the Medicare claim
                ' type, so a returned row means that payer is Medicare.
                For lCnt = 0 To mclstPayers.ListCount - 1
                    Dim sPayerMapping As String = mclstPayers.TextMatrix(lCnt, 0)
                    mtTrans.Init()
                    mtTrans.Trans = "Select"
                    mtTrans.Columns = "claim_type"
                    mtTrans.Table = "payer_mstr"
                    mtTrans.Where = "where payer_id = '" & SqlString(sPayerMapping) & "' and claim_type = '" & SqlString(gcCommon.ClaimType(ClaimTypeEnum.Medicare)) & "'"
                    ' This load overwrites masSQLData and mlNumRows, but the birth date has
                    ' already been used and is not read again.
                    lRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows))

                    ' No row means the payer is not Medicare and the scan goes on; the first
                    ' Medicare payer ends the function with False.
                    If mlNumRows = 0 Then
                        SQLMedicare = True
                    Else
                        SQLMedicare = False
                        Exit Function
                    End If
                Next lCnt
                ' Reached only when no payer matched, including when the payer list is empty.
                SQLMedicare = True
                Exit Function
            End If
        End If
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SQLMedicare")

    End Function

    ''' <summary>
    ''' Adds a notes row for the current person and encounter, built from the first note template
    ''' linked to the first payer for the current practice. It then posts a message carrying the new
    ''' IDs and the SQL of the insert. Nothing happens when there are no payers, the first payer ID
    ''' is empty, or no undeleted template is linked. Errors jump to CleanUp without a message.
    ''' </summary>
    Private Sub AddSelectedWordNote()
        Dim ms_NoteTemplateID As String = String.Empty
        Dim ms_NoteID As String = String.Empty
        Dim ms_Error As String = String.Empty
        Dim ms_Description As String = String.Empty
        Dim ms_NoteTemplates As String = String.Empty
        Dim ms_ImageID As String = String.Empty
        Dim msData(,) As String
        Dim m_iResp As Short
        Dim mliNumNoteColumns As Short
        Dim miNumNoteRows As Integer
        Dim mvarData() As Object
        Dim ms_PayerID As String = String.Empty
        Dim ms_NoteTemplatePayer As String = String.Empty
        Dim tPayerTemplates As MITAREXTransType
        Dim mtTranType As New MITAREXTransType
        On Error GoTo ErrorHandler
        msData = Nothing
        mvarData = Nothing
        ' Only row 0 of the payer list is used; templates of the other payers are ignored.
        If mclstPayers.ListCount > 0 Then
            ms_PayerID = mclstPayers.TextMatrix(0, 0)
        Else
            ms_PayerID = Nothing
        End If
        If Len(ms_PayerID) = 0 Then
        Else
            tPayerTemplates = New MITAREXTransType
            With tPayerTemplates
                .Init()
                .Trans = "select"
                .Table = "note_templates"
                .Columns = "note_template_id, image_id, description"
                ' A template counts when delete_ind is null or anything but Y and practice_payers
                ' links it to this payer in the current practice. Sorting by description makes row
                ' 1 the alphabetically first template.
                .Where = "where (delete_ind IS NULL or delete_ind <> 'Y') " & _
                        " and note_template_id IN (select note_template_id from " & _
                        "practice_payers where payer_id = '" & SqlString(ms_PayerID) & "' and practice_id = '" & SqlString(gcMisc.PracticeID) & "')"
                .OrderBy = "order by description"
            End With
            'Load transaction array with Select Statement
            m_iResp = gcMisc.Process(gcODBC.DBLoadArray(tPayerTemplates, msData, mliNumNoteColumns, miNumNoteRows))

            If miNumNoteRows <= 0 Then
                GoTo CleanUp
            End If

            ms_ImageID = gcODBC.CreateGUID
            ms_NoteID = gcODBC.CreateGUID
            ms_Description = UCase(gcMisc.NotesClinical)
            ' Row 1 supplies column 1 note_template_id, column 2 image_id and column 3
            ' description. The note's description is the template description, a space, then the
            ' current database date-time.
            ms_NoteTemplates = msData(3, 1) & " " & gcODBC.DBGetDateTime("NOW")
            ms_NoteTemplateID = msData(1, 1)
            ' The template's image_id goes to DBReadBinary with ms_Error as the second argument;
            ' whatever ms_Error then holds is forwarded in the posted message.
            m_iResp = gcODBC.DBReadBinary(msData(2, 1), ms_Error)

            With mtTranType
                .Init()
                .Trans = "INSERT"
                .Table = "notes"
                ' Vars match VarColumns by position, so Vars(4), the uppercased clinical-notes
                ' name, fills folder_id and Vars(5), the template description with time, fills
                ' description. Reordering either list changes which column gets which value.
                .VarColumns = "practice_id, person_id, note_id, folder_id, description, image_id, delete_ind, note_template_id, encounter_id"
                .Vars(1) = gcMisc.PracticeID
                .Vars(2) = msPersonID
                .Vars(3) = ms_NoteID
                .Vars(4) = UCase(ms_Description)
                .Vars(5) = ms_NoteTemplates
                .Vars(6) = ms_ImageID
                .Vars(7) = "N"
                .Vars(8) = ms_NoteTemplateID
                .Vars(9) = msEncounterID

                .Signature = SignatureFormat.PAD
                .GenSQL = True
            End With
            Erase mvarData
            ' mvarData is replaced by a fresh two-slot array before it is passed to DBTransSingle.
            ReDim mvarData(1)
            m_iResp = gcMisc.Process(gcODBC.DBTransSingle(mvarData, mtTranType, Nothing))
            '16569 - Add the speller message
            ms_NoteTemplatePayer = mtTranType.Sql
            ' The message carries the encounter, the person, the patient name from lblPatName, the
            ' DBReadBinary output, the note description, the folder name, the SQL text, the image
            ' ID and the template ID.
            gcPlaybook.MMPostMessage(QBCalls.mmWRAddMSWordNote, Nothing, _
                    msEncounterID, _
                    msPersonID, _
                    lblPatName.Text, _
                    ms_Error, _
                    ms_NoteTemplates, _
                    ms_Description, _
                    ms_NoteTemplatePayer, _
                    ms_ImageID, _
                    False, _
                    ms_NoteTemplateID, _
                    False)
        End If

' Reached after normal completion and from the error handler, so the transaction objects and
' arrays are released on every path.
CleanUp:
        '#1711278
        tPayerTemplates = Nothing
        mtTranType = Nothing
        Erase mvarData
        Erase msData
        Exit Sub
ErrorHandler:
        GoTo CleanUp
    End Sub

    ''' <summary>
    ''' Builds the co-pay reminder for the first payer in mclstPayers, or returns Nothing when there
    ''' is no payer or no co-pay applies. The amount comes from the first source found: a specialty
    ''' copay (only with the enterprise preference on), the cached encounter copay, a policy-number
    ''' override, then practice_payers_person or person_payer. With the global medical payment
    ''' copays preference on, it also copies person_payer values into a new practice_payers_person
    ''' row for each listed payer that lacks one.
    ''' </summary>
    Private Function CopayCheck() As String
        Dim lRtn As Short
        Dim sPayerID As String = String.Empty
        Dim sPData As String = String.Empty
        Dim sPayerPerID As String = String.Empty
        Dim sStatus As String = String.Empty
        Dim sCopay As String = String.Empty
        Dim sCopayReq As String = String.Empty
        Dim lCnt As Short
        Dim sCacheCopay As String = String.Empty
        Dim bSpecCopayExists As Boolean
        Dim lSpecCopayCount As Integer
        Dim ms_SQL As String = String.Empty
        Dim tData() As MITAREXTransTSType
        Dim msData(,) As String
        Dim bDefaultExempt As Boolean
        Dim sCCode As String = String.Empty

        On Error GoTo ErrorHandler
        msData = Nothing
        bDefaultExempt = False
        '6-16-06, Bug 24175
        If mclstPayers.ListCount > 0 Then
            ' Column 0 holds the payer ID, column 1 the value written and shown as person_id, and
            ' column 2 the person_payer_id; column 6 of row 0 starts the message text.
            sPayerID = mclstPayers.TextMatrix(0, 0)
            sPData = mclstPayers.TextMatrix(0, 1)
            sPayerPerID = mclstPayers.TextMatrix(0, 2)

            'Text returned will contain question
            With mtTrans
                .Init()
                .Trans = "Select"
                .Columns = "copay_ind, disp_override_pol_nbr_ind"
                .Table = "payer_mstr"
                .Where = "where payer_id = '" & SqlString(sPayerID) & "'"
            End With
            lRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows))

            ' A missing payer is reported but the function continues with no copay_ind and no
            ' override source, so a later message can come only from a person_payer amount.
            If mlNumRows = 0 Then
                lRtn = gcMisc.ShowMessageBox("Payer not found.", MsgBoxStyle.Critical)
            Else
                bSpecCopayExists = False
                sStatus = RTrim(UCase(masSQLData(1, 1)))   'dbo.payer_mstr.copay_ind
                sCCode = RTrim(UCase(masSQLData(2, 1))) 'dbo.payer_mstr.disp_override_pol_nbr_ind

                'Only look for specialty copay if appropriate setting is turned on
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SpecialtySpecificCopays, False) Then
                    'Look for specialty copay (if any)
                    sCacheCopay = MMGetSpecialtyCopay(sPayerPerID, sPayerPerID)
                    ' An empty specialty result counts as none, so the encounter cache is tried
                    ' next.
                    If Len(sCacheCopay) > 0 Then
                        bSpecCopayExists = True
                    End If
                End If
                'if no specialty copay is found then get the encounter level copay amount
                If Not bSpecCopayExists Then
                    sCacheCopay = MMGetCachedEncounterCopay(sPayerPerID)
                End If
                If Len(sCacheCopay) > 0 Then
                    '#322165, If an Encounter Patient Copay Override exists, insert its amount into
                    'the 1st row of the data array (SQL cols: patient_copay_amt, payer_order, validation_type)
                    Erase masSQLData
                    ReDim masSQLData(3, 1)      'restore the 2-D array to the original size
                    masSQLData(1, 1) = sCacheCopay
                    ' Percent is set to 0 and copay_type left empty, so the formatting below
                    ' treats the cached value as a dollar amount, never a percent.
                    masSQLData(2, 1) = "0"
                    masSQLData(3, 1) = Nothing

                    bSpecCopayExists = True
                End If

                If Not bSpecCopayExists Then
                    'Get default amount from the payer order record applied to the encounter
                    If sCCode = "Y" Then
                        'Load transaction array with Select Statement
                        With mtTrans
                            .Init()
                            .Trans = "SELECT"
                            ' The literal 0 and '' columns give this result the same three-column
                            ' shape as the other sources: amount, percent, type.
                            .Columns = "patient_copay_amt,0,'' "
                            .Table = "person_payers_pat_pol_nbrs "
                            .Where = "WHERE person_id = '" & SqlString(msPersonID) & "' AND person_payer_id = '" & SqlString(sPayerPerID) & "'"
                        End With
                        lRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows))
                        ' Only exactly one row with a non-blank amount counts; zero or several
                        ' rows fall through to the later sources.
                        If mlNumRows = 1 Then
                            'Task #67544 Added Trim to the check for mtrans
                            If Trim(masSQLData(1, 1)) <> Nothing Then
                                bSpecCopayExists = True
                            End If
                        End If
                    End If
                End If

            End If

            Dim bAddThirdPayer As Boolean = True

            If bSpecCopayExists Then
                ' mlNumRows is saved because the queries below overwrite it; it is restored before
                ' the not-found check so a found override is not reported as missing.
                lSpecCopayCount = mlNumRows
            End If

            If gcODBC.GetPracticePref(PreferenceKeyID.PracticeGlobalMedicalPaymentCopays, False) Then
                ' Payers are visited from last to first, so the final pass is row 0. Without an
                ' override source, masSQLData and mlNumRows end up holding the first payer's copay
                ' row for the message below.
                For lCnt = mclstPayers.ListCount - 1 To 0 Step -1
                    sPayerID = mclstPayers.TextMatrix(lCnt, 0)
                    sPData = mclstPayers.TextMatrix(lCnt, 1)
                    sPayerPerID = mclstPayers.TextMatrix(lCnt, 2)

                    mtTrans.Init()
                    mtTrans.Trans = "Select"
                    mtTrans.Columns = "copay_amt, copay_percent, copay_type"
                    mtTrans.Table = "practice_payers_person"
                    mtTrans.Where = "WHERE person_payer_id = '" & SqlString(sPayerPerID) & "'" &
                                    " AND practice_id = '" & SqlString(gcMisc.PracticeID) & "'"
                    'cannot use MMLoadTransArray because Cancels won't format data as expected.
                    mtTrans.FormatCol(1) = TransTypeFormat.mmFormatText        'maintain this type of transtype
                    mtTrans.FormatCol(2) = TransTypeFormat.mmFormatText        'maintain this type of transtype
                    mtTrans.FormatCol(3) = TransTypeFormat.mmFormatText        'maintain this type of transtype 

                    ' With an override source, results go to the local msData so masSQLData keeps
                    ' the override amount.
                    If bSpecCopayExists Then
                        lRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, msData, miNumCols, mlNumRows))
                    Else
                        lRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows))
                    End If

                    ' No practice-level row for this payer, so its person_payer values are read
                    ' and copied into a new practice_payers_person row.
                    If mlNumRows = 0 Then
                        'Pull from payer order
                        mtTrans.Init()
                        mtTrans.Trans = "Select"
                        mtTrans.Columns = "copay_amt, copay_percent, copay_type, deductible_amt, precert_ind, verify_ind, notify_ind "
                        mtTrans.Table = "person_payer"
                        mtTrans.Where = "WHERE person_payer_id = '" & SqlString(sPayerPerID) & "'"
                        mtTrans.FormatCol(1) = TransTypeFormat.mmFormatText        'maintain this type of transtype
                        mtTrans.FormatCol(2) = TransTypeFormat.mmFormatText        'maintain this type of transtype
                        mtTrans.FormatCol(3) = TransTypeFormat.mmFormatText        'maintain this type of transtype
                        mtTrans.FormatCol(4) = TransTypeFormat.mmFormatText        'maintain this type of transtype
                        If bSpecCopayExists Then
                            lRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, msData, miNumCols, mlNumRows))
                        Else
                            lRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows))
                        End If


                        ' Inserts only when exactly one person_payer row exists. Result columns
                        ' map as 1 copay_amt, 2 copay_percent, 3 copay_type, 4 deductible_amt, 5
                        ' precert_ind, 6 verify_ind, 7 notify_ind; fields 1, 2 and 4 are placed
                        ' without quotes.
                        If mlNumRows = 1 Then
                            If bSpecCopayExists Then
                                ms_SQL = "Insert into practice_payers_person(person_id, payer_id, person_payer_id, practice_id, copay_amt, deductible, notify_ind, verify_ind, precert_ind, copay_percent, copay_type, create_timestamp, created_by, modify_timestamp, modified_by) VALUES ("
                                ms_SQL = ms_SQL & "'" & SqlString(sPData) & "', "
                                ms_SQL = ms_SQL & "'" & SqlString(sPayerID) & "', "
                                ms_SQL = ms_SQL & "'" & SqlString(sPayerPerID) & "', "
                                ms_SQL = ms_SQL & "'" & SqlString(gcMisc.PracticeID) & "', "
                                ms_SQL = ms_SQL & msData(1, 1) & ", "
                                ms_SQL = ms_SQL & msData(4, 1) & ", "
                                ms_SQL = ms_SQL & "'" & SqlString(msData(7, 1)) & "', "
                                ms_SQL = ms_SQL & "'" & SqlString(msData(6, 1)) & "', "
                                ms_SQL = ms_SQL & "'" & SqlString(msData(5, 1)) & "', "
                                ms_SQL = ms_SQL & msData(2, 1) & ", "
                                ms_SQL = ms_SQL & "'" & SqlString(msData(3, 1)) & "', "
                                ms_SQL = ms_SQL & "GETDATE(), "
                                ms_SQL = ms_SQL & "" & gcMisc.User & ", "
                                ms_SQL = ms_SQL & "GETDATE() , "
                                ms_SQL = ms_SQL & "" & gcMisc.User & ") "
                            Else
                                ' Same statement, built from masSQLData because no override source
                                ' was found.
                                ms_SQL = "Insert into practice_payers_person(person_id, payer_id, person_payer_id, practice_id, copay_amt, deductible, notify_ind, verify_ind, precert_ind, copay_percent, copay_type, create_timestamp, created_by, modify_timestamp, modified_by) VALUES ("
                                ms_SQL = ms_SQL & "'" & SqlString(sPData) & "', "
                                ms_SQL = ms_SQL & "'" & SqlString(sPayerID) & "', "
                                ms_SQL = ms_SQL & "'" & SqlString(sPayerPerID) & "', "
                                ms_SQL = ms_SQL & "'" & SqlString(gcMisc.PracticeID) & "', "
                                ms_SQL = ms_SQL & masSQLData(1, 1) & ", "
                                ms_SQL = ms_SQL & masSQLData(4, 1) & ", "
                                ms_SQL = ms_SQL & "'" & SqlString(masSQLData(7, 1)) & "', "
                                ms_SQL = ms_SQL & "'" & SqlString(masSQLData(6, 1)) & "', "
                                ms_SQL = ms_SQL & "'" & SqlString(masSQLData(5, 1)) & "', "
                                ms_SQL = ms_SQL & masSQLData(2, 1) & ", "
                                ms_SQL = ms_SQL & "'" & SqlString(masSQLData(3, 1)) & "', "
                                ms_SQL = ms_SQL & "GETDATE(), "
                                ms_SQL = ms_SQL & "" & gcMisc.User & ", "
                                ms_SQL = ms_SQL & "GETDATE() , "
                                ms_SQL = ms_SQL & "" & gcMisc.User & ") "
                            End If
                            ' The statement goes into slot 1 of a fresh array for DBExecManyTS,
                            ' and the array is cleared after each payer.
                            ReDim tData(1)
                            tData(1) = New MITAREXTransTSType
                            tData(1).Sql = ms_SQL
                            lRtn = gcMisc.Process(gcODBC.DBExecManyTS(tData))
                            Array.Clear(tData, 0, tData.Length)
                        End If
                    End If
                Next lCnt

            Else
                'Copay amount not found for the person_payer record!
                If Not bSpecCopayExists Then
                    ' With the preference off, only the first payer's person_payer copay fields
                    ' load; sPayerPerID still holds row 0 because the loop did not run.
                    mtTrans.Init()
                    mtTrans.Trans = "Select"
                    mtTrans.Columns = "copay_amt, copay_percent, copay_type"
                    mtTrans.Table = "person_payer"
                    mtTrans.Where = "where person_payer_id = '" & SqlString(sPayerPerID) & "'"
                    lRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows)) 'If we are here we have not already loaded this exact information 
                End If
            End If

            If bSpecCopayExists Then
                mlNumRows = lSpecCopayCount
            End If

            ' With zero rows sCopay stays empty, so only the copay_ind check below can still give
            ' a message.
            If mlNumRows = 0 Then
                lRtn = gcMisc.ShowMessageBox("Data integrity issue:  person_payer record not found." & vbNewLine & _
                        "person_payer.payer_id = " & sPayerID & vbNewLine & _
                        "person_payer.person_id = " & sPData, MsgBoxStyle.Critical)
            Else
                ' copay_type 1 formats copay_percent as a whole number shown as a percent, e.g. 20
                ' stays 20. Any other type formats copay_amt with two decimals, e.g. 15 becomes
                ' 15.00.
                If Trim(masSQLData(3, 1)) = "1" Then
                    sCopay = VB6.Format(RTrim(masSQLData(2, 1)), "###0")
                Else
                    sCopay = VB6.Format(RTrim(masSQLData(1, 1)), "#######.00")
                End If

            End If

            sCopayReq = Nothing

            ' A zero amount formats as .00, which Val reads as 0. It then falls to the generic
            ' message when copay_ind is Y; otherwise the result stays Nothing.
            If Val(sCopay) > 0 Then
                If Trim(masSQLData(3, 1)) = "1" Then
                    sCopayReq = mclstPayers.TextMatrix(0, 6) & " requires a  co-pay percent of " & _
                            Trim(sCopay) & "%"
                Else
                    sCopayReq = mclstPayers.TextMatrix(0, 6) & " requires a co-payment of $" & _
                            Trim(sCopay)
                End If
            ElseIf sStatus = "Y" Then
                sCopayReq = "This plan requires a co-payment.  Check the insurance card or " & _
                        "with the practice to determine the amount."
            End If

        End If
CleanUp:
        ' Reached on success and after an error, so the caller gets whatever message was built,
        ' which is Nothing if the failure came before it was set.
        CopayCheck = sCopayReq
        Erase msData
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CopayCheck")
        GoTo CleanUp

    End Function
    ''' <summary>
    ''' Scans masEncounterCopay, whose row 1 holds person_payer_id and row 2 the copay, from column
    ''' 1 to its upper bound. The first matching column wins, column 0 is never checked, and no
    ''' match returns Nothing.
    ''' </summary>
    Private Function MMGetCachedEncounterCopay(ByRef sPersonPayerID As String) As String
        On Error GoTo ErrorHandler
        Dim lEncounterCount As Short

        For lEncounterCount = 1 To UBound(masEncounterCopay, 2)
            If sPersonPayerID = masEncounterCopay(1, lEncounterCount) Then
                MMGetCachedEncounterCopay = masEncounterCopay(2, lEncounterCount)
                Exit Function
            End If
        Next
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMGetCachedEncounterCopay")

    End Function
    ''' <summary>
    ''' Reads encounter_copay_amt for this practice, person payer and current encounter, returning
    ''' the trimmed first row or Nothing. An empty ID skips the query. It writes the shared
    ''' miNumCols and mlNumRows, so callers that rely on those must read them first.
    ''' </summary>
    Private Function MMGetEncounterCopay(ByRef sPersonPayerID As String) As String
        On Error GoTo ErrorHandler
        Dim lRtn As Short
        Dim sEncounterCopay As String
        Dim msData(,) As String = Nothing

        If sPersonPayerID = Nothing Then
            GoTo CleanUp
        End If
        'Get copay from encounter payer record
        mtTrans.Init()
        mtTrans.Trans = "Select"
        mtTrans.Columns = "encounter_copay_amt"
        mtTrans.Table = "encounter_payer"
        mtTrans.Where = "where practice_id = '" & SqlString(gcMisc.PracticeID) & "' " & _
                 "and person_payer_id = '" & SqlString(sPersonPayerID) & "' " & _
                 "and enc_id = '" & SqlString(msEncounterID) & "'"
        lRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, msData, miNumCols, mlNumRows)) 'If data is already in memory, this should be fast

        If mlNumRows > 0 Then
            sEncounterCopay = Trim(msData(1, 1))
        End If

CleanUp:
        Erase msData
        MMGetEncounterCopay = sEncounterCopay
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMGetEncounterCopay")
        GoTo CleanUp
    End Function
    ''' <summary>
    ''' Reads the exempt flag from row 3 of masEncounterCopay for the first column whose row 1
    ''' matches. A non-empty flag goes through CBool, e.g. "1" gives True and "0" False, and a value
    ''' CBool rejects is reported and returns False. An empty flag stops the search with False, even
    ''' if a later column has the same ID.
    ''' </summary>
    Private Function MMGetCachedEncounterCopayExempt(ByRef sPersonPayerID As String) As Boolean
        On Error GoTo ErrorHandler
        Dim lEncounterCount As Short
        MMGetCachedEncounterCopayExempt = False

        For lEncounterCount = 1 To UBound(masEncounterCopay, 2)
            If sPersonPayerID = masEncounterCopay(1, lEncounterCount) Then
                If masEncounterCopay(3, lEncounterCount) <> Nothing Then
                    MMGetCachedEncounterCopayExempt = CBool(masEncounterCopay(3, lEncounterCount))
                    Exit Function
                Else
                    Exit For
                End If
            End If
        Next
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMGetCachedEncounterCopayExempt")

    End Function
    ''' <summary>
    ''' Doubles each apostrophe so the value can sit inside a single-quoted SQL literal, e.g. it's
    ''' becomes it''s.
    ''' </summary>
    Private Function SqlString(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function
End Class
