' Submits a health-eligibility inquiry and turns its response into stored records, choosing one of
' three paths from the demo-mode setting and the batch flag. In TEST mode a response file picked
' by the user is converted directly. In REQUEST mode an earlier transaction's response is fetched
' by an entered ID. Otherwise a live request is submitted; batch submissions only record a pending
' status and return. Responses reach the class's shared IDs and table names, which the load,
' insert and update helpers then use in a fixed order, with every failure routed through one
' logging handler.
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Images
Imports System.Xml
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.App.BankDeposit
Imports GalraNo.RT.Client
Imports GalraNo.RT.ErrorManager
Imports GalraNo.Shared.Licensing.License
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class NGEPMCRTTServer
    Inherits GalraNo.Epm.Base.NGEPMBase
#Region "Local"

#End Region

#Region "External EPM Interfaces"

    ''' <summary>
    ''' Returns True unless the user cancels, the submission fails or an error is raised; on success
    ''' sImageText receives the converted response XML.
    ''' </summary>
    Public Overloads Function SubmitEligibilityInquiry(ByRef oRTCTrans As Transaction, Optional ByRef oXMLDoc As XmlDocument = Nothing, Optional ByRef sImageText As String = "") As Boolean
        Dim oXMLOut As New XmlDocument
        Dim sDataArray() As String = Nothing
        Dim oNGERead As Epm.Components.Insurance.Rts.MITAREXEligibilityRead
        Dim oNGEXml As MITAREXEligibilityXML
        Dim lCount As Integer
        Dim lErr As Integer
        Dim oTrans As New Transaction
        Dim oErr As [Error] = Nothing
        Dim sErrDesc As String = String.Empty
        Dim sSource As String = String.Empty
        Dim bResult As Boolean = True
        Dim oXMLAllDoc As XmlDocument
        Dim sSection As New System.Text.StringBuilder(String.Empty)

        On Error GoTo ErrorHandler
        oErr = New [Error]
        oXMLAllDoc = New XmlDocument

        ' Both IDs are cleared first so values from an earlier inquiry on this instance cannot
        ' label this one.
        msBatchID = String.Empty
        msResponseID = String.Empty
        'check if this a test submission
        If UCase(mcMisc.ManagedCareDemoMode) = "TEST" And mbBatchMode = False Then
            ' No request is sent in TEST mode, so a fresh GUID serves as both the response ID and
            ' the batch ID.
            msResponseID = modPass.gcODBC.CreateGUID()
            msBatchID = msResponseID
            Dim sRequestFile As String = String.Empty
            Dim sReponseFile As String = String.Empty
            Dim OpenFileDialogRequest As New OpenFileDialog
            Dim oReader As IO.StreamReader
            OpenFileDialogRequest.Title = "271 Open File Dialog"
            OpenFileDialogRequest.InitialDirectory = "c:\"
            OpenFileDialogRequest.Filter = "Text files (*.txt)|*.txt|" & _
            "All files (*.*)|*.*"
            OpenFileDialogRequest.FilterIndex = 2
            OpenFileDialogRequest.RestoreDirectory = True
            ' Cancelling the dialog returns False, while OK with an empty file name skips
            ' processing and leaves the result True.
            If OpenFileDialogRequest.ShowDialog() = DialogResult.OK Then
                If Not Len(OpenFileDialogRequest.FileName) = 0 Then
                    sRequestFile = OpenFileDialogRequest.FileName
                Else
                    GoTo EndSub
                End If
            Else
                bResult = False
                GoTo EndSub
            End If
            oReader = New IO.StreamReader(sRequestFile)
            ' The raw text goes in index 1 so the array matches the 1-based layout the reader
            ' fills on the other path.
            ReDim Preserve sDataArray(1)
            sDataArray(1) = oReader.ReadToEnd
            oReader.Close()
            oReader = Nothing

            oNGEXml = New MITAREXEligibilityXML(mcMisc, mcODBC)
            oNGEXml.Notes = msNote
            ' ConvertResponse sets lErr, which later decides between the success branch and the
            ' error branch.
            oXMLOut = oNGEXml.ConvertResponse(sDataArray(1), lErr, False)

            oNGEXml = Nothing
        Else

            ' REQUEST mode replays a stored response instead of submitting, which is useful for
            ' checking results again.
            If UCase(mcMisc.ManagedCareDemoMode) = "REQUEST" And mbBatchMode = False Then
                msResponseID = InputBox("Please supply Transaction ID", "Test Mode").ToString
                ' An empty ID, as from a cancelled InputBox, leaves the function at once with its
                ' default result of False.
                If Len(msResponseID) > 0 Then
                    ' If the fetch fails, the entered ID is appended to the error text and the
                    ' raised error goes to ErrorHandler.
                    If Not oRTCTrans.RequestPreviousResponse(msDatabaseID, msResponseID, lErr) Then
                        oErr.LastError = lErr
                        sSource = "ngRTC.Transaction.RequestPreviousResponse"
                        sErrDesc = oErr.Description
                        sErrDesc = sErrDesc & " TransID: " & msResponseID
                        Err.Raise(lErr, sSource, sErrDesc)
                    Else
                        msBatchID = msResponseID
                    End If
                Else
                    Exit Function
                End If
            Else

                If mbBatchMode Then
                    ' A new GUID is made before submitting so the batch can be identified even if
                    ' submission fails.
                    mgTempGUID = System.Guid.NewGuid
                    'make the batchid equal to the temp id as well
                    'so we do not have to make the read dependent
                    'upon it
                    oRTCTrans.EligibilityRequestBatch.BatchId = mgTempGUID
                End If
                If oRTCTrans.SubmitRequest(rtTransactionType.Eligibility, mbBatchMode, mcMisc.PracticeID, msDatabaseID, mcMisc.User, "jdoe", lErr) Then
                    If mbBatchMode Then
                        msBatchID = mgTempGUID.ToString
                        ' In batch mode the response is not read here: the batch is marked "P"
                        ' (pending) and the function returns through EndSub.
                        If Len(msBatchID) Then
                            msResponseID = msBatchID
                            UpdateEligRefTransBatchSubmit("P", Nothing, "SubmitEligibilityInquiry")
                        Else
                            msErrorDesc = "BatchID not returned"
                            UpdateEligRefTransBatchSubmit("E", "BatchID not returned", "SubmitEligibilityInquiry")
                            bResult = False
                        End If
                        GoTo EndSub
                    Else
                        ' For a live single request, the upper-cased transaction GUID becomes both
                        ' IDs and an "S" significant event is logged.
                        msResponseID = UCase(oRTCTrans.TransactionGUID)
                        msBatchID = msResponseID
                        MMLogSigEvents(TypeInquiry.ngEligibilityInquiry, "S")
                    End If

                Else
                    ' On a failed submit, the IDs are still set so the "E" record written below
                    ' names the request.
                    If mbBatchMode Then
                        msResponseID = UCase(mgTempGUID.ToString)
                        msBatchID = UCase(oRTCTrans.BatchId)
                    Else
                        msResponseID = UCase(mgTempGUID.ToString)
                        msBatchID = UCase(mgTempGUID.ToString)
                    End If
                    oErr.LastError = lErr
                    sSource = "ngRTC.Transaction.SubmitRequest"
                    sErrDesc = oErr.Description
                    sErrDesc = sErrDesc & " TransID: " & msBatchID
                    msErrorDesc = sErrDesc
                    UpdateEligRefTransBatchSubmit("E", sErrDesc, "SubmitEligibilityInquiry")
                    bResult = False
                    ' A single interactive request raises the error to the user, but a run from a
                    ' batch form just returns False so the loop can go on.
                    If mbBatchMode = False Then
                        If mbFormIsBatch Then
                            bResult = False
                            GoTo EndSub
                        Else
                            Err.Raise(lErr, sSource, sErrDesc)
                        End If

                    Else
                        bResult = False
                        GoTo EndSub
                    End If
                End If
            End If
            oNGERead = New Epm.Components.Insurance.Rts.MITAREXEligibilityRead(mcMisc)

            ' ProcessEligResponse fills sDataArray from index 1 upward with the responses of the
            ' transaction.
            If oNGERead.ProcessEligResponse(oRTCTrans, sDataArray, False) Then
                'the first thing we need to do is log the response
                'convert response to xmlblock
                For lCount = 1 To UBound(sDataArray)
                    oNGEXml = New MITAREXEligibilityXML(mcMisc, mcODBC)
                    'to allow notes to be inserted into db
                    oNGEXml.Notes = msNote
                    oXMLOut = oNGEXml.ConvertResponse(sDataArray(lCount), lErr, False)
                    msEBTableName = oNGEXml.EBTableName
                    msEBLoopTableName = oNGEXml.EBLoopTableName
                Next lCount
            Else
                'if an error occures during the process this is the only
                'thing that we care to report to the database
                'the only problem is that at this point we do not know
                'which request it is that has returned an error
            End If
        End If
        ' A zero lErr from the last conversion selects the success path.
        If lErr = 0 Then
            MMLogSigEvents(TypeInquiry.ngEligibilityInquiry, "R")
            sImageText = oXMLOut.InnerXml
            sSection.Clear.Append("  Section :-   LoadXMLDocument")
            LoadXMLDocument(oXMLOut)

            If UCase(mcMisc.ManagedCareDemoMode) = "REQUEST" And mbBatchMode = False Then
                msServerID = mgTempGUID.ToString
            End If
            ' LoadEBInformation runs before the drops below, so the temp tables named by the
            ' converter still exist while it runs.
            LoadEBInformation()

            mcODBC.DBDropTempTable(msEBTableName)
            modPass.gcODBC.DBDropTempTable(msEBLoopTableName)

            ' sSection is updated before each step so that the error message names the step that
            ' failed.
            sSection.Clear.Append("  Section :-   InsertEligRefResponse")
            InsertEligRefResponse()
            sSection.Clear.Append("  Section :-   UpdateEligRefTransPending")
            UpdateEligRefTransPending()
        Else
            'we have an error 
            sErrDesc = lErr
            sSection.Clear.Append("  Section :-   InsertEligRefResponse")
            InsertEligRefResponse()
            'message will be an error so we can go ahead and close the serviceline
            'here it is OK getting the serviceline information from EB02 and EB09
            ' the serviceline does not exists yet because of the request for it
            sSection.Clear.Append("  Section :-   UpdateEligRefTransPending status is defaulted to 'E'")
            UpdateEligRefTransPending()
            GoTo ErrorHandler
        End If
' EndSub is the single exit: references are released and bResult becomes the return value.
EndSub:
        oNGEXml = Nothing
        oNGERead = Nothing
        oErr = Nothing
        oXMLAllDoc = Nothing
        oXMLOut = Nothing
        SubmitEligibilityInquiry = bResult
        Exit Function
ErrorHandler:
        bResult = False
        ' The current section text is added to the method name, so the reported error shows how
        ' far processing got.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SubmitEligibilityInquiry" & sSection.ToString.ToString)
        oErr.Log(Err.Description, TypeName(Me), "SubmitEligibilityInquiry")
        GoTo EndSub
    End Function

#End Region

End Class
