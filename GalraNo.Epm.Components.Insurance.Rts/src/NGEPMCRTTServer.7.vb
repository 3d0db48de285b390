' Sends real-time referral-view and claim-status transactions through an RT.Client.Transaction and
' records what comes back. SubmitViewReferralInquiry gets a referral response image in one of
' three ways, chosen by mcMisc.ManagedCareDemoMode: a user-picked file in TEST mode, a replayed
' earlier transaction in REQUEST mode, or a new View_Referral submission otherwise. It then
' converts the image to XML and stores it. AddClaimStatusTransactions builds one claim status
' request from an MITAREXBatchInfo and adds it to the transaction's claim status batch, and
' SubmitClaimStatusRequest then sends that batch. The methods share instance state such as
' msResponseID, msBatchID, msTypeInquiry and the 5010 flag. Each method tracks its current section
' in sMissingFields for error messages and leaves through exit_function, which ends with
' mcMisc.ReRaiseError.
Imports System.IO
Imports System.Text

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Tasks.Action

Partial Public Class NGEPMCRTTServer
    Inherits NGEPMBase



#Region "Member Variables"
#End Region

#Region " X12 Objects "
#End Region

#Region "Internal Variables"

#End Region

#Region "Batch Mode Member Variables"

#End Region
    ''' <summary>
    ''' Returns True only when the response converts with status 0 and has been stored. In that case
    ''' sImageText is overwritten with the converted XML text.
    ''' </summary>
    Public Function SubmitViewReferralInquiry(ByRef oRTCTrans As RT.Client.Transaction, ByRef oXMLDoc As Xml.XmlDocument, ByRef sImageText As String) As Boolean

        '     V1.2 - Additional Message text
        Dim sMissingFields As New StringBuilder(String.Empty)

        ' Any runtime error, and every deliberate Err.Raise below, jumps to ErrorHandler.
        ' ErrorHandler reports the error, logs it and returns False through exit_function.
        On Error GoTo ErrorHandler
        Dim iRetStatus As Integer
        Dim oError As New GalraNo.RT.ErrorManager.Error
        Dim sError As String
        Dim sOrigin As String
        Dim sEligReferralXML As Object
        Dim oVReferralRead As Object
        Dim oReferralXmlDoc As Xml.XmlDocument

        ' Starts as False so that every early GoTo exit_function yields False.
        SubmitViewReferralInquiry = False



        ' UCase makes the mode check case-insensitive, so "test" also matches. In TEST mode
        ' nothing is sent, and the response image comes from a file.
        If UCase(mcMisc.ManagedCareDemoMode) = "TEST" Then
            ' No server transaction exists in this mode, so a fresh GUID serves as both the
            ' response ID and the batch ID.
            msResponseID = gcODBC.CreateGUID()
            msBatchID = msResponseID


            Dim sFile As String = String.Empty
            Dim sContent As String = String.Empty
            Dim [of] As New System.Windows.Forms.OpenFileDialog

            With [of]
                .Title = "278 Open File Dialog"
                .InitialDirectory = "c:\"
                .Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
                ' Filter indexes are 1-based, so index 2 preselects "All files (*.*)".
                .FilterIndex = 2
                .RestoreDirectory = True
            End With

            ' Cancelling the dialog or getting an empty file name leaves the result False.
            If ([of].ShowDialog() = Windows.Forms.DialogResult.OK) Then
                If Len([of].FileName) <> 0 Then
                    sFile = [of].FileName
                Else : GoTo exit_function
                End If
            Else
                GoTo exit_function
            End If

            Dim mReader As StreamReader

            ' The whole file becomes the raw response image. The reader step used by the other
            ' modes is skipped because the file already is the image.
            mReader = New StreamReader(sFile)
            sImageText = mReader.ReadToEnd()
            mReader.Close()
            mReader = Nothing

        Else
            ' In REQUEST mode no new request is submitted; the response of an earlier transaction
            ' is fetched by its ID instead.
            If UCase(mcMisc.ManagedCareDemoMode) = "REQUEST" Then
                ' InputBox used in test mode so user can enter the RTTransactionID of a previous call
                ' Eternal Web Serivce to return the response.

                msResponseID = InputBox("Please supply Transaction ID", "Test Mode").ToString
                ' An empty entry, which is also what InputBox returns on Cancel, returns False at
                ' once and bypasses exit_function.
                If Len(msResponseID) > 0 Then

                    If oRTCTrans.RequestPreviousResponse(msDatabaseID, msResponseID, iRetStatus) = False Then

                        ' The error object turns the status code into a description. Err.Raise
                        ' then sends control to ErrorHandler with the transaction ID in the
                        ' message.
                        oError.LastError = iRetStatus
                        sError = oError.Description
                        sOrigin = "ngRTC.Transaction.RequestPreviousResponse"
                        sError = sError & " TransID: " & msResponseID
                        Err.Raise(iRetStatus, sOrigin, sError)

                    Else

                        msBatchID = msResponseID

                    End If

                Else
                    Return False
                End If
            Else


                ' The request is sent in batch or interactive form according to mbBatchMode. On
                ' success the upper-cased transaction GUID becomes msResponseID.
                If (oRTCTrans.SubmitRequest(GalraNo.RT.Client.rtTransactionType.View_Referral, mbBatchMode, msPracticeID, msDatabaseID, msEPMUser, "rtsuser", iRetStatus)) Then
                    msResponseID = UCase(oRTCTrans.TransactionGUID)
                Else
                    oError.LastError = iRetStatus
                    ' The GUID is captured even on failure so that the raised message can name the
                    ' transaction.
                    msResponseID = oRTCTrans.TransactionGUID

                    oError.LastError = iRetStatus
                    sError = "RTS: " & oError.Description & " TransID: " & msResponseID
                    sOrigin = "ngRTC.Transaction.SubmitRequest"
                    Err.Raise(iRetStatus, sOrigin, sError)
                End If
            End If

            ' The reader class follows the 5010 flag. Only the non-5010 reader is given TransID
            ' here.
            If (mbIs5010Transaction = True) Then
                oVReferralRead = New NGEPMCVReferralRead5010(mcMisc)
            Else

                oVReferralRead = New NGEPMCVReferralRead(mcMisc)
                With oVReferralRead
                    .TransID = msResponseID
                End With
            End If

            ' This step runs for both REQUEST and live modes. ProcessVReferralRead fills
            ' sImageText with the response image; if it fails, iRetStatus is set to 1 and the
            ' method returns False.
            If Not oVReferralRead.ProcessVReferralRead(oRTCTrans, sImageText) Then
                iRetStatus = 1
                GoTo exit_function
            End If
        End If

        ' sMissingFields always holds the current section name, so the ErrorHandler message says
        ' where the failure happened.
        sMissingFields.Clear.Append("  Section :-   Format document to mirror legacy format so we can view any")

        ' The converter is held in an Object, so its members resolve by late binding whichever
        ' class the 5010 flag selects.
        If (mbIs5010Transaction = True) Then
            sEligReferralXML = New MITAREXReferralXML5010(mcMisc)
        Else
            sEligReferralXML = New MITAREXReferralXML(mcMisc)

        End If


        sEligReferralXML.Is5010Trans = mbIs5010Transaction
        sEligReferralXML.Notes = msNote
        sEligReferralXML.IsNewReferral = False
        ' ConvertResponse returns the XML document and reports its result in iRetStatus, where 0
        ' means success.
        oReferralXmlDoc = sEligReferralXML.ConvertResponse(sImageText, iRetStatus)

        sEligReferralXML = Nothing

        ' On success the signature event is logged and the XML is loaded into member state before
        ' the insert and update calls. The caller then receives the XML text.
        If iRetStatus = 0 Then
            MMLogSigEvents(TypeInquiry.ngReferralInquiry, "R")
            LoadXMLDocument(oReferralXmlDoc)
            InsertEligRefResponse()
            UpdateEligRefTransPending()
            sImageText = oReferralXmlDoc.InnerXml
        Else
            sError = CType(iRetStatus, String)
            ' A failed conversion still inserts the response and updates the pending transaction,
            ' but the method returns False.
            InsertEligRefResponse()
            UpdateEligRefTransPending()
            GoTo exit_function

        End If
        SubmitViewReferralInquiry = True


' oRTCTrans is ByRef, so setting it to Nothing here also clears the caller's variable.
exit_function:

        oVReferralRead = Nothing
        sEligReferralXML = Nothing
        oReferralXmlDoc = Nothing
        oRTCTrans = Nothing
        oError = Nothing


        ' Every path through exit_function, including the error path, reaches mcMisc.ReRaiseError
        ' before returning.
        mcMisc.ReRaiseError()

        Exit Function
ErrorHandler:

        ' The error message appends the last section recorded in sMissingFields, for example "
        ' Section :-  Format document ...".
        SubmitViewReferralInquiry = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SubmitViewReferralInquiry" & sMissingFields.ToString.ToString)
        oError.Log(Err.Description, TypeName(Me), "SubmitViewReferralInquiry")

        GoTo exit_function
    End Function
    ''' <summary>
    ''' Builds one X12 claim status request from oBatchInfo and adds it to
    ''' oRTCTrans.ClaimStatusRequestBatch. It returns True only if the add succeeds; lError, sError
    ''' and sSource are ByRef and carry failure details back to the caller.
    ''' </summary>
    Public Function AddClaimStatusTransactions(ByRef oRTCTrans As RT.Client.Transaction, ByRef oBatchInfo As MITAREXBatchInfo, ByRef lError As Long, ByRef sError As String, ByRef sSource As String) As Boolean
        Dim oClaimStatusRequest As RT.Client.ClaimStatusRequest
        Dim oError As RT.ErrorManager.Error
        ' V1.2 - Additional Message Text

        Dim sMissingFields As New StringBuilder(String.Empty)

        On Error GoTo ErrorHandler
        AddClaimStatusTransactions = False

        sMissingFields.Clear.Append("  Section :-  Set type inquiry ")
        ' Sets the inquiry type on instance members that the storage calls and
        ' SubmitClaimStatusRequest read later.
        meTypeInquiry = TypeInquiry.ngClaimStatusInquiry
        msTypeInquiry = "C"

        sMissingFields.Clear.Append("  Section :-  Declare the request class ")
        oClaimStatusRequest = New RT.Client.ClaimStatusRequest()
        oError = New RT.ErrorManager.Error
        ' The provider name comes from 2100B NM1 element 3. The relationship stored here decides
        ' below between the subscriber branch and the dependent branch.
        msProviderName = oBatchInfo.Seg2100B_NM1(3)
        msSubscriberPersonID = oBatchInfo.InsuredPersonID
        msRelationship = oBatchInfo.Relationship
        ' One GUID serves as both msTransactionId and the request's TransactionGuid, which ties
        ' the stored record to the submitted request.
        mgTempGUID = Guid.NewGuid()
        msTransactionId = mgTempGUID.ToString


        ' The record is inserted as not processed before the request is built. If the insert
        ' fails, the method returns False without setting lError or sError.
        If InsertEligRefTransNotProcessed(oBatchInfo) = False Then
            GoTo exit_function
        End If

        With oClaimStatusRequest.Transaction

            'Set the type of services -- (Hardcoded for now)
            .TransactionGuid = mgTempGUID
            .NgPayerId = msPayerId
            ' The BHT reference reuses the 2100D TRN trace number, and the transaction date is
            ' read from the database in YYYYMMDD form.
            .BHT.HierarchicalStructureCode = "0010"
            .BHT.TransactionSetPurposeCode = "13"
            .BHT.ReferenceIdentification = oBatchInfo.Seg2100D_TRN(2)
            .BHT.TransactionDate = mcODBC.DBGetDateTime("YYYYMMDD")

            'LOOP ID - 2000A
            .Loop_2000A.Item(1).HL.HierarchicalIdNumber = "1"
            .Loop_2000A.Item(1).HL.HierarchicalLevelCode = "20"
            .Loop_2000A.Item(1).HL.HierarchicalChildCode = "1"

            '2100A NM1
            sMissingFields.Clear.Append("  Section :-  2100A NM1")
            With .Loop_2000A.Item(1).Loop_2100A.Item(1).NM1
                ' Only this NM1 is filled through oBatchInfo's default indexer. Every NM1 uses
                ' elements 1 to 5, 8 and 9, where present, and skips 6 and 7.
                .EntityIdentifierCode = oBatchInfo(1)
                .EntityTypeQualifier = oBatchInfo(2)
                .Name = oBatchInfo(3)
                .IdentificationCodeQualifier = oBatchInfo(8)
                .IdentificationCode = oBatchInfo(9)
            End With


            sMissingFields.Clear.Append("  Section :-  2100A PER")
            With .Loop_2000A.Item(1).Loop_2100A.Item(1).PER
                ' PER is written only when the contact function code, taken from Seg2100B_PER, is
                ' non-empty.
                If Len(oBatchInfo.Seg2100B_PER(1)) > 0 Then
                    .ContactFunctionCode = oBatchInfo.Seg2100B_PER(1)
                    .ContactName = oBatchInfo.Seg2100B_PER(2)
                    .CommunicationNumberQualifier = oBatchInfo.Seg2100B_PER(3)
                    .CommunicationNumber = oBatchInfo.Seg2100B_PER(4)
                End If

            End With

            '2000B HL
            sMissingFields.Clear.Append("  Section :-  2000B HL")
            With .Loop_2000A.Item(1).Loop_2100A.Item(1).Loop_2000B.Item(1).HL
                .HierarchicalIdNumber = "2"
                .HierarchicalParentIdNumber = "1"
                .HierarchicalLevelCode = "21"
                .HierarchicalChildCode = "1"
            End With

            '2100B
            sMissingFields.Clear.Append("  Section :-  2100B NM1 Information Reciever Level 2100B")
            With .Loop_2000A.Item(1).Loop_2100A.Item(1).Loop_2000B.Item(1).Loop_2100B.Item(1).NM1

                .EntityIdentifierCode = oBatchInfo.Seg2100B_NM1(1)
                .EntityTypeQualifier = oBatchInfo.Seg2100B_NM1(2)
                .Name = oBatchInfo.Seg2100B_NM1(3)
                .FirstName = oBatchInfo.Seg2100B_NM1(4)
                .MiddleName = oBatchInfo.Seg2100B_NM1(5)
                .IdentificationCodeQualifier = oBatchInfo.Seg2100B_NM1(8)
                .IdentificationCode = oBatchInfo.Seg2100B_NM1(9)

            End With

            'LOOP Id - 2000C
            sMissingFields.Clear.Append("  Section :-  Service Provider Level 2000C")
            With .Loop_2000A.Item(1).Loop_2100A.Item(1).Loop_2000B.Item(1).Loop_2100B.Item(1).Loop_2000C.Item(1)

                .HL.HierarchicalIdNumber = "3"
                .HL.HierarchicalParentIdNumber = "2"
                .HL.HierarchicalLevelCode = "19"
                .HL.HierarchicalChildCode = "1"

                sMissingFields.Clear.Append("  Section :-  2100C_ NM1 Provider Name ")
                With .Loop_2100C.Item(1).NM1

                    .EntityIdentifierCode = oBatchInfo.Seg2100C_NM1(1)
                    .EntityTypeQualifier = oBatchInfo.Seg2100C_NM1(2)
                    .Name = oBatchInfo.Seg2100C_NM1(3)
                    .FirstName = oBatchInfo.Seg2100C_NM1(4)
                    .MiddleName = oBatchInfo.Seg2100C_NM1(5)
                    .IdentificationCodeQualifier = oBatchInfo.Seg2100C_NM1(8)
                    .IdentificationCode = oBatchInfo.Seg2100C_NM1(9)

                End With
            End With

            sMissingFields.Clear.Append("  Section :-  Subscriber Level  2000D")
            With .Loop_2000A.Item(1).Loop_2100A.Item(1).Loop_2000B.Item(1).Loop_2100B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1)
                .HL.HierarchicalIdNumber = "4"
                .HL.HierarchicalParentIdNumber = "3"
                .HL.HierarchicalLevelCode = "22"
                ' Relationship "99" puts the claim details under the subscriber's 2200D and gives
                ' the subscriber HL no child (0). Any other value gives child code 1, and a 2000E
                ' dependent level is added.
                If msRelationship <> "99" Then
                    .HL.HierarchicalChildCode = "1"
                Else
                    .HL.HierarchicalChildCode = "0"
                End If

                sMissingFields.Clear.Append("  Section :-  2000D DMG Subscriber Demographic Information")
                .DMG.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000D_DMG(1)
                .DMG.BirthDate = oBatchInfo.Seg2000D_DMG(2)
                .DMG.Gender = oBatchInfo.Seg2000D_DMG(3)

                sMissingFields.Clear.Append("  Section :-  2100D NM1 Subscriber Name")
                With .Loop_2100D.NM1

                    .EntityIdentifierCode = oBatchInfo.Seg2100D_NM1(1)
                    .EntityTypeQualifier = oBatchInfo.Seg2100D_NM1(2)
                    .Name = oBatchInfo.Seg2100D_NM1(3)
                    .FirstName = oBatchInfo.Seg2100D_NM1(4)
                    .MiddleName = oBatchInfo.Seg2100D_NM1(5)
                    .IdentificationCodeQualifier = oBatchInfo.Seg2100D_NM1(8)
                    .IdentificationCode = oBatchInfo.Seg2100D_NM1(9)
                End With


            End With

            If msRelationship = "99" Then


                With .Loop_2000A.Item(1).Loop_2100A.Item(1).Loop_2000B.Item(1).Loop_2100B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1)
                    With .Loop_2100D.Loop_2200D.Item(1).TRN
                        .TraceTypeCode = oBatchInfo.Seg2100D_TRN(1)
                        .ReferenceIdentification1 = oBatchInfo.Seg2100D_TRN(2)
                    End With
                    '2200D - Additional Claim Identification - REF*1L*
                    sMissingFields.Clear.Append("  Section :-  2200D REF1 Claim Identification Number")

                    ' In VB string comparison vbNullString equals "", so a REF segment is written
                    ' only when its qualifier has text.
                    If (oBatchInfo.Seg2200D_REF1(1) <> vbNullString) Then
                        With .Loop_2100D.Loop_2200D.Item(1).REF1
                            .Qualifier = oBatchInfo.Seg2200D_REF1(1)
                            .Value = oBatchInfo.Seg2200D_REF1(2)
                        End With
                    End If

                    'ngtLoops_2200D_REF2
                    sMissingFields.Clear.Append("  Section :-  2200D REF2 Bill Type Identification")
                    If (oBatchInfo.Seg2200D_REF2(1) <> vbNullString) Then
                        With .Loop_2100D.Loop_2200D.Item(1).REF2
                            .Qualifier = oBatchInfo.Seg2200D_REF2(1)
                            .Value = oBatchInfo.Seg2200D_REF2(2)
                        End With
                    End If

                    'ngtLoops_2200D_REF3
                    sMissingFields.Clear.Append("  Section :-  2200D REF3 Medical Record Identification")
                    If (oBatchInfo.Seg2200D_REF3(1) <> vbNullString) Then
                        With .Loop_2100D.Loop_2200D.Item(1).REF3
                            .Qualifier = oBatchInfo.Seg2200D_REF3(1)
                            .Value = oBatchInfo.Seg2200D_REF3(2)
                        End With
                    End If


                    'ngtLoops_2200D_AMT
                    sMissingFields.Clear.Append("  Section :-  2200D AMT Claim Submitted Charges")
                    ' CDbl must parse the amount; non-numeric text raises an error, which goes to
                    ' ErrorHandler. For example, "125.00" continues, while "0" returns False with
                    ' "Zero Dollar Amount" and leaves the inserted record in place.
                    If CDbl(oBatchInfo.Seg2200D_AMT(2)) > 0 Then


                        ' In the subscriber branch the AMT segment is also skipped when its
                        ' qualifier is blank after Trim.
                        If Len(Trim(oBatchInfo.Seg2200D_AMT(1))) > 0 Then
                            With .Loop_2100D.Loop_2200D.Item(1).AMT
                                .Qualifier = oBatchInfo.Seg2200D_AMT(1)
                                .Value = oBatchInfo.Seg2200D_AMT(2)
                            End With
                        End If
                    Else
                        lError = 0
                        sError = "Zero Dollar Amount"
                        sSource = "AddClaimStatusTransactions"
                        AddClaimStatusTransactions = False
                        GoTo exit_function
                    End If


                    'ngtLoops_2200D_DTP
                    sMissingFields.Clear.Append("  Section :-  2200D AMT Claim Service Date")
                    ' DTP is always written in this branch, with no emptiness check.
                    With .Loop_2100D.Loop_2200D.Item(1).DTP

                        .Qualifier = oBatchInfo.Seg2200D_DTP(1)
                        .FormatQualifier = oBatchInfo.Seg2200D_DTP(2)
                        .Value = oBatchInfo.Seg2200D_DTP(3)

                    End With

                End With

            Else

                ' The dependent branch: the patient gets its own HL 5, nested under the
                ' subscriber's 2100D.
                With .Loop_2000A.Item(1).Loop_2100A.Item(1).Loop_2000B.Item(1).Loop_2100B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.Loop_2000E.Item(1)
                    'ngtLoops_2000E
                    .HL.HierarchicalIdNumber = "5"
                    .HL.HierarchicalParentIdNumber = "4"
                    .HL.HierarchicalLevelCode = "23"
                    .HL.HierarchicalChildCode = "0"

                    sMissingFields.Clear.Append("  Section :-  2000E DMG Dependent Demographic Information")
                    .DMG.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000E_DMG(1)
                    .DMG.BirthDate = oBatchInfo.Seg2000E_DMG(2)
                    .DMG.Gender = oBatchInfo.Seg2000E_DMG(3)

                    'ngtLoops_2100E_TRN
                    sMissingFields.Clear.Append("  Section :-  2200D TRN Trace Number")
                    ' The same TRN is assigned again below from Seg2200E_TRN, and that later
                    ' assignment is the value that remains.
                    With .Loop_2100E.Loop_2200E.Item(1).TRN
                        .TraceTypeCode = oBatchInfo.Seg2100D_TRN(1)
                        .ReferenceIdentification1 = oBatchInfo.Seg2100D_TRN(2)
                    End With


                    'ngtLoops_2100E
                    sMissingFields.Clear.Append("  Section :-  2100E NM1 Dependent Name")
                    With .Loop_2100E.NM1
                        .EntityIdentifierCode = oBatchInfo.Seg2100E_NM1(1)
                        .EntityTypeQualifier = oBatchInfo.Seg2100E_NM1(2)
                        .Name = oBatchInfo.Seg2100E_NM1(3)
                        .FirstName = oBatchInfo.Seg2100E_NM1(4)
                        .MiddleName = oBatchInfo.Seg2100E_NM1(5)
                        .IdentificationCodeQualifier = oBatchInfo.Seg2100E_NM1(8)
                        .IdentificationCode = oBatchInfo.Seg2100E_NM1(9)
                    End With

                    'ngtLoops_2200E_TRN
                    sMissingFields.Clear.Append("  Section :-  2200E TRN Trace Number")
                    With .Loop_2100E.Loop_2200E.Item(1).TRN
                        .TraceTypeCode = oBatchInfo.Seg2200E_TRN(1)
                        .ReferenceIdentification1 = oBatchInfo.Seg2200E_TRN(2)
                    End With

                    '2200E - Additional Claim Identification - REF*1L*
                    'ngtLoops_2200E_REF1
                    sMissingFields.Clear.Append("  Section :-  2200E REF1 Claim Identification Number")
                    If (oBatchInfo.Seg2200E_REF1(1) <> vbNullString) Then
                        With .Loop_2100E.Loop_2200E.Item(1).REF1
                            .Qualifier = oBatchInfo.Seg2200E_REF1(1)
                            .Value = oBatchInfo.Seg2200E_REF1(2)
                        End With
                    End If
                    ' 2200E - Additional Claim Identification - REF*BLT*
                    'ngtLoops_2200E_REF2
                    sMissingFields.Clear.Append("  Section :-  2200E REF2 Bill Type Identification")
                    If (oBatchInfo.Seg2200E_REF2(1) <> vbNullString) Then
                        With .Loop_2100E.Loop_2200E.Item(1).REF2
                            .Qualifier = oBatchInfo.Seg2200E_REF2(1)
                            .Value = oBatchInfo.Seg2200E_REF2(2)
                        End With
                    End If
                    ' 2200E - Additional Claim Identification - REF*EA*
                    'ngtLoops_2200E_REF3
                    sMissingFields.Clear.Append("  Section :-  2200E REF3 Medical Record Identification")
                    If (oBatchInfo.Seg2200E_REF3(1) <> vbNullString) Then
                        With .Loop_2100E.Loop_2200E.Item(1).REF3
                            .Qualifier = oBatchInfo.Seg2200E_REF3(1)
                            .Value = oBatchInfo.Seg2200E_REF3(2)
                        End With
                    End If


                    'ngtLoops_2200E_AMT
                    sMissingFields.Clear.Append("  Section :-  2200E AMT Claim Submitted Charges")
                    ' Same positive-amount rule as the subscriber branch, but here there is no
                    ' check on a blank qualifier.
                    If CDbl(oBatchInfo.Seg2200E_AMT(2)) > 0 Then

                        With .Loop_2100E.Loop_2200E.Item(1).AMT
                            .Qualifier = oBatchInfo.Seg2200E_AMT(1)
                            .Value = oBatchInfo.Seg2200E_AMT(2)
                        End With

                    Else
                        lError = 0
                        sError = "Zero Dollar Amount"
                        sSource = "AddClaimStatusTransactions"
                        AddClaimStatusTransactions = False
                        GoTo exit_function
                    End If


                    'ngtLoops_2200E_DTP
                    sMissingFields.Clear.Append("  Section :-  2200E DTP Claim Service Date")
                    With .Loop_2100E.Loop_2200E.Item(1).DTP
                        .Qualifier = oBatchInfo.Seg2200E_DTP(1)
                        .FormatQualifier = oBatchInfo.Seg2200E_DTP(2)
                        .Value = oBatchInfo.Seg2200E_DTP(3)
                    End With

                End With
            End If

        End With

        sMissingFields.Clear.Append("  Section :-  Add the transaction object")
        ' Adds the request to the batch under the payer ID. A failed add fills sError and sSource
        ' from the error object and returns False without raising.
        If oRTCTrans.ClaimStatusRequestBatch.Add(oClaimStatusRequest, msPayerId, lError) = False Then


            oError.LastError = lError
            sError = oError.Description
            sSource = "AddClaimStatusTransactions"

        Else
            AddClaimStatusTransactions = True
        End If


' Both the normal path and the error path release the request and error objects here before
' ReRaiseError.
exit_function:

        oClaimStatusRequest = Nothing
        oError = Nothing


        mcMisc.ReRaiseError()

        Exit Function
ErrorHandler:
        AddClaimStatusTransactions = False
        ' The error is reported with the last recorded section, for example "  Section :-  2200E
        ' AMT Claim Submitted Charges".
        mcMisc.MMErrorMsg(Err, TypeName(Me), "AddClaimStatusTransactions" & sMissingFields.ToString.ToString)

        GoTo exit_function
    End Function
    ''' <summary>
    ''' Routine to send transactions to WebServer
    ''' </summary>
    Public Function SubmitClaimStatusRequest(ByRef oRTCTrans As RT.Client.Transaction, ByVal lError As Long, ByRef sError As String, ByVal sSource As String) As Boolean
        ' V1.2 - Additional Message text

        Dim sMissingFields As New StringBuilder(String.Empty)


        ' lError and sSource are ByVal, so only sError carries failure detail back to the caller.
        On Error GoTo ErrorHandler

        Dim oError As New GalraNo.RT.ErrorManager.Error
        SubmitClaimStatusRequest = False
        ' msResponseID is cleared so that an early exit leaves no ID from a previous call.
        msTypeInquiry = "C"
        msResponseID = vbNullString


        sMissingFields.Clear.Append("  Section :-  RequestPreviousResponse")

        ' The replay path applies only in interactive mode; batch mode always submits the batch.
        If UCase(mcMisc.ManagedCareDemoMode) = "REQUEST" And mbBatchMode = False Then
            msResponseID = InputBox("Please supply Transaction ID", "Test Mode").ToString
            If Len(msResponseID) > 0 Then

                ' A failed replay raises an error with the transaction ID in the message, which
                ' reaches ErrorHandler.
                If oRTCTrans.RequestPreviousResponse(msDatabaseID, msResponseID, lError) = False Then


                    oError.LastError = CType(lError, RT.ErrorManager.RTError)
                    sError = oError.Description
                    sSource = "ngRTC.Transaction.RequestPreviousResponse"
                    sError = sError & " TransID: " & msResponseID
                    Err.Raise(lError, sSource, sError)

                Else
                    ' A successful replay treats the supplied ID as the batch ID.
                    msBatchID = msResponseID
                End If

            Else
                ' An empty entry returns False directly, skipping exit_function.
                Exit Function
            End If
        Else
            sMissingFields.Clear.Append("  Section :-  SubmitRequest")
            ' Sends the batch built by AddClaimStatusTransactions with the batch flag False and
            ' the practice ID from gcMisc.
            If (oRTCTrans.SubmitRequest(GalraNo.RT.Client.rtTransactionType.Claim_Status, False, gcMisc.PracticeID, msDatabaseID, msEPMUser, "rtsuser", lError) = True) Then
                msResponseID = UCase(oRTCTrans.TransactionGUID)
            Else
                ' On failure the method records the description and returns False without raising,
                ' unlike the replay path.
                msResponseID = UCase(oRTCTrans.TransactionGUID)
                oError.LastError = CType(lError, RT.ErrorManager.RTError)
                sError = oError.Description & " TransID: " & msResponseID
                sSource = "ngRTC.Transaction.SubmitRequest"
                GoTo exit_function
            End If
        End If
        SubmitClaimStatusRequest = True

exit_function:

        oError = Nothing


        ' Reached on every exit through exit_function, including the error path.
        mcMisc.ReRaiseError()

        Exit Function
ErrorHandler:
        SubmitClaimStatusRequest = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SubmitClaimStatusRequest" & sMissingFields.ToString.ToString)

        GoTo exit_function
    End Function
End Class
