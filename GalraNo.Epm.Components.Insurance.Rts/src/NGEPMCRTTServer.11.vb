' Copies eligibility benefit rows and their nested loop segments from two temporary tables into
' permanent eligibility-reference tables, writes one response header row, and holds helpers for
' SQL quoting, XML node text and error logging. LoadEBInformation first bulk-copies the benefit
' rows with a single INSERT…SELECT. It then reads each benefit's loop rows in id_num order and
' batches one INSERT or UPDATE per row. Both loads share the mcTrans builder, which is
' re-initialised before each use. In silent or batch mode, database errors go to
' UpdateEligRefStatusError and WriteRTCErrorLog; otherwise they go to mcMisc.MMErrorMsg.
Imports GalraNo.Epm.Base
Imports System.Diagnostics
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Action
Imports System.Text
Imports System.Xml

Partial Public Class NGEPMCRTTServer
    Inherits NGEPMBase

#Region " Private Variables "

    'Response Information
    'Eligibility Reference Specific Information

    'EB Reference Specific Information
    'Odbc Collection objects

#End Region


    ''' <summary>
    ''' Load the EB Information
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadEBInformation()
        Dim iColCount As Integer
        Dim lRowCount As Long
        Dim iIndex As Integer
        Dim iResultTypeCount As Integer
        Dim cTrans As MITAREXTransTSType()
        Dim psArray(,) As String = Nothing
        Dim psLoopArray(,) As String = Nothing
        Dim iRC As Integer
        Dim iMsgSeq As Integer
        Dim iLSSeq As Integer
        Dim iRefSeq As Integer
        Dim iPerSeq As Integer
        Dim iDTPSeq As Integer
        Dim iIIISeq As Integer
        Dim iHSDSeq As Integer
        Dim iRow As Integer
        ' Holds the numeric user from mcMisc.User. The bulk copy writes it as a quoted literal,
        ' and the per-row inserts write it as a bare number.
        Dim sUser As Integer
        Dim sTempSQL As String = String.Empty
        Dim sTempLSLoopId As String = String.Empty
        Dim sEBId As String = String.Empty
        Dim sEBLoopType As String = String.Empty

        On Error GoTo PROC_ERROR
        sUser = mcMisc.User()
        ' Only element 1 is filled here, and the whole array is handed to DBExecManyTS.
        ReDim cTrans(3)
        cTrans(1) = New MITAREXTransTSType

        ' Copies every row of the benefit temp table in one statement, using eb_index as seq_nbr.
        ' It strips single quotes from plan_description and sets both indicator flags to 'N' when
        ' they are null.
        sTempSQL = "INSERT INTO elig_ref_benefit_info (practice_id, server_id,  seq_nbr, eb_id, benefit_information, coverage_level, service_type, insurance_type, plan_description, time_period, monetary_amount, percent_val, quantity_qualifier, quantity, certification_ind, in_plan_network_ind, service_id_qual, service_id, procedure_modifiers, created_by, modified_by) "
        sTempSQL = sTempSQL & "SELECT '" & mcMisc.PracticeID & "', '" & msServerID & "', eb_index, eb_id, benefit_information, coverage_level, service_type, insurance_type, replace(plan_description,'''','') , time_period, monetary_amount,percent_val, quantity_qualifier, quantity, ISNULL(certification_ind, 'N'), ISNULL(in_plan_network_ind, 'N'), service_id_qual, service_id, procedure_modifiers, '" & sUser & "', '" & sUser & "' FROM " & msEBTableName & " ORDER BY eb_index"
        cTrans(1).Sql = sTempSQL

        iRC = mcMisc.Process(mcODBC.DBExecManyTS(cTrans, False, False))
        ' Cleared so that each per-benefit batch below starts from an empty array and is grown by
        ' ReDim Preserve.
        cTrans = Nothing

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = msEBTableName
            .Columns = "eb_id"
            .OrderBy = "ORDER BY eb_index"
        End With

        ' Reads only eb_id values in eb_index order, so loop rows are written benefit by benefit
        ' in the same order as the bulk copy.
        iRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, psArray, iColCount, lRowCount, Nothing))
        ' Copied out because each inner DBLoadArray call overwrites lRowCount and iColCount with
        ' the loop-row counts, and the outer loop bound must not change.
        iResultTypeCount = lRowCount

        For iIndex = 1 To iResultTypeCount
            ' Quotes are doubled once here, and sEBId then goes straight into every VALUES list
            ' and WHERE clause below; quoting it again would double them twice.
            sEBId = QuoteSql(psArray(1, iIndex))


            'EB Loop table load
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = msEBLoopTableName
                ' Column order is positional: psLoopArray column 1 is eb_type, 2 the message, 3-5
                ' REF, 6-12 NM1, 13-14 N3, 15-19 N4, 20-26 PER, 27-29 PRV, 30-33 III, 34
                ' ls_loop_id, 35-37 DTP and 38-45 HSD. Inserting or reordering a column here
                ' shifts every index used in the Select Case below.
                .Columns = "eb_type, replace(msg_response, '''', ''), ref_id_qual, ref_id, ref_description, nm1_entity_id_code, "
                .Columns = .Columns & "nm1_last_name, nm1_first_name, nm1_middle_name, nm1_id_code_qualifier, nm1_id_code, nm1_relation_code, "
                .Columns = .Columns & "address_1, address_2, city, state, zip, location_qualifier, location_identifier, "
                .Columns = .Columns & "replace(contact_name, '''', ''), comm_number_qual_1, number_1, comm_number_qual_2, number_2, comm_number_qual_3, number_3, "
                .Columns = .Columns & "prov_code, prov_ref_id_qual, prov_ref_id, iii_code_list_qualifier, iii_industry_code, iii_code_category, replace(iii_message_text,'''', ''), ls_loop_id, "
                .Columns = .Columns & "dtp_date_qualifier, dtp_date_format, dtp_date_time_period, "
                .Columns = .Columns & "hsd_quantity_qual, hsd_quantitiy, hsd_measure_code, hsd_modulus, hsd_time_qual, hsd_periods, hsd_frequency_code, hsd_pattern_time_code "
                .Where = "WHERE eb_id = '" & sEBId & "'"
                ' The id_num order matters because the N3, N4, PER and PRV rows attach to the most
                ' recent NM1 row read before them.
                .OrderBy = "ORDER BY id_num"
            End With

            iRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, psLoopArray, iColCount, lRowCount, Nothing))

            'Reset our initial sequence numbers here - one message at a time.
            iMsgSeq = 0 'Message text
            iLSSeq = 0 'LS Loop
            iRefSeq = 0 'Reference Information
            iPerSeq = 0 'Provider Contact Information
            iDTPSeq = 0 'Dates elitity quantity information
            iIIISeq = 0 'Code values, industry indicators.
            iHSDSeq = 0 'Health Service Delivery


            ' The counters restart per benefit, so seq_nbr counts within one eb_id per segment
            ' type. For rows NM1, N3, PER, PER, NM1, PER, the LS loop rows get 1 and 2, while the
            ' PER rows get 1, 2 and 3 across both LS loops.
            For iRow = 1 To lRowCount
                sEBLoopType = psLoopArray(1, iRow)

                ' Row iRow goes to slot iRow, so slot 0 is never filled. A row whose eb_type
                ' matches no case keeps a new object with no Sql set.
                ReDim Preserve cTrans(iRow)
                cTrans(iRow) = New MITAREXTransTSType

                Select Case sEBLoopType
                    Case "HSD"
                        iHSDSeq = iHSDSeq + 1
                        ' Reads columns 38 to 45. The source column is spelled hsd_quantitiy in
                        ' the select, while the target column is hsd_quantity.
                        cTrans(iRow).Sql = "INSERT INTO elig_ref_eb_hsd_info (practice_id, eb_id, seq_nbr, hsd_quantity_qual, hsd_quantity, hsd_measure_code, hsd_modulus, hsd_time_qual, hsd_periods, hsd_frequency_code, hsd_pattern_time_code, created_by, modified_by) " & _
                                           "VALUES ('" & mcMisc.PracticeID & "', " & _
                                           "'" & sEBId & "', " & _
                                           iHSDSeq & ", " & _
                                           "'" & QuoteSql(psLoopArray(38, iRow)) & "', " & _
                                           "'" & QuoteSql(psLoopArray(39, iRow)) & "', " & _
                                           "'" & QuoteSql(psLoopArray(40, iRow)) & "', " & _
                                           "'" & QuoteSql(psLoopArray(41, iRow)) & "', " & _
                                           "'" & QuoteSql(psLoopArray(42, iRow)) & "', " & _
                                           "'" & QuoteSql(psLoopArray(43, iRow)) & "', " & _
                                           "'" & QuoteSql(psLoopArray(44, iRow)) & "', " & _
                                           "'" & QuoteSql(psLoopArray(45, iRow)) & "', " & _
                                           sUser & ", " & _
                                           sUser & ")"

                    Case "MSG"
                        iMsgSeq = iMsgSeq + 1
                        cTrans(iRow).Sql = "INSERT INTO elig_ref_eb_msg_info (practice_id, eb_id, seq_nbr, message_text, created_by, modified_by) " & _
                                             "VALUES ('" & mcMisc.PracticeID & "', " & _
                                             "'" & sEBId & "', " & _
                                             iMsgSeq & ", " & _
                                             "'" & QuoteSql(psLoopArray(2, iRow)) & "', " & _
                                             sUser & ", " & _
                                             sUser & ")"

                    Case "REF"
                        iRefSeq = iRefSeq + 1
                        cTrans(iRow).Sql = "INSERT INTO elig_ref_eb_ref_info (practice_id, eb_id, seq_nbr, ref_id_qual, ref_id, ref_description, created_by, modified_by) " & _
                                             "VALUES ('" & mcMisc.PracticeID & "', " & _
                                             "'" & sEBId & "', " & _
                                             iRefSeq & ", " & _
                                             "'" & QuoteSql(psLoopArray(3, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(4, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(5, iRow)) & "', " & _
                                             sUser & ", " & _
                                             sUser & ")"

                    Case "DTP"
                        iDTPSeq = iDTPSeq + 1
                        cTrans(iRow).Sql = "INSERT INTO elig_ref_eb_dtp_info (practice_id, eb_id, seq_nbr, dtp_date_qualifier, dtp_date_format, dtp_date_time_period, created_by, modified_by) " & _
                                             "VALUES ('" & mcMisc.PracticeID & "', " & _
                                             "'" & sEBId & "', " & _
                                             iDTPSeq & ", " & _
                                             "'" & QuoteSql(psLoopArray(35, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(36, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(37, iRow)) & "', " & _
                                             sUser & ", " & _
                                             sUser & ")"

                    Case "III"
                        iIIISeq = iIIISeq + 1
                        cTrans(iRow).Sql = "INSERT INTO elig_ref_eb_iii_info (practice_id, eb_id, seq_nbr, code_list_qual, industry_code, code_category, message_text, created_by, modified_by) " & _
                                             "VALUES ('" & mcMisc.PracticeID & "', " & _
                                             "'" & sEBId & "', " & _
                                             iIIISeq & ", " & _
                                             "'" & QuoteSql(psLoopArray(30, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(31, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(32, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(33, iRow)) & "', " & _
                                             sUser & ", " & _
                                             sUser & ")"

                    Case "NM1"
                        ' Remembered for the N3, N4, PER and PRV rows that follow. It is not reset
                        ' between benefits, so it keeps the last NM1 row's id until another NM1
                        ' arrives, and it is empty before the first one.
                        sTempLSLoopId = QuoteSql(psLoopArray(34, iRow))
                        iLSSeq = iLSSeq + 1

                        cTrans(iRow).Sql = "INSERT INTO elig_ref_eb_ls_loop_info (practice_id, eb_id, seq_nbr, ls_loop_id, nm1_entity_id_code, nm1_last_name, nm1_first_name, nm1_middle_name, nm1_id_code_qualifier, nm1_id_code, nm1_relation_code, created_by, modified_by) " & _
                                             "VALUES ('" & mcMisc.PracticeID & "', " & _
                                             "'" & sEBId & "', " & _
                                             iLSSeq & ", " & _
                                             "'" & sTempLSLoopId & "', " & _
                                             "'" & QuoteSql(psLoopArray(6, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(7, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(8, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(9, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(10, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(11, iRow)) & "', " & _
                                             "'" & QuoteSql(psLoopArray(12, iRow)) & "', " & _
                                             sUser & ", " & _
                                             sUser & ")"

                    Case "N3"
                        ' Matches on ls_loop_id alone, so every elig_ref_eb_ls_loop_info row
                        ' carrying that id is updated.
                        cTrans(iRow).Sql = "UPDATE elig_ref_eb_ls_loop_info SET address_1 = '" & QuoteSql(psLoopArray(13, iRow)) & "', address_2 = '" & QuoteSql(psLoopArray(14, iRow)) & "' WHERE ls_loop_id = '" & sTempLSLoopId & "'"

                    Case "N4"
                        cTrans(iRow).Sql = "UPDATE elig_ref_eb_ls_loop_info SET city = '" & QuoteSql(psLoopArray(15, iRow)) & "', state = '" & QuoteSql(psLoopArray(16, iRow)) & "', zip = '" & QuoteSql(psLoopArray(17, iRow)) & "', location_qualifier = '" & QuoteSql(psLoopArray(18, iRow)) & "', location_identifier = '" & QuoteSql(psLoopArray(19, iRow)) & "' WHERE ls_loop_id = '" & sTempLSLoopId & "'"

                    Case "PER"
                        iPerSeq = iPerSeq + 1
                        ' Contact rows are keyed by ls_loop_id rather than eb_id, but iPerSeq
                        ' still counts across the whole benefit, not per LS loop.
                        cTrans(iRow).Sql = "INSERT INTO elig_ref_eb_ls_loop_per_info (practice_id, ls_loop_id, seq_nbr, per_contact_name, per_number_qual_1, per_number_1, per_number_qual_2, per_number_2, per_number_qual_3, per_number_3,  created_by, modified_by) " & _
                                            "VALUES ('" & mcMisc.PracticeID & "', " & _
                                            "'" & sTempLSLoopId & "', " & _
                                            iPerSeq & ", " & _
                                            "'" & QuoteSql(psLoopArray(20, iRow)) & "', " & _
                                            "'" & QuoteSql(psLoopArray(21, iRow)) & "', " & _
                                            "'" & QuoteSql(psLoopArray(22, iRow)) & "', " & _
                                            "'" & QuoteSql(psLoopArray(23, iRow)) & "', " & _
                                            "'" & QuoteSql(psLoopArray(24, iRow)) & "', " & _
                                            "'" & QuoteSql(psLoopArray(25, iRow)) & "', " & _
                                            "'" & QuoteSql(psLoopArray(26, iRow)) & "', " & _
                                            sUser & ", " & _
                                            sUser & ")"

                    Case "PRV"
                        cTrans(iRow).Sql = "UPDATE elig_ref_eb_ls_loop_info SET prov_code = '" & QuoteSql(psLoopArray(27, iRow)) & "', prov_ref_id_qual = '" & QuoteSql(psLoopArray(28, iRow)) & "', prov_ref_id = '" & QuoteSql(psLoopArray(29, iRow)) & "' WHERE ls_loop_id = '" & sTempLSLoopId & "'"

                End Select

            Next
            'execute the loops and continue  loop
            If lRowCount > 0 Then
                ' Runs only when the benefit had loop rows; with none, cTrans is still Nothing
                ' from the previous reset.
                iRC = mcMisc.Process(mcODBC.DBExecManyTS(cTrans, False, False))
            End If

            cTrans = Nothing
        Next

' Reached after the last benefit and also from PROC_ERROR, so both temp tables are dropped on
' success and on failure before ReRaiseError is called.
PROC_SAVE_ROLLBACK:
        mcODBC.DBDropTempTable(msEBLoopTableName)
        mcODBC.DBDropTempTable(msEBTableName)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERROR:
        ' In silent or batch mode, the failure is recorded against the subscriber trace number,
        ' both in the status and in the local error file, instead of through MMErrorMsg.
        If mcMisc.SilentMode Or mbBatchMode Then
            UpdateEligRefStatusError(msRSubscriberTraceNbr, "Error loading EB information - please review NGODBCError.log for more information.")
            WriteRTCErrorLog(msRSubscriberTraceNbr, "Error loading EB information - please review NGODBCError.log for more information.")
        Else
            mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadEBInformation")
        End If
        GoTo PROC_SAVE_ROLLBACK
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can stand inside a SQL string literal
    ''' </summary>
    ''' <param name="sValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function QuoteSql(ByVal sValue As String) As String
        ' For example, O'Brien becomes O''Brien.
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' MMSetTextFromNode
    ''' </summary>
    ''' <param name="bNode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MMSetTextFromNode(ByRef bNode As XmlNode) As String
        ' Returns Nothing for a missing node; otherwise it returns InnerText, which joins the text
        ' of all the node's descendants.
        MMSetTextFromNode = If(bNode Is Nothing, Nothing, bNode.InnerText)
    End Function
    ''' <summary>
    ''' Returns only the text from the first "GalraNoErrorLog: " marker onward, with each piece
    ''' re-prefixed. For example, "abc GalraNoErrorLog: x" gives "GalraNoErrorLog: x", and text
    ''' with no marker gives an empty string.
    ''' </summary>
    Private Function GetErrorMessages(sText As String) As String

        Dim sTempErrorText As String = String.Empty
        Dim psErrorArray() As String
        Dim index As Integer

        Try
            ' Element 0 holds whatever precedes the first marker and is dropped. For "a
            ' GalraNoErrorLog: x GalraNoErrorLog: y", the pieces are "a ", "x " and "y", giving
            ' "GalraNoErrorLog: x GalraNoErrorLog: y".
            psErrorArray = Split(sText, "GalraNoErrorLog: ")

            If UBound(psErrorArray) > 0 Then
                For index = 1 To UBound(psErrorArray)
                    sTempErrorText = sTempErrorText & "GalraNoErrorLog: " & psErrorArray(index)
                Next
            End If

        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, TypeName(Me), "GetErrorMessages")
        Finally
            ' Runs on every exit path, including after an exception has been passed to MMErrorMsg.
            mcMisc.ReRaiseError()
        End Try

        Return sTempErrorText
    End Function

    ''' <summary>
    ''' Write an RTC  eroor log 
    ''' </summary>
    ''' <param name="sPersonID"></param>
    ''' <param name="sText"></param>
    ''' <remarks></remarks>
    Private Sub WriteRTCErrorLog(sPersonID As String, sText As String)
        Dim iErrFile As Integer, psFileName As String
        On Error GoTo PROC_ERROR
        ' No separator is added, so msLocalDirectory must already end with one.
        psFileName = msLocalDirectory & "RTS_ErrorLog.txt"
        iErrFile = FreeFile()
        FileOpen(iErrFile, psFileName, OpenMode.Append)
        ' Each entry starts on a new line with a bracketed date and time and the id passed in;
        ' callers in this file pass the subscriber trace number.
        Print(iErrFile, vbCrLf & " [" & (Today.ToShortDateString()).ToString() & " " & (TimeOfDay.ToLongTimeString()).ToString() & "] Person ID: " & sPersonID & vbCrLf.ToString())
        ' The binary compare makes the match case-sensitive, and each marker is written with a
        ' leading -- in the file.
        Print(iErrFile, Replace(sText, "GalraNoErrorLog:", "--GalraNoErrorLog:", Compare:=CompareMethod.Binary))


PROC_CLEAR_ERROR:
        FileClose(iErrFile)
        Exit Sub
' Any failure while writing is cleared and the file is closed, so logging raises nothing into the
' caller's own error handler.
PROC_ERROR:
        Err.Clear()
        GoTo PROC_CLEAR_ERROR
    End Sub

    ''' <summary>
    ''' Insert into DB.elig_ref_responses table
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InsertEligRefResponse() As Boolean
        Dim oTaskAction As MITAREXTaskAction
        Dim bFailed As Boolean

        Dim sVarColumns As String
        Dim strLogging As New System.Text.StringBuilder(String.Empty)
        On Error GoTo PROC_ERROR
        bFailed = False
        ' strLogging names the current step. The error handler appends it to the procedure name,
        ' giving messages such as "InsertEligRefResponse  Section :-   Processing transaction".
        strLogging.Clear().Append("  Section :-   Initializing MITAREXTaskAction")
        oTaskAction = New MITAREXTaskAction(mcMisc, mcODBC)
        modPass.MMInitPass(oTaskAction)

        moTrans = Nothing

        'Variables to be passed into table:
        'transactionid, response_id, batch_id, practice_id, 
        'inquiry_type, response_status, rejection_definition_id,
        'rejection_definition, 
        'followup_action_code, followup_action,
        'transaction_date, transaction_time, payer_name, 
        'requester_name, subscriber_name, member_nbr, 
        'patient_name, trace_nbr

        strLogging.Clear().Append("  Section :-   Preparing insert on elig_ref_responses")
        With mcTrans
            .Init()
            .Trans = "insert"
            .Table = "elig_ref_responses"

            ' Vars(1) to Vars(20) map by position to these twenty columns, so adding a column
            ' needs a Vars entry at the matching index.
            sVarColumns = "transaction_id, response_id, batch_id, practice_id, inquiry_type, response_status, "
            sVarColumns = sVarColumns & "rejection_definition_id, rejection_definition, followup_action_code, "
            sVarColumns = sVarColumns & "followup_action, transaction_date, transaction_time, payer_name, "
            sVarColumns = sVarColumns & "requester_name, subscriber_name, member_nbr, patient_name, trace_nbr,image_id, trans_5010_ind "
            .VarColumns = sVarColumns

            .Vars(1) = msTransactionId
            .VarFormat(1) = TransTypeFormat.ngLongID
            .Vars(2) = msReferenceID
            .Vars(3) = msResponseID
            .VarFormat(3) = TransTypeFormat.ngLongID
            .Vars(4) = mcMisc.PracticeID
            .Vars(5) = msTypeInquiry

            .Vars(6) = msResponseStatus

            .Vars(7) = msRRejectionDefinitionID
            ' Columns 8 and 10 store the values GetRejectionCode and GetSuggestActionCode return
            ' for the codes held in columns 7 and 9.
            .Vars(8) = GetRejectionCode(msRRejectionDefinitionID)
            .Vars(9) = msRSuggestedFollowUpActionCode
            .Vars(10) = GetSuggestActionCode(msRSuggestedFollowUpActionCode)

            ' Val turns the numeric strings into numbers, and an empty or non-numeric string gives
            ' 0.
            .Vars(11) = Val(msRTransactionDate)
            .Vars(12) = Val(msRTransactionTime)
            .Vars(13) = msRPayer
            .Vars(14) = msRRequesterName
            .Vars(15) = MakeFullName(msRSubscriberLastName, msRSubscriberFirstName, msRSubscriberMiddleName)
            .Vars(16) = msRSubscriberIdCode

            .Vars(17) = MakeFullName(msRDependentLastName, msRDependentFirstName, msRDependentMiddleName)
            .Vars(18) = msRTransactionTraceNumber
            .Vars(19) = msImageID
            ' Stored as Y or N from mbIs5010Transaction.
            .Vars(20) = IIf(mbIs5010Transaction, "Y", "N")
            .Signature = SignatureFormat.ngNoSignature
        End With

        strLogging.Clear().Append("  Section :-   Processing transaction")
        miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        ' Only a return code of -1 counts as failure; any other value leaves bFailed False.
        If miRC = -1 Then
            bFailed = True
        End If

        ' The task-alert checks below run only when bFailed is True, and inquiry types other than
        ' eligibility and referral add no alerts.
        If bFailed = True Then
            Select Case meTypeInquiry
                Case TypeInquiry.ngEligibilityInquiry
                    'Add alert task for active or in active coverage.
                    If msRRejectionDefinitionID <> Nothing Then
                        oTaskAction.CheckEligibilityInquiryStatus(msTransactionId, msPatientPersonID, msRRejectionDefinitionID)
                    End If
                    'Add alert if eligibility has expired was the appt has taken place.
                    oTaskAction.CheckExpiredEligibilityBeforeAppt(msTransactionId, msPatientPersonID, msRExpirationDate)
                Case TypeInquiry.ngReferralInquiry
                    If msRRejectionDefinitionID <> Nothing Then
                        oTaskAction.CheckReferralInquiryStatus(msTransactionId, msPatientPersonID, msRRejectionDefinitionID)
                    End If
                    'Add alert if referral has expired before the appt.
                    oTaskAction.CheckExpiredReferralBeforeAppt(msTransactionId, msPatientPersonID, msRExpirationDate)
            End Select
        End If

' Reached on success and after PROC_ERROR, and bFailed is returned as it stood, so an error raised
' before the result check returns False.
PROC_EXIT:
        oTaskAction = Nothing
        mcMisc.ReRaiseError()
        Return bFailed

PROC_ERROR:
        If mcMisc.SilentMode Or mbBatchMode Then
            UpdateEligRefStatusError(msRSubscriberTraceNbr, "Error inserting eligibility response - please review NGODBCError.log for more information.")
            WriteRTCErrorLog(msRSubscriberTraceNbr, "Error inserting eligibility response - please review NGODBCError.log for more information.")
        Else
            mcMisc.MMErrorMsg(Err, TypeName(Me), "InsertEligRefResponse" & strLogging.ToString().ToString())
        End If

        GoTo PROC_EXIT

    End Function

End Class
