' Submits a new referral inquiry and turns the reply into XML that is shown and stored. In TEST
' mode the raw reply text comes from a file the user picks. In interactive REQUEST mode an earlier
' reply is fetched by a typed transaction ID. Otherwise a new request is submitted. Non-test
' replies go through a 4010 or 5010 reader that captures the certification and visit values. The
' text is then converted to XML, saved, and the pending transaction is updated. Errors are logged,
' the function returns False, and cleanup re-raises the error through mcMisc.
Imports System.Text

Partial Public Class NGEPMCRTTServer
    Inherits GalraNo.Epm.Base.NGEPMBase

#Region " Implementing cNGEPMCRTTServer: interface for COM object creation "

    ''' <summary>
    ''' Returns True unless the file dialog is cancelled, no transaction ID is typed, or the error
    ''' handler runs; sImageText and oRTCTrans are both written back to the caller.
    ''' </summary>
    Public Function SubmitNewReferralInquiry(ByRef oRTCTrans As RT.Client.Transaction,
                                         ByRef oXMLDoc As Xml.XmlDocument, ByRef sImageText As String) As Boolean

        ' Holds the status codes from the transaction calls and from ConvertResponse;
        ' ConvertResponse treats zero as success.
        Dim lReturnValue As Integer
        ' Its text is appended to the method name in both error logs, to show which step failed.
        Dim sSection As New StringBuilder(String.Empty)
        Dim sProcName As String
        Dim oError As RT.ErrorManager.Error
        Dim oRTCRef As Object
        Dim oRTCXMRef As Object
        Dim oResponseDoc As Xml.XmlDocument
        Dim sMsg As String

        On Error GoTo ErrorHandler

        SubmitNewReferralInquiry = True
        oError = New RT.ErrorManager.Error()

        ' UCase makes the mode check case-insensitive, so "test" and "Test" both match.
        If UCase(mcMisc.ManagedCareDemoMode) = "TEST" Then
            ' With no real transaction, one new GUID serves as both the response ID and the batch
            ' ID.
            msResponseID = gcODBC.CreateGUID()
            msBatchID = msResponseID

            Dim MyOpenFileDialog1 As New System.Windows.Forms.OpenFileDialog()
            Dim sFileToOpen As String = String.Empty
            Dim sFileName As String = String.Empty
            With MyOpenFileDialog1
                .Title = "278 Open File Dialog"
                .InitialDirectory = "c:\"
                .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
                ' The filter index is 1-based, so 2 preselects "All files".
                .FilterIndex = 2
                .RestoreDirectory = True

                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' Len returns an Integer, and any nonzero length counts as True; an empty name
                    ' exits while keeping the True result.
                    If Len(.FileName) Then
                        sFileToOpen = .FileName
                    Else
                        GoTo ExitHandler
                    End If
                Else
                    SubmitNewReferralInquiry = False
                    GoTo ExitHandler
                End If
            End With

            ' The whole file becomes the reply text and skips the reader step, so the
            ' certification fields are not refreshed in this mode.
            Dim objReader As New System.IO.StreamReader(sFileToOpen)
            sImageText = objReader.ReadToEnd()
            objReader.Close()
            objReader = Nothing
        Else
            '********************************************************************************************
            'Modified  :01/06/2005
            'Reason    :To implement  the new transaction's object and GUI
            '*********************************************************************************************
            If UCase(mcMisc.ManagedCareDemoMode) = "REQUEST" And Not mbBatchMode Then

                ' The prompt is skipped in batch mode, which then falls through to a normal
                ' submit.
                msResponseID = InputBox("Please supply Transaction ID", "Test Mode")

                If Len(msResponseID) > 0 Then
                    ' On failure, lReturnValue is mapped to a readable description through
                    ' oError.LastError.
                    If Not oRTCTrans.RequestPreviousResponse(msDatabaseID, msResponseID, lReturnValue) Then

                        oError.LastError = lReturnValue
                        sMsg = oError.Description

                        sProcName = "ngRTC.Transaction.RequestPreviousResponse"
                        sMsg = sMsg & " TransID: " & msResponseID

                        Err.Raise(lReturnValue, sProcName, sMsg)
                    Else
                        msBatchID = msResponseID

                    End If
                Else
                    ' Return leaves at once, so the ExitHandler cleanup and ReRaiseError do not
                    ' run on this path.
                    Return False
                End If
            Else
                If oRTCTrans.SubmitRequest(RT.Client.rtTransactionType.New_Referral, _
                                         mbBatchMode, msPracticeID, msDatabaseID,
                                         msEPMUser, "rtsuser", lReturnValue) Then

                    msResponseID = oRTCTrans.TransactionGUID
                Else

                    '********************************************************************************************
                    'Modified  :01/25/2005
                    'Reason    :Retriving the GUID value only for the batch mode
                    '*********************************************************************************************
                    msResponseID = oRTCTrans.TransactionGUID

                    ' The GUID is read even after a failed submit so the error text can include
                    ' the TransID.
                    oError.LastError = lReturnValue
                    sMsg = "RTS: " & oError.Description & " TransID: " & msResponseID

                    sProcName = "ngRTC.SubmitRequest"

                    Err.Raise(lReturnValue, sProcName, sMsg)

                End If
            End If
            'End of getting response values
            'End of getting response values

            '********************************************************************************************
            'Modified  :12/15/2004
            'Reason    :To implement the support of both 4010 and 5010 transactions
            '*********************************************************************************************

            If mbIs5010Transaction = True Then
                ' oRTCRef is late-bound Object; only the 4010 reader is given TransID.
                oRTCRef = New NGEPMCNReferralRead5010(mcMisc)
            Else
                oRTCRef = New NGEPMCNReferralRead(mcMisc)
                oRTCRef.TransID = msResponseID
            End If

            ' The reader returns only a Boolean, so a fixed code of 1 is raised when it fails.
            If Not oRTCRef.ProcessNReferralRead(oRTCTrans, sImageText) Then
                lReturnValue = 1
                sMsg = "Error occured processing response file"

                sProcName = "cRefRead.ProcessResponse"

                Err.Raise(lReturnValue, sProcName, sMsg)
            Else
                ' The parsed values are copied into member fields before the reader is released.
                msActionCode = oRTCRef.ActionCode
                msCertExpireDate = oRTCRef.CertificationExpireDate
                msCertIssueDate = oRTCRef.CertificationIssueDate
                msCertificationNbr = oRTCRef.CertificationNbr
                msNbrVisits = oRTCRef.NbrVisits
                msQuantityQualifier = oRTCRef.QuantityQualifier
                msProcedureCodes = oRTCRef.ProcedureCodes
            End If
        End If
        oRTCRef = Nothing

        If mbIs5010Transaction Then
            ' The same 5010 flag picks the converter, so it matches the reader used above.
            oRTCXMRef = New MITAREXReferralXML5010(mcMisc)
        Else
            oRTCXMRef = New MITAREXReferralXML(mcMisc)
        End If

        With sSection
            .Clear()
            .Append("  Section :- Format document to mirror legacy format so we can view any")
        End With

        oRTCXMRef.Is5010Trans = mbIs5010Transaction

        '******************************************************************
        ' Set the New Referral flag.
        '******************************************************************
        oRTCXMRef.IsNewReferral = True

        '******************************************************************
        ' Pass the Referral Notes to the Referral variable.
        '******************************************************************
        oRTCXMRef.Notes = msNote

        '******************************************************************
        ' Post the Referral response to the Referral pages.
        '******************************************************************
        oResponseDoc = oRTCXMRef.ConvertResponse(sImageText, lReturnValue)
        ' Only a zero status is treated as a usable document.
        If lReturnValue = 0 Then
            MMLogSigEvents(TypeInquiry.ngEligibilityInquiry, "R")
            LoadXMLDocument(oResponseDoc)

            ' The response is inserted first, and then its pending transaction is updated.
            Call InsertEligRefResponse()
            Call UpdateEligRefTransPending()
            ' Through ByRef, the caller gets the converted XML in place of the raw text.
            sImageText = oResponseDoc.InnerXml
        Else
            sMsg = "XML DomDocument Not returned"
            sProcName = "cReferralXML.ConvertResponse"

            ' The response is still saved and the pending row updated before the error is raised.
            Call InsertEligRefResponse()
            Call UpdateEligRefTransPending()
            Err.Raise(lReturnValue, sProcName, sMsg)
        End If

ExitHandler:
        oRTCRef = Nothing
        oRTCXMRef = Nothing
        oResponseDoc = Nothing
        ' oRTCTrans is ByRef, so clearing it also clears the caller's reference.
        oRTCTrans = Nothing
        oError = Nothing

        '*******************************************************************************
        ' [Raise error to Event Manager]
        '*******************************************************************************
        Call mcMisc.ReRaiseError()
        ' Stops the normal path from falling into ErrorHandler.
        Exit Function

ErrorHandler:
        ' Every error raised above ends here, so the function returns False.
        SubmitNewReferralInquiry = False

        'Places the Fildname & Section & Method & Parameters into the Event Log as Informational
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "SubmitNewReferralEntry" & sSection.ToString.ToString())
        ' The same error is written both to the event log and to the error manager log.
        oError.Log(Err.Description, TypeName(Me), "SubmitNewReferralEntry" & sSection.ToString.ToString())
        ' Goes back to cleanup, which ends with ReRaiseError.
        GoTo ExitHandler
    End Function

#End Region

End Class
