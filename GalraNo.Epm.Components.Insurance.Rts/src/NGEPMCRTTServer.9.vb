' Reads stored eligibility batch results and monthly reconciliation reports from the RTS server
' through Transaction objects, and records the outcomes in the practice database.
' RequestPersonSubmitStatus walks the stored batch XML transaction by transaction and records
' per-person errors through UpdateEligRefStatusError. RequestReconciliationReport either pulls a
' month's report and stores its rows through InsertReconReportData, or runs the server-side
' extract and records its reply. Both reconciliation paths keep one row per month and year in
' elig_ref_recon_submit_xref. They rely on ReportAlreadyLoaded setting the shared msReconReportID
' and mbReconHasEntry first, because those fields decide whether Insert- or
' UpdateDbReconReportXrefEntry runs and which row an update touches. Failures are reported through
' mcMisc.MMErrorMsg, and most methods then call mcMisc.ReRaiseError during cleanup.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports System.IO
Imports GalraNo.Epm.Components.Images
Imports GalraNo.RT.Client
Imports GalraNo.RT.ErrorManager
Imports System.Xml
Imports GalraNo.Epm.Components.SignificantEvents
Imports System.Text
Imports System.Windows.Forms

Partial Public Class NGEPMCRTTServer

    Inherits GalraNo.Epm.Base.NGEPMBase

    'Cancel button clicked flags

    Private Function RequestPersonSubmitStatus(sBatchID As String, Optional bCheckingResponse As Boolean = False) As Boolean

        ' Returns True when at least one person in the stored batch had an error recorded, and
        ' False otherwise. With bCheckingResponse set, a transaction still at status 1 also counts
        ' as an error.
        Dim lRC As Integer
        Dim tRecordList As Transaction
        Dim oError As [Error]
        Dim sError As String
        Dim sProc As String
        Dim sName As String
        Dim sBatchElig As String

        Dim sFullname As String
        Dim sGALRANOPersonId As String
        Dim sMemberID As String
        Dim sError_code As String
        Dim sProcessingStatus As String
        Dim xmlBatchStatusResponse1 As XmlDocument
        Dim nResult As XmlNodeList
        Dim nPerson As XmlNode
        Dim detailList As XmlNodeList
        Dim detailItem As XmlNode
        Dim sSec As New StringBuilder(String.Empty)

        ' Any raised error jumps to ErrHand, including the Err.Raise for a server return code.
        ' ErrHand reports the error with the current section text from sSec and then falls into
        ' the same cleanup as the normal path.
        On Error GoTo ErrHand

        tRecordList = New Transaction
        oError = New [Error]

        'Get Previous Eligibility XML from 277 Response stored in elig_ref_responses
        sSec.Clear().Append("  Section :-   RetrieveBatchDetails")
        ' A positive lRC means the server call failed, and the code is turned into readable text
        ' through [Error].LastError before it is raised.
        sBatchElig = tRecordList.RetrieveBatchDetails(msDatabaseID, sBatchID, "", rtReportOption.Batch_Patient_Report, lRC)
        If lRC > 0 Then
            oError.LastError = lRC
            sError = oError.Description
            sProc = "oRTCTrans.RetrieveBatchDetails"
            Err.Raise(lRC, sProc, sError)
        End If

        ' Blank batch text leaves the result False and skips the msServerID reset further down.
        If Len(Trim(sBatchElig)) = 0 Then
            GoTo ExitHere
        End If

        sSec.Clear().Append("  Section :-   process response")
        Dim doc = New XmlDocument
        ' The whole XML is upper-cased so that element names match the upper-case XPath and name
        ' tests below. Inner text is upper-cased too, so error codes and messages reach
        ' UpdateEligRefStatusError in upper case. Malformed XML raises here and goes to ErrHand.
        doc.LoadXml(UCase(sBatchElig))

        If sBatchElig <> vbNullString Then

            sSec.Clear().Append("  Section :-   BATCH/BATCH_ID/TRANSACTION")

            ' get xml part of history batchID with GUID from XML
            Dim TransactionListFromDB As XmlNodeList = doc.SelectNodes("BATCH/BATCH_ID/TRANSACTION")
            ' each back to original message from the Server


            For Each TransactionNodeFromDB As XmlNode In TransactionListFromDB

                'clean up flags for Tx
                msServerID = String.Empty

                ' Values are reset for each transaction, so an id or error code from the previous
                ' transaction is not carried over.
                sFullname = vbNullString
                sGALRANOPersonId = vbNullString
                sMemberID = vbNullString
                sError_code = vbNullString
                sProcessingStatus = vbNullString

                Dim stempDetailNodes As XmlNodeList = TransactionNodeFromDB.SelectNodes("./TRANSACTION_GUID")
                ' get RTSBatchId if is there
                For Each subNode As XmlNode In stempDetailNodes
                    ' If a transaction has several TRANSACTION_GUID children, the last one wins.
                    ' The field keeps that value while the transaction's patient details are
                    ' processed.
                    msServerID = subNode.InnerText
                Next


                'step thru detail nodes within an Tx node
                Dim detailNodes As XmlNodeList = TransactionNodeFromDB.SelectNodes("./PATIENT/*")
                ' Children are read in document order, so GALRANO_PERSON_ID must come before
                ' ERROR and STATUS, or the error is recorded against the id of an earlier
                ' patient or an empty id. ERROR must also come before STATUS, or status 5 is
                ' flagged as having no reason code.
                For Each detailNode As XmlNode In detailNodes
                    'reconstruct the recieved messgae within here so it is avaliable further on down the road
                    sName = detailNode.Name

                    If sName = "FULL_NAME" Then
                        sFullname = Trim(detailNode.InnerText)

                    ElseIf sName = "GALRANO_PERSON_ID" Then
                        sGALRANOPersonId = Trim(detailNode.InnerText)

                    ElseIf sName = "MEMBER_ID" Then
                        sMemberID = Trim(detailNode.InnerText)

                    ElseIf sName = "ERROR" Then
                        ' An empty ERROR element records nothing and leaves sError_code empty, so
                        ' a later STATUS of 5 is then treated as an error with no reason code.
                        sError_code = Trim(detailNode.InnerText)
                        If Len(sError_code) > 0 Then
                            UpdateEligRefStatusError(sGALRANOPersonId, sError_code)
                            RequestPersonSubmitStatus = True
                        End If

                    ElseIf sName = "STATUS" Then
                        sProcessingStatus = Trim(detailNode.InnerText)
                        ' Statuses other than 1 and 5 record nothing. For example, with ERROR
                        ' "E12" followed by STATUS 5, only one write happens, for E12, because
                        ' sError_code is no longer empty.
                        If sProcessingStatus = "1" Then
                            If bCheckingResponse Then
                                UpdateEligRefStatusError(sGALRANOPersonId, "Transacton still in new status for finished batch from RTS server- never sent out")
                                RequestPersonSubmitStatus = True
                            End If
                        ElseIf sProcessingStatus = "5" Then
                            If Len(sError_code) = 0 Then
                                UpdateEligRefStatusError(sGALRANOPersonId, "Error returned with no reason code from RTS server")
                                RequestPersonSubmitStatus = True
                            End If
                        End If

                    End If
                Next detailNode
            Next TransactionNodeFromDB
        Else
            lRC = -1
            sError = "Unable to load batch status response"
            sProc = TypeName(Me) & ".RequestPersonSubmitStatus"
            Err.Raise(lRC, sProc, sError)
        End If


        ' Runs only after all transactions have completed normally. The early exit and the error
        ' path leave the field as it was.
        msServerID = String.Empty

ExitHere:
        tRecordList = Nothing
        oError = Nothing
        xmlBatchStatusResponse1 = Nothing
        nResult = Nothing
        nPerson = Nothing
        detailList = Nothing
        detailItem = Nothing

        ' Reached on both the normal path and the error path, so the function returns whatever
        ' result had been set before any failure.
        mcMisc.ReRaiseError()
        Exit Function
        'Handle errors
ErrHand:
        'Display message to user
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "RequestPersonSubmitStatus" & sSec.ToString.ToString)
        'Exit procedure with error
        'deal with error before trip to exit block
        GoTo ExitHere
    End Function
    ''' <summary>
    ''' For ngRequestReport, the month's report is fetched only when it is not already complete, and
    ''' its rows are stored. Any other type runs the server extract instead. Each outcome is written
    ''' to the xref row as status E for an error, P for a success message, or C once rows are
    ''' stored.
    ''' </summary>
    Public Sub RequestReconciliationReport(ByRef ReportType As ReconReportType, ByRef sMonth As String, ByRef sYear As String, Optional ByRef lProcessedCount As Integer = 0)
        Dim lRC As Integer
        Dim oTrans As Transaction = New Transaction
        Dim oErr As [Error] = Nothing
        Dim sProc As String
        Dim sXML As String = String.Empty
        Dim sChr As String = String.Empty
        Dim sErrMsg As String = String.Empty
        Dim sSuccessMsg As String = String.Empty
        Dim oDoc As XmlDocument = New XmlDocument()

        Try
            If ReportType = ReconReportType.ngRequestReport Then
                'Request a batch data file
                If ReportAlreadyLoaded(sMonth, sYear) Then Return

                sXML = oTrans.RetrieveReconciliationReport(Guid.Parse(msDatabaseID), msPracticeID, sMonth, sYear, lRC)
                If lRC > 0 Then
                    oErr = New [Error]
                    oErr.LastError = lRC
                    ' The server message is cut to 255 characters before it is stored.
                    sErrMsg = Left("RTS Server-RetrieveReconciliationReport: " & oErr.Description, 255)
                    sProc = "oRTCTrans.RetrieveReconciliationReport"

                    If mbReconHasEntry Then
                        UpdateDbReconReportXrefEntry("E", 0, sErrMsg)
                    Else
                        ' A fresh id is created for the new xref row. On the errorMessage path
                        ' below none is made here, so InsertDbReconReportXrefEntry creates one
                        ' because ReportAlreadyLoaded left the id empty.
                        msReconReportID = Guid.NewGuid.ToString
                        InsertDbReconReportXrefEntry("E", sMonth, sYear, , sErrMsg)
                    End If

                Else
                    'Request data
                    If InStr(sXML, "<errorMessage>") Then
                        ' Example: "<errorMessage>Bad month</errorMessage>" loses its opening tag
                        ' and becomes "Bad month</errorMessage>". The first "<" is then at
                        ' position 10, so Left keeps 9 characters, "Bad month". Any text before
                        ' the tag is kept as well.
                        sErrMsg = Replace(sXML, "<errorMessage>", String.Empty)
                        sErrMsg = Left(sErrMsg, InStr(sErrMsg, "<") - 1)
                        If mbReconHasEntry Then
                            UpdateDbReconReportXrefEntry("E", 0, sErrMsg)
                        Else
                            InsertDbReconReportXrefEntry("E", sMonth, sYear, , sErrMsg)
                        End If
                    Else
                        InsertReconReportData(sXML, sMonth, sYear, lProcessedCount)
                    End If
                End If
            Else
                'already got the file, just issue extract
                If ReportAlreadyLoaded(sMonth, sYear) Then
                    'Continue Procesing
                End If
                'execute the extract- go find results

                sXML = oTrans.ExecuteReconciliationReport(Guid.Parse(msDatabaseID), msPracticeID, sMonth, sYear, lRC)
                If lRC > 0 Then
                    oErr = New [Error]
                    oErr.LastError = lRC
                    sErrMsg = Left("RTS Server-ExecuteReconciliationReport: " & oErr.Description, 255)
                    If mbReconHasEntry Then
                        UpdateDbReconReportXrefEntry("E", 0, sErrMsg)
                    Else
                        msReconReportID = Guid.NewGuid.ToString
                        InsertDbReconReportXrefEntry("E", sMonth, sYear, , sErrMsg)
                    End If
                ElseIf sXML.Length > 0 Then
                    ' The error and success tags are checked independently, so a reply containing
                    ' both causes an E write followed by a P write.
                    If InStr(sXML, "<errorMessage>") Then
                        sSuccessMsg = Replace(sXML, "<errorMessage>", String.Empty)
                        sSuccessMsg = Left(sSuccessMsg, InStr(sSuccessMsg, "<") - 1)
                        If mbReconHasEntry Then
                            UpdateDbReconReportXrefEntry("E", 0, sSuccessMsg)
                        Else
                            msReconReportID = Guid.NewGuid.ToString
                            InsertDbReconReportXrefEntry("E", sMonth, sYear, , sSuccessMsg)
                        End If
                    End If

                    If InStr(sXML, "<successMessage>") Then
                        sSuccessMsg = Replace(sXML, "<successMessage>", String.Empty)
                        sSuccessMsg = Left(sSuccessMsg, InStr(sSuccessMsg, "<") - 1)
                        If mbReconHasEntry Then
                            UpdateDbReconReportXrefEntry("P", 0, sSuccessMsg)
                        Else
                            msReconReportID = Guid.NewGuid.ToString
                            InsertDbReconReportXrefEntry("P", sMonth, sYear, , sSuccessMsg)
                        End If
                    End If
                Else
                    ' An empty reply is recorded as an error naming the database, practice, month
                    ' and year, separated by "|".
                    sErrMsg = "Server did not return a value " & msDatabaseID & "|" & msPracticeID & "|" & sMonth & "|" & sYear

                    If mbReconHasEntry Then
                        UpdateDbReconReportXrefEntry("E", 0, sErrMsg)
                    Else
                        msReconReportID = Guid.NewGuid.ToString
                        InsertDbReconReportXrefEntry("E", sMonth, sYear, , sErrMsg)
                    End If

                End If

            End If
            ' Leaving from inside Try still runs the Finally block, so ReRaiseError is called on
            ' every path.
            Exit Sub

        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, TypeName(Me), "GetBatchStatusFromServer")

        Finally
            oTrans = Nothing
            oErr = Nothing
            oDoc = Nothing
            mcMisc.ReRaiseError()

        End Try

    End Sub
    ''' <summary>
    ''' Queries elig_ref_recon_submit_xref for the month and year, and returns True only when
    ''' exactly one row exists and its status is "C". Each call also clears both cancel flags before
    ''' querying.
    ''' </summary>
    Private Function ReportAlreadyLoaded(ByRef sMonth As String, ByRef sYear As String) As Boolean
        Dim olTrans As MITAREXTransType
        Dim sSQLReport(,) As String = Nothing
        Dim iSQLCnt As Integer
        Dim iSQLCols As Short
        Dim iElemCnt As Short
        Dim bAlreadyLoaded As Boolean = False

        Try
            olTrans = New MITAREXTransType
            mbCancelProcess = False
            mbReallyCancelProcess = False

            With olTrans
                .Init()
                .Trans = "SELECT"
                .Table = "elig_ref_recon_submit_xref"
                .Columns = "status_code, report_id"
                ' Single quotes are doubled so that the values stay inside the SQL literals; for
                ' example, O'1 becomes O''1.
                .Where = "WHERE request_month = '" & Replace(sMonth, "'", "''") & "' AND request_year = '" & Replace(sYear, "'", "''") & "'"
            End With

            iElemCnt = mcMisc.Process(mcODBC.DBLoadArray(olTrans, sSQLReport, iSQLCols, iSQLCnt, Nothing))
            ' Only exactly one row counts. With zero rows or several rows, msReconReportID is
            ' cleared and mbReconHasEntry is False.
            If iSQLCnt = 1 Then
                ' The result array is indexed as (column, row) from 1, in the order of .Columns,
                ' so (1,1) is status_code and (2,1) is report_id.
                If sSQLReport(1, 1) = "C" Then
                    bAlreadyLoaded = True
                End If
                msReconReportID = sSQLReport(2, 1)
                mbReconHasEntry = True
            Else
                msReconReportID = String.Empty
                mbReconHasEntry = False
            End If

        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, TypeName(Me), "GetBatchStatusFromServer")

        Finally
            olTrans = Nothing
            sSQLReport = Nothing
            mcMisc.ReRaiseError()

        End Try
        Return bAlreadyLoaded

    End Function
    ''' <summary>
    ''' Parses each NewDataSet/Table element into one INSERT for elig_ref_recon_report_info, and
    ''' runs all of them in one DBExecManyTS call. It then marks the xref row "C" with the row
    ''' count. Returns True only if the whole sequence finished without an exception.
    ''' </summary>
    Private Function InsertReconReportData(ByRef sXML As String, ByRef sMonth As String, ByRef sYear As String, ByRef lProcessedItemsCount As Integer) As Boolean
        Dim doc As XmlDocument
        Dim iUserCode As Integer
        Dim iRCode As Short
        Dim lCntr As Long
        Dim sName As String = String.Empty
        Dim sTransID As String
        Dim sTraceID As String = String.Empty
        Dim lStartTime As Long = 0
        Dim lStartDate As Long = 0
        Dim lEndTime As Long = 0
        Dim lEndDate As Long = 0
        Dim sBillFlag As String = String.Empty
        Dim alTransBuf(1) As MITAREXTransTSType
        Dim alTrans() As MITAREXTransTSType = Nothing
        Dim sInsertTrans As String = String.Empty
        Dim bReturn As Boolean = False
        Dim sDate As String = String.Empty
        Dim sSec As New StringBuilder(String.Empty)
        Dim node As XmlNode
        Dim subNodes As XmlNodeList
        Dim subNode As XmlNode

        If Len(msReconReportID) = 0 Then
            ' An id generated here is upper-cased, unlike the ids created in the other methods.
            msReconReportID = UCase(Guid.NewGuid.ToString)
        End If
        iUserCode = mcMisc.User
        lCntr = 0

        Try
            doc = New XmlDocument()

            'Step thru each message and build SQL
            doc.LoadXml(sXML)

            ' Each Table element is one report row. Its fields are reset first, so a missing child
            ' is stored as an empty string or 0.
            For Each node In doc.SelectNodes("NewDataSet/Table")
                sInsertTrans = String.Empty
                sTraceID = String.Empty
                sTransID = String.Empty
                lStartTime = 0
                lStartDate = 0
                lEndDate = 0
                lEndTime = 0
                sBillFlag = String.Empty
                lCntr += 1

                subNodes = node.SelectNodes("./*")
                For Each subNode In subNodes
                    ' Only the element name is upper-cased, so both TRACE_ID and trace_id match
                    ' while the inner text keeps its case, apart from TRANSACTION_ID and
                    ' BILLABLE_IND.
                    sName = UCase(subNode.Name)
                    If sName = "TRANSACTION_ID" Then
                        sTransID = UCase(Trim(subNode.InnerText))
                    ElseIf sName = "TRACE_ID" Then
                        sTraceID = Trim(subNode.InnerText)
                    ElseIf sName = "START_DATE" Then
                        sDate = Trim(subNode.InnerText)
                        ' FormatReportDate returns a string, which Option Strict Off converts to
                        ' Long. Non-numeric text raises and lands in the Catch before anything is
                        ' executed.
                        lStartDate = FormatReportDate(sDate)
                    ElseIf sName = "START_TIME" Then
                        ' The time text is converted implicitly to Long as well. A non-numeric
                        ' value raises, and no rows from this report are inserted.
                        lStartTime = Trim(subNode.InnerText)
                    ElseIf sName = "END_DATE" Then
                        sDate = Trim(subNode.InnerText)
                        lEndDate = FormatReportDate(sDate)
                    ElseIf sName = "END_TIME" Then
                        lEndTime = Trim(subNode.InnerText)
                    ElseIf sName = "BILLABLE_IND" Then
                        sBillFlag = UCase(Trim(subNode.InnerText))
                    End If

                Next

                'Insert the data
                sInsertTrans = "insert into elig_ref_recon_report_info (practice_id, report_id, server_id, trace_id, start_date, start_time, end_date, end_time, billable_ind, created_by, modified_by) values (" _
                & "'" & mcMisc.PracticeID & "','" & msReconReportID & "','" & Replace(sTransID, "'", "''") & "','" & Replace(sTraceID, "'", "''") & "','" & lStartDate & "','" & lStartTime & "','" & lEndDate & "','" & lEndTime & "','" _
                & Replace(sBillFlag, "'", "''") & "','" & iUserCode & "','" & iUserCode & "')"

                'append elements
                ReDim Preserve alTrans(lCntr)

                ' ReDim Preserve above grows the array by one slot per row, so the statements
                ' occupy indexes 1 to lCntr and index 0 is never assigned here.
                alTrans(lCntr) = New MITAREXTransTSType

                alTrans(lCntr).Sql = sInsertTrans

                ' Lets the window process its messages while a large report is being parsed.
                Application.DoEvents()

            Next node

            ' All inserts go in a single call after the loop. When the report has no Table
            ' elements, alTrans is still Nothing when it is passed.
            iRCode = mcMisc.Process(mcODBC.DBExecManyTS(alTrans, False, False))
            ' The count passed back is the number of Table elements parsed, not a count returned
            ' by the database.
            lProcessedItemsCount = lCntr

            bReturn = True

            ' Update the database xref table
            If Not mbReconHasEntry Then
                ' Status "C" is what ReportAlreadyLoaded tests for, so a later request for the
                ' same month and year returns without fetching again.
                InsertDbReconReportXrefEntry("C", sMonth, sYear, lCntr, "")
            Else
                UpdateDbReconReportXrefEntry("C", lCntr, String.Empty)
            End If

        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, TypeName(Me), "InsertReconReportData")

        Finally
            doc = Nothing
            node = Nothing
            subNodes = Nothing
            subNode = Nothing
            alTransBuf(1) = Nothing
            alTrans = Nothing
            mcMisc.ReRaiseError()

        End Try
        Return bReturn

    End Function
    ''' <summary>
    ''' Inserts the xref row for the month and year, using msReconReportID and creating an id when
    ''' it is empty. It shares mcTrans and moTrans with UpdateDbReconReportXrefEntry, which is why
    ''' .Init() runs first.
    ''' </summary>
    Private Sub InsertDbReconReportXrefEntry(ByRef sStatus As String, ByRef sMonth As String, ByRef sYear As String, Optional lCntr As Long = 0, Optional sServerMsg As String = "")

        Try
            If msReconReportID.Length = 0 Then
                msReconReportID = Guid.NewGuid.ToString
            End If

            'Insert the data
            With mcTrans
                .Init()
                .Trans = "INSERT"
                .Table = "elig_ref_recon_submit_xref"
                .VarColumns = "practice_id, report_id, request_month, request_year, status_code, trans_cnt, status_message"
                .Vars(1) = mcMisc.PracticeID
                .Vars(2) = msReconReportID
                .Vars(3) = sMonth
                .Vars(4) = sYear
                .Vars(5) = sStatus
                .Vars(6) = lCntr
                .Vars(7) = sServerMsg
                .Signature = SignatureFormat.ngSingleSequence
            End With

            miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))


        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, TypeName(Me), "InsertDbReconReportXrefEntry")

        Finally
            mcMisc.ReRaiseError()

        End Try

    End Sub
    ''' <summary>
    ''' Changes only the status, count and message of the row whose report_id equals
    ''' msReconReportID. That id must already have been loaded by ReportAlreadyLoaded with
    ''' mbReconHasEntry True.
    ''' </summary>
    Private Sub UpdateDbReconReportXrefEntry(ByRef sStatus As String, Optional ByVal lCntr As Long = 0,
                                             Optional sServerMsg As String = "")
        Try
            'Update the data
            With mcTrans
                .Init()
                .Trans = "UPDATE"
                .Table = "elig_ref_recon_submit_xref"
                .Where = "WHERE report_id = '" & Replace(msReconReportID, "'", "''") & "'"
                .VarColumns = "status_code, trans_cnt, status_message"
                .Vars(1) = sStatus
                .Vars(2) = lCntr
                .Vars(3) = sServerMsg
                .Signature = SignatureFormat.ngSingleSequence
            End With
            miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))


        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, TypeName(Me), "UpdateDbReconReportXrefEntry")

        Finally
            mcMisc.ReRaiseError()

        End Try


    End Sub
    ''' <summary>
    ''' Rearranges a day-month-year string of 8 characters into year, month, day by position. Other
    ''' lengths are not checked: "ABCDEF" gives "CDEFCDAB", and an empty input gives an empty
    ''' string.
    ''' </summary>
    Private Function FormatReportDate(ByRef sDate As String) As String
        Dim sDAY As String = String.Empty
        Dim sMonth As String = String.Empty
        Dim sYear As String = String.Empty
        FormatReportDate = String.Empty
        Try
            sDAY = Left(sDate, 2)
            sMonth = Mid(sDate, 3, 2)
            sYear = Right(sDate, 4)
            FormatReportDate = sYear & sMonth & sDAY
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Deletes the images linked to the batch's stored responses, and then the responses
    ''' themselves. The images must go first, because their subquery reads elig_ref_responses.
    ''' Errors here are reported but ReRaiseError is not called.
    ''' </summary>
    Private Sub ClearOldResponses(sBatchID As String)
        Dim olTrans As MITAREXTransType 'local instance
        Dim iRCode As Short
        Dim sSec As New StringBuilder(String.Empty)

        Try
            Dim oTransList As Object = Nothing
            sSec.Clear().Append("  Section :-   Init cTrans")
            olTrans = New MITAREXTransType

            sSec.Clear().Append("  Section :-   DELETE images")
            With olTrans
                .Init()
                .Trans = "DELETE"
                .Table = "images"
                .Where = "WHERE image_id in (select image_id from elig_ref_responses where batch_id IN ('" & sBatchID & "'))"
            End With
            iRCode = gcMisc.Process(gcODBC.DBTransSingle(oTransList, olTrans, Nothing))

            sSec.Clear().Append("  Section :-   DELETE elig_ref_responses")
            With olTrans
                .Init()
                .Trans = "DELETE"
                .Table = "elig_ref_responses"
                .Where = "WHERE batch_id IN ('" & sBatchID & "')"
            End With
            iRCode = gcMisc.Process(gcODBC.DBTransSingle(oTransList, olTrans, Nothing))

        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, TypeName(Me), "ClearOldResponses" & sSec.ToString.ToString)

        End Try

    End Sub
End Class
