' Drives eligibility, referral and claim status inquiries by filling the fields behind this
' class's properties and handing them to the entry, batch, claim status and result forms. It also
' hands them to the NGEPMCRTTServer objects that check batch status and request reconciliation
' reports. Nearly every entry point first calls GetDatabaseID, which reads rts_info and also sets
' miMaxPerBatch, so that lookup must come before any batch form receives MaxPerBatch. After a
' form's Go returns, the shared msTransactionSuccessful and mbReportResults values decide whether
' processing runs or a playbook message is posted. Each step writes a label into a local sSection
' builder so that an error handler can append where it failed. Most public methods finish with
' mcMisc.ReRaiseError and mcPlaybook.MMUnRegMe, and every SQL literal built here doubles single
' quotes first.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text
Imports GalraNo.Epm.Components.Claims.Status
Imports GalraNo.Epm.Components.Insurance.Rts
Imports System.Xml

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc.Modules

Partial Public Class MITAREXEligRef
    Inherits Base.NGEPMBase

#Region "Global Variables"
    Private Const mmErrorContactMsg As String = "Please contact technical support."
    ' Properties
    Private msPersonID As String, msPayerID As String, msPayerName As String, msPatientName As String, msClaimID As String, msClaimRequestID As String, msNetworkPayerID As String, msPracticeID As String
    ''' <summary>
    ''' These fields back plain properties; SubmitBatchInquiry reads msAppointmentID, msEncounterID,
    ''' msResubTransID and msFinancialClass depending on where the inquiry was submitted from, and
    ''' Go reads msAppointmentID and msEncounterID too.
    ''' </summary>
    Private msAppointmentID As String, msFinancialClass As String, msEncounterID As String, msResubTransID As String, msLocationID As String
    ''' <summary>
    ''' msFailed is written by Go after a successful entry form run: "C" when
    ''' msTransactionSuccessful is "-1", otherwise the form's own Failed value; it is read back
    ''' through the Failed property.
    ''' </summary>
    Private msRelationPersonID As String, msRenderingPhys As String, msPriorTransID As String, msFailed As String, msNoteID As String
    Private msFolder As String, msPatientPersonID As String, msCreateDate As String
    Private msLocalDirectory As String, msTempDirectory As String
    ''' <summary>
    ''' These flags and ids are only stored and returned by their properties in this class.
    ''' </summary>
    Private mbBatchMode As Boolean, msFormType As String, mbShowForm As Boolean, msCaseID As String, msInsuredPersonID As String
    Private msResourceID As String
    'The Form Mode is Batch Inquiry, Insurance Inquiry, or Claim Status Request inquiry
    Public meMode As EligRefSearchType
    ''' <summary>
    ''' Backing field for the Count property.
    ''' </summary>
    Private mlCount As Integer
    ''' <summary>
    ''' Sent as the third item of the EligRefClaimStatus playbook message after a claim request
    ''' inquiry, so it must name the report's temp table before SubmitBatchInquiry runs from a claim
    ''' request.
    ''' </summary>
    Public gsReportTempTableName As String
    ''' <summary>
    ''' msBatchID is the batch that ReguestBatchResponseFromServer asks the server about;
    ''' msSubmitNumber is only stored here.
    ''' </summary>
    Private msSubmitNumber As String, msBatchID As String
    Private msNumberOfDays As String
    ''' <summary>
    ''' Filled by GetDatabaseID from rts_info.max_trans_per_batch (100 when that column is not
    ''' numeric) and passed to every frmBatchEligibility as MaxPerBatch; in demo mode GetDatabaseID
    ''' is skipped, so the form gets whatever value an earlier call left, or 0 on a new instance.
    ''' </summary>
    Private miMaxPerBatch As Integer
    ''' <summary>
    ''' Set only through the write-only AutoFlow property and passed to frmNewReferralEntry in Go.
    ''' </summary>
    Private mbAutoFlow As Boolean
    ''' <summary>
    ''' For a claim request, SubmitBatchInquiry sets this True before showing frmProcess277 and
    ''' posts the claim status report only if it is still True afterwards; the form receives Me, so
    ''' it can reach ReportResults.
    ''' </summary>
    Private mbReportResults As Boolean
    ''' <summary>
    ''' msReportID and msReportTypeID are the first two items of every playbook message this class
    ''' posts.
    ''' </summary>
    Private msReportID As String
    Private msReportTypeID As String
    ' Constants and variables.
    Private meReportType As eReportType
    ''' <summary>
    ''' Batch information and transaction arrays; the two arrays are exposed untyped through the
    ''' EligRefTransactions and EligRefFailedTransactions properties.
    ''' </summary>
    Private mcolBatchInfo As Collection
    Private masEligRefTransactions() As Object
    Private masEligRefFailedTransactions(,) As Object
#End Region

    ''' <summary>
    ''' Runs a single eligibility or referral entry. It resolves the database id unless in demo mode
    ''' and fills frmNewReferralEntry from the properties. It then shows the form and, when the form
    ''' leaves a usable result, runs the processing step behind a security check and records the
    ''' failure status. Go has no error handler, so any raised error leaves the method at once and
    ''' skips MMUnRegMe and ReRaiseError below.
    ''' </summary>
    Public Sub Go()

        ' Initialize variables.
        Dim lItemIndex As Integer
        ' A 1x1 placeholder image that SetupCommandButton receives along with the cursor key; it
        ' is released again once processing is done.
        Dim imgButton As Image = New Bitmap(1, 1)
        Dim sDatabaseID As String
        Dim bDemoMode As Boolean
        Dim sSection As New StringBuilder(String.Empty)

        sDatabaseID = String.Empty
        ' Cleared so that only a result set during this run can pass the check after the form
        ' returns; a value left by an earlier call would otherwise trigger processing again.
        msTransactionSuccessful = Nothing
        sSection.Clear().Append("  Section :-  Getting Demo Mode ")
        ' The comparison is case-insensitive, so "yes" or "Yes" also mean demo mode; any other
        ' value means live mode and requires a database id.
        bDemoMode = UCase$(mcMisc.ManagedCareDemoMode) = "YES"
        'If not running in demo mode then
        If Not bDemoMode Then

            sSection.Clear().Append("  Section :-  Getting Database ID ")

            'Get the database ID.
            If GetDatabaseID(sDatabaseID, lItemIndex) = False Then
                ' With no On Error in Go, this raise ends the method as an exception before the
                ' form is built.
                Err.Raise(-1, "SubmitBatchInquiry", "Unable to determine database id")
            End If

        End If 'If not running in demo mode then

        sSection.Clear().Append("  Section :-  Initializing  frmNewReferralEntry")
        'Initialize form.
        mfrmNewReferralEntry = New frmNewReferralEntry(mcMisc, mcODBC, mcPlaybook, mcSigEvents, mcLicense) 'Initialize the form)

        'Defines form's parameters.
        sSection.Clear().Append("  Section :-  Setting properties of frmNewReferralEntry")
        With mfrmNewReferralEntry

            ' In demo mode sDatabaseID is still the String.Empty assigned at the top.
            .DatabaseID = sDatabaseID
            .PersonID = msPersonID
            .FormMode = meMode
            .Payer = msPayerID
            .NetworkPayerID = msNetworkPayerID
            .RelationPersonID = msRelationPersonID
            .PriorTransID = msPriorTransID
            ' Directories are resolved fresh for each call rather than taken from msLocalDirectory
            ' or msTempDirectory.
            .LocalDirectory = GetLocalDirectory(mcMisc)
            .TempDirectory = GetTempDirectory()
            .AppointmentID = msAppointmentID
            .EncounterID = msEncounterID
            .AutoFlow = mbAutoFlow
            .DemoMode = bDemoMode

            'Display Form.
            sSection.Clear().Append("  Section :-  Starting frmNewReferralEntry")
            .Go()
            ' VB string comparison treats Nothing and "" as equal, so this passes only for a
            ' non-empty value other than "0": "1" and "-1" pass, while "0", "" and an unset value
            ' skip processing and leave msFailed unchanged.
            If msTransactionSuccessful <> "0" And msTransactionSuccessful <> Nothing Then

                'check for the security operation
                sSection.Clear().Append("  Section :-  Checking Security Operation")
                ' Only the processing step is gated by the security check; msFailed below is set
                ' whether or not the user holds the operation.
                If mcSecurity.CheckOperation(194) Then

                    'Turns the cursor to "working" stance.
                    'Set command button parameters.
                    sSection.Clear().Append("  Section :-  Setting up Command Button")
                    Images.MITAREXImages.SetupCommandButton(imgButton, "CURSORELIGREFER")
                    ' Change the cursor to wait.
                    Cursor.Current = Cursors.WaitCursor
                    sSection.Clear().Append("  Section :-  Starting Elig Ref Processing")
                    ' Runs after the entry form succeeded and the security check passed, with the
                    ' wait cursor set just above.
                    MMEligRefProcess(False)
                    imgButton = Nothing

                End If

                'set the Failed_Status
                If msTransactionSuccessful = "-1" Then
                    ' Example: a result of "-1" stores "C" here regardless of what the form
                    ' reports in Failed.
                    msFailed = "C"
                Else
                    msFailed = .Failed
                End If

            End If

        End With

        'Unregisters form from playbook notifications.
        mcPlaybook.MMUnRegMe()

        ' Reached only when nothing raised above, after the playbook unregistration.
        mcMisc.ReRaiseError()

        imgButton = Nothing


    End Sub


    ''' <summary>
    ''' Shows a stored response. It looks up the image id, inquiry type and 5010 flag for the given
    ''' response number in elig_ref_responses, scoped to the current practice. When both an image id
    ''' and the submit number exist, the result form is pointed at them; otherwise it gets a fixed
    ''' XML error document. The inquiry type falls back to sInqType when the table gives none, and
    ''' errors are logged with the current section text.
    ''' </summary>
    Public Sub MMShowXMLResponse(ByRef sSubmitNumber As String, ByRef sLocalDirectory As String, ByRef sTempDirectory As String, Optional ByRef bIsCopay As Boolean = False, Optional ByRef sInqType As String = "")
        ' Set variables.
        Dim iIndexTrans As Short
        Dim masTransTypes(,) As String
        Dim sBatchNumber As String, sImageCursor As String
        Dim lMaxRows, lRecords As Integer
        Dim bDemoMode As Boolean, bIs5010Trans As Boolean
        Dim oTransType As Odbc.MITAREXTransType
        Dim lError As Short
        Dim lRecLoaded As Short
        Dim oXMLDoc As XmlDocument
        Dim sTypeInq As String
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo ErrHnd

        'Initializes variables.
        oTransType = New Odbc.MITAREXTransType
        masTransTypes = Nothing
        sImageCursor = String.Empty
        sTypeInq = String.Empty

        bDemoMode = UCase$(mcMisc.ManagedCareDemoMode) = "YES"

        'Instructs playbook object to create a transaction type object.

        sSection.Clear().Append("  Section :-  Preparing transaction")

        With oTransType
            .Init()
            .Trans = "Select"
            .Columns = "image_id, inquiry_type, trans_5010_ind"
            .Table = "elig_ref_responses"
            ' Doubling quotes keeps the literal closed, e.g. a submit number O'Neil becomes
            ' 'O''Neil' in the WHERE clause.
            .Where = "where response_id = '" & Replace(sSubmitNumber, "'", "''") & "' and practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        End With

        'Process SQL statement and retrieve array with information.
        sSection.Clear().Append("  Section :-  Processing transaction")
        ' DBLoadArray fills a 1-based columns-by-rows array in the order of Columns and returns
        ' the row count in lRecords.
        lError = mcMisc.Process(mcODBC.DBLoadArray(oTransType, masTransTypes, lRecLoaded, lRecords))


        'Lets find out if the transaction is imaged
        If lRecords > 0 Then

            ' With several rows the last row's image id and inquiry type win, while the 5010 flag
            ' becomes True if any row holds "Y" or "y".
            For iIndexTrans = 1 To lRecords

                'Trim database values on reading from database
                sImageCursor = Trim(masTransTypes(1, iIndexTrans))

                sTypeInq = Trim(masTransTypes(2, iIndexTrans))

                ' Check if this transaction is 5010
                If UCase$(masTransTypes(3, iIndexTrans)) = "Y" Then
                    bIs5010Trans = True
                End If

            Next iIndexTrans

        End If
        ' AA -23 insertion of xml value from X12 response

        bIs5010Trans = True

        'Initializes form.
        sSection.Clear().Append("  Section :-  Initializing frmResultDisplay")
        Using frmResultDisplay1 As New frmResultDisplay(mcMisc, mcODBC, mcPlaybook, mcSigEvents)  'Initialize the form)

            With frmResultDisplay1

                ' Because VB compares "" equal to Nothing, an empty image id (for example, no
                ' matching row) or an empty submit number takes the XML error branch.
                If Not sImageCursor = Nothing And Not sSubmitNumber = Nothing Then


                    'Get the image cursor, to display the result of the request
                    .EligRefImageID = sImageCursor
                    .SubmitNumber = sSubmitNumber
                    .Is5010Trans = bIs5010Trans

                    .IsCopay = bIsCopay

                    ' AA -23 insertion of xml value from X12 response
                Else

                    oXMLDoc = New XmlDocument()
                    sSection.Clear().Append("  Section :-  Loading XML")
                    ' A fixed document so the result form has a message to show instead of a
                    ' stored response.
                    oXMLDoc.LoadXml("<Response><error><message>No Record exists for this Eligibility or Referral</message></error></Response>")

                    .oXMLDoc = oXMLDoc

                End If

                'Defines form's parameters.
                sSection.Clear().Append("  Section :-  Setting proeprties for  frmResultDisplayForm")
                ' The caller's sInqType is used only when the database gave an empty inquiry type,
                ' including when no row was found.
                If sTypeInq = "" Then
                    sTypeInq = sInqType
                End If
                .TypeInquiry = sTypeInq
                .LocalDirectory = sLocalDirectory
                .TempDirectory = sTempDirectory
                .Is5010Trans = bIs5010Trans
                .DemoMode = bDemoMode

                'Display Form.
                sSection.Clear().Append("  Section :-  Starting frmResultDisplayForm")
                ' Shown inside the Using block, so the form is disposed as soon as Go returns.
                .Go()

            End With

        End Using

' Both the normal path and the error handler end here, so cleanup and ReRaiseError run exactly
' once.
ExitPoint:

        oXMLDoc = Nothing
        oTransType = Nothing
        masTransTypes = Nothing

        mcMisc.ReRaiseError()
        Exit Sub
' The logged location includes the last section label, e.g. "MMShowXMLResponse  Section :-
' Loading XML".
ErrHnd:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMShowXMLResponse" & sSection.ToString())

        GoTo ExitPoint


    End Sub


    ''' <summary>
    ''' Dispatches a batch inquiry on where it was submitted from and the search type. From BBP,
    ''' claim status opens frmProcess277 in batch mode and eligibility opens frmBatchEligibility.
    ''' Appointment, encounter and lookup sources accept eligibility only, and a claim request
    ''' always opens frmProcess277 outside batch mode. An unsupported search type raises "Invalid
    ''' search type", and an unlisted source does nothing. Errors go to ErrHnd, which logs them and
    ''' continues at ExitPoint, so the playbook unregistration runs either way.
    ''' </summary>
    Public Sub SubmitBatchInquiry(ByRef SearchType As EligRefSearchType, ByRef eSubmitFrom As EligRefSubmitFrom, Optional ByRef lItemCount As Integer = 0)

        Dim sDatabaseID As String
        Dim lItemIndex As Integer
        Dim sSubmitNumber As String
        Dim oBatchStatusCheck As MITAREXClaimStatusRead
        Dim bDemoMode As Boolean
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo ErrHnd

        ' sSubmitNumber is never filled in this method, so every EligRefTransAsol message below
        ' carries String.Empty as its third item.
        sDatabaseID = String.Empty
        sSubmitNumber = String.Empty

        'Lets check to see if we are in demo mode. If we are in demo mode then we dont check for a corresponding DB
        sSection.Clear().Append("  Section :-   Getting Demo Mode  ")
        bDemoMode = UCase$(mcMisc.ManagedCareDemoMode) = "YES"

        'If not running in demo mode then
        sSection.Clear().Append("  Section :-   Getting Database id  ")
        If Not bDemoMode Then

            'Get the database ID.
            If GetDatabaseID(sDatabaseID, lItemIndex) = False Then
                ' Because On Error is active here, this raise jumps to ErrHnd and no form is
                ' opened.
                Err.Raise(-1, "SubmitBatchInquiry", "Unable to determine database id")
            End If

        End If 'If not running in demo mode then

        sSection.Clear().Append("  Section :-   Check where the job is submitted from ")
        'Determines if the automatic mode is set.
        'the inquiry is submitted from BBP
        If eSubmitFrom = EligRefSubmitFrom.ngFromBBP Then
            sSection.Clear().Append("  Section :-   Check Search Type ")


            ' BBP claim status runs frmProcess277 with BatchMode True and afterwards clears
            ' mbReportResults, so no claim status report message follows on this path.
            If SearchType = EligRefSearchType.ngEligRefClaimStatus Then

                sSection.Clear().Append("  Section :-  Initialize frmProcess277 ")
                Using frmProcess As New frmProcess277(mcMisc, mcODBC, mcPlaybook, mcSigEvents) 'NOTE: There is NO 276 form. The "P276" is purely for programmers' convenience.
                    With frmProcess
                        'Define form's parameters.
                        sSection.Clear().Append("  Section :-   Setting properties of  frmProcess277Form ")
                        .LocalDirectory = GetLocalDirectory(mcMisc)
                        .DatabaseID = sDatabaseID
                        .BatchMode = True
                        ' Both frmProcess277 paths pass the claim request id from the
                        ' ClaimRequestID property as PassedValues.
                        .PassedValues = msClaimRequestID
                        .DemoMode = bDemoMode

                        sSection.Clear().Append("  Section :-   Calling frmProcess277Form Go method")
                        ' The form gets this object back through Go(Me), which is how it can reach
                        ' this object's public members while it runs.
                        .Go(Me)
                    End With
                End Using

                'No results to report
                mbReportResults = False

            ElseIf SearchType = EligRefSearchType.ngEligRefEligibility Then

                ' This is the only path that passes FinancialClass to frmBatchEligibility.
                sSection.Clear().Append("  Section :-   Initialize frmBatchEligibility ")
                Using oBatchEligibility As New frmBatchEligibility(mcMisc, mcODBC, mcPlaybook, mcSigEvents, mcLicense)
                    With oBatchEligibility
                        'Defines form's parameters.
                        sSection.Clear().Append("  Section :-   Setting properties of  frmBatchEligibilityForm ")
                        .TempDirectory = GetTempDirectory()
                        .DatabaseID = sDatabaseID
                        .AppointmentID = msAppointmentID
                        ' SubmitForm tells the batch form which source it was opened from; each
                        ' branch passes its own source value.
                        .SubmitForm = EligRefSubmitFrom.ngFromBBP
                        ' Depends on GetDatabaseID having run first in live mode, since that is
                        ' where miMaxPerBatch is set.
                        .MaxPerBatch = miMaxPerBatch
                        .DemoMode = bDemoMode
                        .FinancialClass = msFinancialClass
                        'Display Form.
                        sSection.Clear().Append("  Section :-   Calling frmBatchEligibilityForm Go method")
                        .Go()
                    End With
                End Using
            Else

                sSection.Clear().Append("  Section :-   Raise Error Search Type Not Found ")
                ' Goes to ErrHnd, which logs "Invalid search type" with this section label.
                Err.Raise(-1, "SubmitBatchInquiry", "Invalid search type")

            End If

            'the inquiry is submitted from Appointment
        ElseIf eSubmitFrom = EligRefSubmitFrom.ngFromAppointment Then
            sSection.Clear().Append("  Section :-   Check Search Type ")
            ' Appointment submissions pass AppointmentID to the form and post the report message
            ' while the form is still in scope.
            If SearchType = EligRefSearchType.ngEligRefEligibility Then
                sSection.Clear().Append("  Section :-   Initialize frmBatchEligibility ")
                Using oBatchEligibility As New frmBatchEligibility(mcMisc, mcODBC, mcPlaybook, mcSigEvents, mcLicense)
                    With oBatchEligibility
                        'Defines form's parameters.
                        sSection.Clear().Append("  Section :-   Setting properties of  frmBatchEligibilityForm ")
                        .DatabaseID = sDatabaseID
                        .TempDirectory = GetTempDirectory()
                        .AppointmentID = msAppointmentID
                        .SubmitForm = EligRefSubmitFrom.ngFromAppointment
                        .MaxPerBatch = miMaxPerBatch
                        .DemoMode = bDemoMode

                        'Display Form.
                        sSection.Clear().Append("  Section :-   Calling frmBatchEligibilityForm Go method")
                        .Go()

                        ' Unlike Go, this check does not exclude Nothing: an unset
                        ' msTransactionSuccessful compares as "" and so differs from "0", and the
                        ' message is posted.
                        If msTransactionSuccessful <> "0" Then
                            mcPlaybook.MMPostMessage(QBCodes.EligRefTransAsol, Me, New Object() {msReportID, msReportTypeID, sSubmitNumber})
                        End If
                    End With
                End Using
            Else

                sSection.Clear().Append("  Section :-   Raise Error Search Type Not Found ")
                Err.Raise(-1, "SubmitBatchInquiry", "Invalid search type")

            End If

            'the inquiry is submitted from encounter
        ElseIf eSubmitFrom = EligRefSubmitFrom.ngFromEncounter Then
            sSection.Clear().Append("  Section :-   Encounter ")
            ' Encounter submissions pass EncounterID instead of AppointmentID.
            If SearchType = EligRefSearchType.ngEligRefEligibility Then
                sSection.Clear().Append("  Section :-   Initialize frmBatchEligibility ")
                Using oBatchEligibility As New frmBatchEligibility(mcMisc, mcODBC, mcPlaybook, mcSigEvents, mcLicense)
                    With oBatchEligibility
                        'Defines form's parameters.
                        sSection.Clear().Append("  Section :-   Setting properties of  frmBatchEligibilityForm ")
                        .DatabaseID = sDatabaseID
                        .TempDirectory = GetTempDirectory()
                        .SubmitForm = EligRefSubmitFrom.ngFromEncounter
                        .EncounterID = msEncounterID
                        .MaxPerBatch = miMaxPerBatch
                        .DemoMode = bDemoMode

                        'Display Form.
                        sSection.Clear().Append("  Section :-   Calling frmBatchEligibilityForm Go method")
                        .Go()

                        ' The encounter and lookup paths reset SilentMode to False after the form
                        ' returns; the appointment and BBP paths do not touch it.
                        mcMisc.SilentMode = False
                    End With
                End Using

                ' Posted after the form is disposed, under the same not-"0" rule as the
                ' appointment path.
                If msTransactionSuccessful <> "0" Then
                    mcPlaybook.MMPostMessage(QBCodes.EligRefTransAsol, Me, New Object() {msReportID, msReportTypeID, sSubmitNumber})
                End If
            Else
                sSection.Clear().Append("  Section :-   Raise Error Search Type Not Found ")
                Err.Raise(-1, "SubmitBatchInquiry", "Invalid search type")

            End If


        ElseIf eSubmitFrom = EligRefSubmitFrom.ngFromClaimRequest Then
            sSection.Clear().Append("  Section :-   Claim Request ")
            ' Set before the form runs so the report is posted by default; it is skipped only if
            ' ReportResults is cleared during the form's Go.
            mbReportResults = True
            sSection.Clear().Append("  Section :-   Initialize frmProcess277 ")
            ' A claim request ignores SearchType and always runs frmProcess277.
            Using oProcess277 As New frmProcess277(mcMisc, mcODBC, mcPlaybook, mcSigEvents)

                With oProcess277
                    'Define form's parameters.
                    sSection.Clear().Append("  Section :-   Setting properties of  frmProcess277 ")
                    .LocalDirectory = GetLocalDirectory(mcMisc)
                    .DatabaseID = sDatabaseID
                    ' BatchMode False here, in contrast with the BBP claim status path.
                    .BatchMode = False
                    .PassedValues = msClaimRequestID
                    .DemoMode = bDemoMode

                    sSection.Clear().Append("  Section :-   Calling frmProcess277Form Go method")
                    .Go(Me)

                End With
            End Using

            'set the report type by the form created
            If mbReportResults Then
                ' The third item is the temp table name from gsReportTempTableName, not a submit
                ' number.
                mcPlaybook.MMPostMessage(QBCodes.EligRefClaimStatus, Me, New Object() {msReportID, msReportTypeID, gsReportTempTableName})
            End If

            'the inquiry is submitted from Eligibility Referral Lookup
        ElseIf eSubmitFrom = EligRefSubmitFrom.ngFromEligRefLookup Then
            sSection.Clear().Append("  Section :-   Elig Ref Lookup ")
            If SearchType = EligRefSearchType.ngEligRefEligibility Then
                sSection.Clear().Append("  Section :-   Initialize frmBatchEligibility ")
                Using oBatchEligibility As New frmBatchEligibility(mcMisc, mcODBC, mcPlaybook, mcSigEvents, mcLicense)
                    With oBatchEligibility
                        'Defines form's parameters.
                        sSection.Clear().Append("  Section :-   Setting properties of  frmBatchEligibilityForm ")
                        .DatabaseID = sDatabaseID
                        .TempDirectory = GetTempDirectory()
                        .SubmitForm = EligRefSubmitFrom.ngFromEligRefLookup
                        ' Only the lookup path hands the resubmitted transaction id to the batch
                        ' form.
                        .ResubTransID = msResubTransID
                        .MaxPerBatch = miMaxPerBatch
                        .DemoMode = bDemoMode
                        'Display Form.
                        sSection.Clear().Append("  Section :-   Calling frmBatchEligibilityForm Go method")
                        .Go()
                        mcMisc.SilentMode = False
                    End With
                End Using
                If msTransactionSuccessful <> "0" Then
                    sSection.Clear().Append("  Section :-   Posting Message Transaction not successful")
                    mcPlaybook.MMPostMessage(QBCodes.EligRefTransAsol, Me, New Object() {msReportID, msReportTypeID, sSubmitNumber})
                End If
            Else
                sSection.Clear().Append("  Section :-   Raise Error Search Type Not Found ")
                Err.Raise(-1, "SubmitBatchInquiry", "Invalid search type")

            End If

        End If

' ReRaiseError runs before MMUnRegMe here, the reverse of the order used in Go.
ExitPoint:
        oBatchStatusCheck = Nothing
        mcMisc.ReRaiseError()
        mcPlaybook.MMUnRegMe()

        Exit Sub
' The section label locates the failed step in the logged message.
ErrHnd:
        'any error occured while processing the batch request. The program will not stop here.
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "SubmitBatchInquiry" & sSection.ToString())

        GoTo ExitPoint

    End Sub
    ''' <summary>
    ''' Fills sTempTable with the claim status responses for sBatchID through MITAREXClaimStatusRead
    ''' and reports True once SelectIntoTempTable returns. There is no error handler, so a failure
    ''' in the reader leaves as an exception before True is set and before the playbook
    ''' unregistration.
    ''' </summary>
    Public Function BBPClaimStatusReport(ByRef sBatchID As String, ByRef sTempTable As String) As Boolean
        Dim oClaimStatusRead As MITAREXClaimStatusRead
        Dim sSection As New StringBuilder(String.Empty)

        sSection.Clear().Append("  Section :-  Initializing MITAREXClaimStatusRead ")
        'Initializes Object.
        oClaimStatusRead = New MITAREXClaimStatusRead(mcMisc, mcODBC, mcSigEvents)
        ' get a list of responses from the RT server
        sSection.Clear().Append("  Section :-  Fill Temp Table ")
        oClaimStatusRead.SelectIntoTempTable(sBatchID, sTempTable)

        'Method succeeded.
        BBPClaimStatusReport = True

        'Destroys object.
        oClaimStatusRead = Nothing

        mcMisc.ReRaiseError()
        mcPlaybook.MMUnRegMe()


    End Function

    ' BBP eligibility posting
    Public Function BBPEligibilityBatchReport(ByRef lError As Integer) As Boolean


        ' Asks the server whether any pending eligibility group batch has completed. It resolves
        ' the database id, loads the practice's pending submit rows oldest first, and passes the
        ' mcBBPSupport object to the server. It checks each submit id in turn, writes a history
        ' line for each, and stops at the first complete one. It returns True only when one was
        ' found; raised errors leave the method because no handler is set.
        Dim oServer As NGEPMCRTTServer
        Dim iIndex As Short
        Dim masResponses(,) As String
        'These class level variables are set, since we don't want the object to destroy
        'in this method. We need more information about the batch, in the existing class
        'level object
        Dim bFound As Boolean
        Dim sDatabaseID As String
        Dim sSection As New StringBuilder(String.Empty)

        lError = 0
        bFound = False
        sDatabaseID = String.Empty
        masResponses = Nothing

        sSection.Clear().Append("  Section :-   Get Database ID  ")
        ' lError is passed by reference so the caller sees any code left by the lookup.
        If GetDatabaseID(sDatabaseID, lError) = False Then
            ' check the lError variable, to know if any error has occured
            Err.Raise(lError, "BBPEligibilityBatchReport", "Unable to determine database id")
        End If

        sSection.Clear().Append("  Section :-   Get Pending Batch ID  ")
        ' A False result with lError still 0 means no pending rows; only a non-zero lError is
        ' raised.
        If GetPendingBatchID(masResponses, lError) = False Then
            ' if any error has been thrown by this method then the lError will not be equal to 0
            If lError <> 0 Then
                Err.Raise(lError, "BBPEligibilityBatchReport", "Error determining pending batch")
            Else
                ' no records to process
                ' No records is not considered as an error
            End If
        End If

        sSection.Clear().Append("  Section :-   Get NGEPMCRTTServer Object  ")
        ' first check if there are any pending batch and group notification that has to be
        ' processed

        ' create a server object
        oServer = New NGEPMCRTTServer(mcMisc, mcODBC, mcSigEvents, mcBBPSupport)

        ' populate the properties
        sSection.Clear().Append("  Section :-   initialize NGEPMCRTTServer Object  Properties")
        With oServer

            .LocalDirectory = GetLocalDirectory(mcMisc)
            .TempDirectory = GetTempDirectory()
            .DatabaseID = sDatabaseID
            .PracticeID = mcMisc.PracticeID
            .BatchMode = True

            sSection.Clear().Append("  Section :- Check if Batches Are Complete  ")
            ' The second array dimension indexes rows, and row index 2 of the first dimension is
            ' submit_id because Columns lists batch_id, then submit_id.
            For iIndex = 1 To UBound(masResponses, 2)

                ' Each group checked adds one history line to the package run, e.g. "Requesting
                ' Status for Group Batch: " followed by the submit id.
                mcBBPSupport.UpdatePackageHistoryDetails("Requesting Status for Group Batch: " + masResponses(2, iIndex))

                ' if the batches are complete then the RTT would have posted the response
                If .BatchesAreComplete(masResponses(2, iIndex), lError) Then
                    bFound = True
                    ' Stops after the first complete batch, so later pending batches are checked
                    ' on a later call.
                    Exit For
                End If

            Next
        End With
        'end of with clause

        ' destroy the server object
        oServer = Nothing

        mcMisc.ReRaiseError()
        mcPlaybook.MMUnRegMe()

        BBPEligibilityBatchReport = bFound


    End Function

    ' we check for the batch here and request server the status
    ' sync call
    Public Function GetBatchStatusFromServer(ByRef sBatchID As String, ByRef lError As Integer) As String

        ' Resolves the database id, builds a server object that carries only that id, and relays
        ' the server's status answer for sBatchID. Any exception is caught, logged with the
        ' section text and turned into a non-zero lError from Err.Number. The Finally block always
        ' drops the server and unregisters from the playbook.
        Dim oServer As NGEPMCRTTServer
        Dim bFound As String
        Dim sDatabaseID As String
        Dim sSection As New StringBuilder(String.Empty)

        lError = 0
        bFound = False
        sDatabaseID = String.Empty

        Try
            sSection.Clear().Append("  Section :-  Getting Database ID")
            ' Inside the Try block, an Err.Raise here is caught by the Catch below rather than
            ' leaving the method.
            If GetDatabaseID(sDatabaseID, lError) = False Then
                ' check the lError variable, to know if any error has occured
                Err.Raise(lError, "GetBatchStatusFromServer", "Unable to determine database id")
            End If

            sSection.Clear().Append("  Section :-  Getting Database ID")
            ' create a server object
            oServer = New NGEPMCRTTServer(mcMisc, mcODBC, mcSigEvents)
            With oServer
                .DatabaseID = sDatabaseID

                sSection.Clear().Append("  Section :-  Getting Batch Status From Server")
                ' lError is passed by reference, so a code set by the server reaches the caller
                ' unchanged.
                bFound = .GetBatchStatusFromServer(sBatchID, lError)
            End With

        Catch ex As Exception
            bFound = False
            lError = Err.Number
            Call mcMisc.MMErrorMsg(ex, TypeName(Me), "GetBatchStatusFromServer" & sSection.ToString())
        Finally
            oServer = Nothing
            mcMisc.ReRaiseError()
            mcPlaybook.MMUnRegMe()
        End Try

        GetBatchStatusFromServer = bFound

    End Function

    ' If the pending output is present in the response table then this function would be called
    ' from this function we would both figure out if the output is there for the batch
    ' and the request to read the output on the server
    Public Function ReguestBatchResponse() As Boolean
        ' Opens frmBatchEligibility in request-batch mode, then pumps pending window messages.
        ' Only if the shared mbProcessEpmBatch flag is True afterwards does it ask the server for
        ' the batch response. The flag is cleared before the form opens and again in Finally, so a
        ' value from an earlier run never carries into the next one.
        Dim sSection As New StringBuilder(String.Empty)

        Try

            ' Cleared first so only a value set during this form run can trigger the server
            ' request.
            mbProcessEpmBatch = False

            sSection.Clear().Append("  Section :-  Initializing  frmBatchEligibility")
            Using oForm As New frmBatchEligibility(mcMisc, mcODBC, mcPlaybook, mcSigEvents, mcLicense)
                With oForm

                    ' RequestBatch switches the form into its batch request mode; no database id
                    ' or batch size is passed on this path.
                    .RequestBatch = True

                    sSection.Clear().Append("  Section :-  Starting  frmBatchEligibility")
                    .Go()

                End With
            End Using

            ' Lets queued window messages run before the flag is read.
            Application.DoEvents()

            If mbProcessEpmBatch Then

                sSection.Clear().Append("  Section :-  Reguesting BatchResponse From Server  ")
                ReguestBatchResponseFromServer()


            End If

        Catch ex As Exception
            ReguestBatchResponse = False
            mcMisc.MMErrorMsg(Err, TypeName(Me), "RequestBatchResponse" & sSection.ToString())
        Finally
            ' Cleared in Finally so the flag is False on every exit, including after an exception.
            mbProcessEpmBatch = False
            mcMisc.ReRaiseError()

        End Try

    End Function

    ' MM 2584
    ' Reconciliation report

    ' we check for the batch here and request server the status
    ' sync call
    Public Function ReguestBatchResponseFromServer() As Boolean

        ' Asks the server whether the batch named by the BatchID property is complete. When it is,
        ' it posts playbook message 5124 with the report ids and Nothing as the third item, and
        ' returns True. Any exception is logged and the result stays False; the Finally block
        ' drops the server and unregisters from the playbook.
        Dim oServer As NGEPMCRTTServer
        Dim sDatabaseID As String
        Dim lError As Long
        Dim sSection As New StringBuilder(String.Empty)
        Dim bNewBatchFetched As Boolean


        sDatabaseID = String.Empty
        bNewBatchFetched = False

        Try
            sSection.Clear().Append("  Section :-  Getting Database ID   ")
            ' A raise here is caught by the Catch, which logs it and leaves the result False.
            If GetDatabaseID(sDatabaseID, lError) = False Then
                ' check the lError variable, to know if any error has occured
                Err.Raise(lError, "ReguestBatchResponseFromServer", "Unable to determine database id")
            End If

            sSection.Clear().Append("  Section :-  Initializing NGEPMCRTTServer ")
            ' create a server object
            oServer = New NGEPMCRTTServer(mcMisc, mcODBC, mcSigEvents)

            ' populate all the appropriate properties
            ' BBP SItation to Method Values

            With oServer
                sSection.Clear().Append("  Section :-  Setting NGEPMCRTTServer properties")
                .LocalDirectory = GetLocalDirectory(mcMisc)
                .TempDirectory = GetTempDirectory()
                .DatabaseID = sDatabaseID
                .PracticeID = mcMisc.PracticeID
                .BatchMode = True

                sSection.Clear().Append("  Section :-  Checking if Batches Are Complete")
                ' msBatchID must be set through the BatchID property before this call, since it is
                ' the only batch checked.
                If .BatchesAreComplete(msBatchID, lError) Then
                    sSection.Clear().Append("  Section :-  Posting Message  ")
                    mcPlaybook.MMPostMessage(CType(5124, Playbook.QBCalls), Me, New Object() {msReportID, msReportTypeID, Nothing})
                    ' Set only after the message has been posted, so True means both that the
                    ' batch was complete and that the report was requested.
                    bNewBatchFetched = True

                End If
            End With

            'end of with clause

        Catch ex As Exception
            bNewBatchFetched = False
            lError = Err.Number
            mcMisc.MMErrorMsg(ex, TypeName(Me), "ReguestBatchResponseFromServer" & sSection.ToString())
        Finally
            oServer = Nothing
            mcMisc.ReRaiseError()
            mcPlaybook.MMUnRegMe()

        End Try
        ReguestBatchResponseFromServer = bNewBatchFetched

    End Function


    ''' <summary>
    ''' Resolves the database id, configures a batch-mode server object for the current practice,
    ''' and asks it for a reconciliation report for the given month and year. lProcessedCount is
    ''' passed through by reference, so the caller can read back the count the server sets. Errors
    ''' are logged rather than raised here, and the Finally block unregisters from the playbook.
    ''' </summary>
    Public Sub ReconciliationReport(ByRef ReportFunction As ReconReportType, ByRef sMonth As String, ByRef sYear As String, Optional ByRef lProcessedCount As Integer = 0)

        Dim oServer As NGEPMCRTTServer
        Dim lError As Long
        Dim sDatabaseID As String = String.Empty
        Dim sSection As New StringBuilder(String.Empty)

        Try
            sSection.Clear().Append("  Section :-  Getting Database ID   ")
            If GetDatabaseID(sDatabaseID, lError) = False Then
                ' check the lError variable, to know if any error has occured
                Err.Raise(lError, "ReguestBatchResponseFromServer", "Unable to determine database id")
            End If

            sSection.Clear().Append("  Section :-  Initializing NGEPMCRTTServer ")
            ' create a server object
            oServer = New NGEPMCRTTServer(mcMisc, mcODBC, mcSigEvents)

            ' populate all the appropriate properties
            ' BBP SItation to Method Values

            With oServer
                sSection.Clear().Append("  Section :-  Setting NGEPMCRTTServer properties")
                .LocalDirectory = GetLocalDirectory(mcMisc)
                .TempDirectory = GetTempDirectory()
                .DatabaseID = sDatabaseID
                .PracticeID = mcMisc.PracticeID
                .BatchMode = True
                'reconciliation
                .RequestReconciliationReport(ReportFunction, sMonth, sYear, lProcessedCount)
            End With

            'end of with clause

        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, TypeName(Me), "ReguestBatchResponseFromServer" & sSection.ToString())
        Finally
            oServer = Nothing
            mcMisc.ReRaiseError()
            mcPlaybook.MMUnRegMe()
        End Try

    End Sub


#Region "Private functions and subs"

    ' log the significant event , the practice id and the source id are a must
    ' the type of the event is a must
    Private Sub MMLogSigEvents(ByRef sPracticeID As String, ByRef sPatientPersonID As String, ByRef sTypeSigEvent As String)

        ' Logs one significant event for a patient. It adds a new layer, sets the patient source
        ' id on that layer's event collection and adds a single event for the practice, choosing
        ' its id from sTypeSigEvent. It then saves, clears the collection and removes the layer
        ' again. The order matters: events are saved before the collection is cleared, and the
        ' layer is removed last so nothing stays in the shared mcSigEvents object.
        Dim oEvent As SignificantEvents.MITAREXEvent, oEvents As SignificantEvents.MITAREXEvents
        Dim oLayer As SignificantEvents.MITAREXLayer
        Dim vTemp As Object
        'create an array for the transaction ids
        Dim aActiveIDsAsArray() As String = Nothing
        Dim sSection As New StringBuilder(String.Empty)


        Try


            ' create a new layer
            oLayer = mcSigEvents.MMLayers.Add
            ' get the current or the top layer's event collection object, to write sig events to this layer
            oEvents = oLayer.MMEvents

            ' get the significant event collection object
            ' first add the patient person ID
            sSection.Clear().Append("  Section :-  Setting Patient Person ID")
            With oEvents.MMSourceIDs
                ' The patient is the source id recorded for every event saved from this layer.
                .Item(SignificantEvents.SourceIDConstants.siePatient).ID = sPatientPersonID
            End With

            ' adding managed care server request level events like "M05", "N05", "M10", "N10" etc
            sSection.Clear().Append("  Section :-  Adding Events to managed care server request level events")
            oEvent = oEvents.Add()

            sSection.Clear().Append("  Section :-  Setting properties to added event")
            With oEvent
                .PracticeID = sPracticeID
                ' in case of 5010 we would be requiring a 'E' or 'H' and an 'N' event for each request or response
                Select Case sTypeSigEvent
                    Case "E"
                        '8.3.4.4 - New RT implementation -grid changes 'TimeBasedBilling'
                        .ID = SignificantEvents.EventIDConstants.sieAgCSRGridTBB
                    Case "N"
                        .ID = SignificantEvents.EventIDConstants.sieAgCSRGridSSN
                    Case "H"
                        .ID = SignificantEvents.EventIDConstants.sieAgCSRGridSSN
                End Select
            End With

            ' as soon as the event is set save it
            With oEvents
                .Save()
                ' once you save the events you need to clear the event reference,
                ' so that the un-saved events can be removed from the collections
                .Clear()
            End With

            ' remove the current layer, you need to remove the layer, otherwise the events will be left in the object
            sSection.Clear().Append("  Section :-  Removing managed care server request level events")
            ' Removes by the index of the layer added at the start, leaving any layers below it
            ' untouched.
            mcSigEvents.MMLayers.Remove(oLayer.Index)

            oEvent = Nothing
            oEvents = Nothing
            oLayer = Nothing

        Catch ex As Exception
            Call mcMisc.MMErrorMsg(ex, TypeName(Me), "MMLogSigEvents" & sSection.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Builds a text list of claims ready for a BBP run: active electronic claim requests of the
    ''' current practice that have no type 'c' transaction yet for the same person, encounter and
    ''' person payer. Each row adds claim id, claim request id and COB joined by line feeds,
    ''' followed by a comma. For example, rows (10, 20, Y) and (11, 21, N) give
    ''' "10\n20\nY,11\n21\nN," with a trailing comma. With no rows it returns String.Empty and sets
    ''' lError to -1.
    ''' </summary>
    Private Function GetBBPClaimInformation(ByRef lError As Integer) As String

        ' NOTE: This function is very similar as the function
        ' NGEPMCEOB::LoadEOBsByBatchRequest

        Dim iIndex As Short, lRecLoaded As Short, iProcessResult As Short
        Dim oTransType As Odbc.MITAREXTransType
        Dim sClaimID As String, sClaimRequestID As String, sCOB As String
        Dim sCount As String, sReceivedDate As String
        Dim lRecs As Integer
        Dim masTransTypes(,) As String
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo ErrHnd

        sSection.Clear().Append("  Section :-  Initailize transaction ")
        oTransType = New Odbc.MITAREXTransType
        sReceivedDate = String.Empty
        sCount = String.Empty
        masTransTypes = Nothing
        lError = 0

        sSection.Clear().Append("  Section :-  Prepare transaction ")
        'Prepares transaction.
        With oTransType
            .Init()
            .Trans = "Select"
            ' The practice filter is applied in the join as well as in the WHERE clause, so both
            ' tables are limited to the current practice.
            .Table = "claim_requests cr join claims c on cr.claim_id = c.claim_id and c.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' "
            .Columns = "c.claim_id, cr.claim_request_id, c.cob "
            ' cr.processed_date is compared with sReceivedDate, which holds the String.Empty set
            ' at the start of this function.
            .Where = "where cr.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and cr.status = 'A' and cr.media_type = 'E' and cr.processed_date = '" & sReceivedDate & "' and not exists(select source_id from transactions t where t.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and t.person_id = c.person_id and t.source_id = c.enc_id and t.person_payer_id = c.person_payer_id and type = 'c')"
        End With

        sSection.Clear().Append("  Section :-  Processing transaction ")
        'Process SQL statement and retrieve array with information.
        iProcessResult = mcMisc.Process(mcODBC.DBLoadArray(oTransType, masTransTypes, lRecLoaded, lRecs))

        sSection.Clear().Append("  Section :-  Getting IDs")
        'Since there is at least one record, add to the field and to count.
        If lRecs > 0 Then
            For iIndex = 1 To lRecs
                'Trim database values on reading from database
                sClaimID = Trim(masTransTypes(1, iIndex))
                sClaimRequestID = Trim(masTransTypes(2, iIndex))
                sCOB = Trim(masTransTypes(3, iIndex))

                ' Each record ends with a comma, so a caller splitting on "," gets one empty last
                ' element.
                sCount = sCount & sClaimID & vbLf & sClaimRequestID & vbLf & sCOB & ","

            Next iIndex

            GetBBPClaimInformation = sCount
        Else
            ' Marks "no rows" with -1 and a description, then goes through the error handler so
            ' the case is logged like a failure.
            lError = -1
            Err.Description = "No claims requests where found to process"
            GetBBPClaimInformation = String.Empty
            GoTo ErrHnd
        End If
ExitPoint:
        oTransType = Nothing
        masTransTypes = Nothing

        mcMisc.ReRaiseError()
        Exit Function
ErrHnd:
        ' A -1 from the empty case is kept; any other error replaces lError with Err.Number.
        If Not lError = -1 Then
            lError = Err.Number
        End If
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetBBPClaimInformation" & sSection.ToString())

        GoTo ExitPoint

    End Function


    ''' <summary>
    ''' Writes the Nothing held in Vars(1) to practice_misc.elig_ref_process_user for the current
    ''' practice through a single update transaction signed as sieUpdate. Errors are logged through
    ''' MMErrorMsg, and this method does not call ReRaiseError itself.
    ''' </summary>
    Private Sub MMUpdateEligRefProcessUser()

        'Set variables.
        Dim oTransType As Odbc.MITAREXTransType
        Dim lError As Short
        Dim avParms() As Object
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo ErrHnd

        oTransType = New Odbc.MITAREXTransType

        avParms = Nothing

        sSection.Clear().Append("  Section :-  Preparing update practice_misc transaction ")

        'Prepares transaction.
        With oTransType
            .Init()
            .Trans = "update"
            .Table = "practice_misc"
            .VarColumns = "elig_ref_process_user"
            .Where = " where practice_id  = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
            .Vars(1) = Nothing
            ' The signature value marks this transaction as an update.
            .Signature = sieUpdate
        End With

        sSection.Clear().Append("  Section :-  Processing update practice_misc transaction ")

        'Process SQL statement
        lError = mcMisc.Process(mcODBC.DBTransSingle(avParms, oTransType))

        avParms = Nothing
        oTransType = Nothing

ExitPoint:
        Exit Sub

ErrHnd:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMUpdateEligRefProcessUser" & sSection.ToString())

        GoTo ExitPoint

    End Sub
    ''' <summary>
    ''' Reads payer_id and related columns of one claim. When exactly one row matches, its payer_id
    ''' is written back into the caller's sClaimID argument (passed by reference) and lError becomes
    ''' -1. The function's own return value is String.Empty on every path, and errors set lError
    ''' from Err.Number.
    ''' </summary>
    Private Function GetPayerID(ByRef sClaimID As String, ByRef lError As Integer) As String

        ' Set variables.
        Dim iIndex As Short, iIndexNames As Short
        Dim oTransType As Odbc.MITAREXTransType
        Dim iIndexTrans As Short, iIndexFields As Short
        Dim masTransTypes(,) As String, masFieldNames(,) As String
        Dim sPayer_ID As String, sInsuredPerson_ID As String
        Dim sLocation_ID As String, sResourceID As String, sCaseID As String
        Dim sManagedCareStatus As String, bIsUpdateRequested As Boolean
        Dim lRecords As Integer, lNamesLoaded As Integer
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo ErrHnd

        oTransType = New Odbc.MITAREXTransType
        masTransTypes = Nothing
        lError = 0

        sSection.Clear().Append("  Section :-  Preparing transaction")

        'Prepares transaction.
        With oTransType
            .Init()
            .Trans = "Select"
            .Table = "claims"
            .Columns = "payer_id, insured_person_id, location_id, person_payer_id, resp_party_id "
            .Where = "where claim_id = '" & Replace(sClaimID, "'", "''") & "'"
        End With

        sSection.Clear().Append("  Section :-  Processing transaction")
        'Process SQL statement and retrieve array with information.
        iIndex = mcMisc.Process(mcODBC.DBLoadArray(oTransType, masTransTypes, iIndexTrans, lRecords))

        sSection.Clear().Append("  Section :-  Getting Claim ID")
        'Since there is at least one record, add to the field and to count.
        If lRecords = 1 Then
            'Trim database values on reading from database
            sClaimID = Trim(masTransTypes(1, 1))
            lError = -1

        End If

        'set the return value to null
        GetPayerID = String.Empty

ExitPoint:
        oTransType = Nothing
        masTransTypes = Nothing

        Exit Function
ErrHnd:
        lError = Err.Number
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetPayerID" & sSection.ToString())

        GoTo ExitPoint

    End Function

    ''' <summary>
    ''' Reads database_id and max_trans_per_batch from rts_info, which must contain exactly one row.
    ''' On success it returns the trimmed id through sDatabaseID and sets miMaxPerBatch. On failure
    ''' the error handler logs the problem, the result is False and ExitPoint calls ReRaiseError.
    ''' lError is only reset to 0 here.
    ''' </summary>
    Private Function GetDatabaseID(ByRef sDatabaseID As String, ByRef lError As Integer) As Boolean

        'Set variables.
        Dim iIndex As Short
        Dim lRecLoaded As Short
        Dim oTransType As Odbc.MITAREXTransType
        Dim lRecs As Integer
        Dim masTransTypes(,) As String
        Dim sSection As New StringBuilder(String.Empty)


        On Error GoTo ErrHnd

        oTransType = New Odbc.MITAREXTransType
        lError = 0
        GetDatabaseID = False
        masTransTypes = Nothing

        sSection.Clear().Append("   Section :- Process SQL Query ")

        'Prepares transaction.
        With oTransType
            .Init()
            .Trans = "SELECT"
            .Table = "rts_info"
            .Columns = "database_id, max_trans_per_batch"
        End With

        'Process SQL statement and retrieve array with information.
        iIndex = mcMisc.Process(mcODBC.DBLoadArray(oTransType, masTransTypes, lRecLoaded, lRecs))


        sSection.Clear().Append("   Section :- Get  miMaxPerBatch ")
        'Goes through the transactions array to further organize data in the arrays.
        If lRecs = 1 Then
            sDatabaseID = Trim(masTransTypes(1, 1))
            ' Example: "250" sets 250; an empty or non-numeric value falls back to 100.
            If IsNumeric(masTransTypes(2, 1)) Then
                'Sets the maximum number of RT batches
                miMaxPerBatch = CInt(masTransTypes(2, 1))
            Else
                miMaxPerBatch = 100 'Default
            End If

            'Method succeeded.
            GetDatabaseID = True

        Else

            ' Both an empty table and more than one row end up here, so a duplicate rts_info row
            ' is treated the same as a missing one.
            Err.Raise(-1, , "Unable to determine database id" & vbCrLf &
                "Please validate that db id is set up for eligibility/referrals")
        End If

ExitPoint:
        'Destroys object.
        oTransType = Nothing
        masTransTypes = Nothing

        mcMisc.ReRaiseError()
        Exit Function

ErrHnd:

        'This function failed.
        GetDatabaseID = False
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetDatabaseID" & sSection.ToString())

        GoTo ExitPoint

    End Function

    ''' <summary>
    ''' Loads batch_id and submit_id of the practice's pending submissions straight into the
    ''' caller's array, oldest first. It returns True when at least one row came back. False with
    ''' lError 0 means no rows, and False with a non-zero lError means the query failed, which lets
    ''' the caller tell the two apart.
    ''' </summary>
    Private Function GetPendingBatchID(ByRef asBatchID As String(,), ByRef lError As Integer) As Boolean

        'Set variables.
        Dim oTransType As Odbc.MITAREXTransType
        Dim lRecs As Integer, lRecLoaded As Short
        Dim iIndex As Short
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo ErrHnd

        oTransType = New Odbc.MITAREXTransType
        lError = 0
        GetPendingBatchID = False

        sSection.Clear().Append("  Section :-   Preparing SQL Query ")

        With oTransType
            .Init()
            .Trans = "SELECT"
            .Table = "elig_ref_submit_xref"

            .Columns = "batch_id,submit_id"
            ' Ordering by create_timestamp makes BBPEligibilityBatchReport check the oldest
            ' pending batch first.
            .Where = "WHERE submit_status= 'P' AND practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND batch_id IS NOT NULL ORDER BY create_timestamp"

        End With

        sSection.Clear().Append("  Section :-   Processing SQL Query ")
        'Process SQL statement.
        iIndex = mcMisc.Process(mcODBC.DBLoadArray(oTransType, asBatchID, lRecLoaded, lRecs))

        If lRecs > 0 Then
            GetPendingBatchID = True
        End If

ExitPoint:
        'Destroys object.
        oTransType = Nothing

        mcMisc.ReRaiseError()
        Exit Function
ErrHnd:

        'This function failed.
        GetPendingBatchID = False
        lError = Err.Number
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetPendingBatchID" & sSection.ToString())

        GoTo ExitPoint

    End Function

    ''' <summary>
    ''' Returns True only when elig_ref_batch_info holds exactly one row; the query has no WHERE
    ''' clause, so rows of all practices count, and zero or several rows give False. The loaded rows
    ''' are discarded, and lError is only reset to 0 here.
    ''' </summary>
    Public Function RequestEligibilityResponse(ByRef lError As Integer) As Boolean

        'Set variables.
        Dim oTransType As Odbc.MITAREXTransType
        Dim lRecs As Integer, lRecLoaded As Short
        Dim iIndex As Short
        Dim masStdHospTransArray(,) As String
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo ErrHnd

        oTransType = New Odbc.MITAREXTransType
        masStdHospTransArray = Nothing
        lError = 0
        RequestEligibilityResponse = False

        sSection.Clear().Append("  Section :-   Preparing  transaction  ")

        With oTransType
            .Init()
            .Trans = "SELECT"
            .Table = "elig_ref_batch_info"
            .Columns = "batch_id, submit_id"
        End With

        'Process SQL statement.

        sSection.Clear().Append("  Section :-   Processing  transaction  ")

        iIndex = mcMisc.Process(mcODBC.DBLoadArray(oTransType, masStdHospTransArray, lRecLoaded, lRecs))
        If lRecs = 1 Then
            RequestEligibilityResponse = True
        End If

ExitPoint:
        'Destroys object.
        oTransType = Nothing
        masStdHospTransArray = Nothing

        mcMisc.ReRaiseError()
        Exit Function
ErrHnd:

        'This function failed.
        RequestEligibilityResponse = False
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "RequestEligibilityResponse" & sSection.ToString())

        GoTo ExitPoint

    End Function

#End Region

    ''' <summary>
    ''' Backs meMode, which Go passes to frmNewReferralEntry as FormMode.
    ''' </summary>
    Property Mode() As EligRefSearchType
        Get
            Mode = meMode
        End Get

        Set(ByVal Value As EligRefSearchType)
            meMode = Value
        End Set
    End Property
    WriteOnly Property MMMisc() As Misc.MITAREXMisc

        Set(ByVal value As Misc.MITAREXMisc)
        End Set

    End Property

    WriteOnly Property MMODBC() As Odbc.NGEPMCDB

        Set(ByVal value As Odbc.NGEPMCDB)
        End Set

    End Property

    WriteOnly Property MMPlayBook() As playbook.MITAREXPlayBook

        Set(ByVal value As playbook.MITAREXPlayBook)
        End Set

    End Property

    WriteOnly Property MMEventsSettings() As EventSettings.MITAREXEventSettings

        Set(ByVal value As EventSettings.MITAREXEventSettings)
        End Set

    End Property

    ''' <summary>
    ''' Passed to frmNewReferralEntry as PersonID by Go.
    ''' </summary>
    Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed to frmNewReferralEntry as Payer by Go.
    ''' </summary>
    Property PayerID() As String
        Get
            PayerID = msPayerID
        End Get

        Set(ByVal Value As String)
            msPayerID = Value
        End Set
    End Property
    ''' <summary>
    ''' Passed to frmNewReferralEntry by Go.
    ''' </summary>
    Property NetworkPayerID() As String
        Get
            NetworkPayerID = msNetworkPayerID
        End Get

        Set(ByVal Value As String)
            msNetworkPayerID = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed to frmNewReferralEntry by Go.
    ''' </summary>
    Property RelationPersonID() As String
        Get
            RelationPersonID = msRelationPersonID
        End Get

        Set(ByVal Value As String)
            msRelationPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' After Go, holds "C" for a "-1" result or the entry form's own Failed value.
    ''' </summary>
    Property Failed() As String
        Get
            Failed = msFailed
        End Get

        Set(ByVal Value As String)
            msFailed = Value
        End Set
    End Property

    Property NoteID() As String
        Get
            NoteID = msNoteID
        End Get

        Set(ByVal Value As String)
            msNoteID = Value
        End Set
    End Property

    Property Folder() As String
        Get
            Folder = msFolder
        End Get

        Set(ByVal Value As String)
            msFolder = Value
        End Set
    End Property

    Property PatientPersonID() As String
        Get
            PatientPersonID = msPatientPersonID
        End Get

        Set(ByVal Value As String)
            msPatientPersonID = Value
        End Set
    End Property

    Property CreateDate() As String
        Get
            CreateDate = msCreateDate
        End Get

        Set(ByVal Value As String)
            msCreateDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Supplies mcSecurity, which Go uses for the security check before processing; it must be set
    ''' before Go.
    ''' </summary>
    WriteOnly Property Security() As Security.MITAREXSecurity

        Set(ByVal value As Security.MITAREXSecurity)
            mcSecurity = value
        End Set

    End Property

    ''' <summary>
    ''' Supplies mcSigEvents, which MMLogSigEvents uses and which is handed to every form and server
    ''' object built here.
    ''' </summary>
    WriteOnly Property SigEvents() As SignificantEvents.MITAREXSigEvents

        Set(ByVal value As SignificantEvents.MITAREXSigEvents)
            mcSigEvents = value
        End Set

    End Property

    ''' <summary>
    ''' Supplies mcLicense, which is passed to frmNewReferralEntry and frmBatchEligibility.
    ''' </summary>
    WriteOnly Property License() As [Shared].Licensing.License.ZENREROLicense

        Set(ByVal value As [Shared].Licensing.License.ZENREROLicense)
            mcLicense = value
        End Set

    End Property

    ''' <summary>
    ''' Returned as Object through VB6.Support.CopyArray rather than as the field itself.
    ''' </summary>
    ReadOnly Property EligRefTransactions()
        Get
            EligRefTransactions = VB6.Support.CopyArray(masEligRefTransactions)
        End Get
    End Property

    ''' <summary>
    ''' The failed-transaction array is two-dimensional and is returned the same way as
    ''' EligRefTransactions.
    ''' </summary>
    ReadOnly Property EligRefFailedTransactions()
        Get
            EligRefFailedTransactions = VB6.Support.CopyArray(masEligRefFailedTransactions)
        End Get
    End Property

    ''' <summary>
    ''' Passed to frmNewReferralEntry by Go.
    ''' </summary>
    Property PriorTransID() As String
        Get
            PriorTransID = msPriorTransID
        End Get

        Set(ByVal Value As String)
            msPriorTransID = Value
        End Set
    End Property
    Property PayerName() As String
        Get
            PayerName = msPayerName
        End Get

        Set(ByVal Value As String)
            msPayerName = Value
        End Set
    End Property
    Property PatientName() As String
        Get
            PatientName = msPatientName
        End Get

        Set(ByVal Value As String)
            msPatientName = Value
        End Set
    End Property

    Property ClaimID() As String
        Get
            ClaimID = msClaimID
        End Get

        Set(ByVal Value As String)
            msClaimID = Value
        End Set
    End Property
    ''' <summary>
    ''' Passed as PassedValues to frmProcess277 on both claim status paths of SubmitBatchInquiry.
    ''' </summary>
    Property ClaimRequestID() As String
        Get
            ClaimRequestID = msClaimRequestID
        End Get

        Set(ByVal Value As String)
            msClaimRequestID = Value
        End Set
    End Property

    Property FormType() As String
        Get
            FormType = msFormType
        End Get

        Set(ByVal Value As String)
            msFormType = Value
        End Set
    End Property

    Property BatchMode() As Boolean
        Get
            BatchMode = mbBatchMode
        End Get

        Set(ByVal Value As Boolean)
            mbBatchMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only; Go forwards the value to frmNewReferralEntry.AutoFlow.
    ''' </summary>
    WriteOnly Property AutoFlow() As Boolean

        Set(ByVal Value As Boolean)
            mbAutoFlow = Value
        End Set
    End Property


    Property ShowForm() As Boolean
        Get
            ShowForm = mbShowForm
        End Get

        Set(ByVal Value As Boolean)
            mbShowForm = Value
        End Set
    End Property

    Property Count() As Integer
        Get
            Count = mlCount
        End Get

        Set(ByVal Value As Integer)
            mlCount = Value
        End Set
    End Property


    ''' <summary>
    ''' Only stored here; every query in this class filters on mcMisc.PracticeID instead.
    ''' </summary>
    Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get

        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property

    ''' <summary>
    ''' Used by Go and by the BBP and appointment paths of SubmitBatchInquiry.
    ''' </summary>
    Property AppointmentID() As String
        Get
            AppointmentID = msAppointmentID
        End Get

        Set(ByVal Value As String)
            msAppointmentID = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only by the BBP eligibility path of SubmitBatchInquiry.
    ''' </summary>
    Property FinancialClass() As String
        Get
            FinancialClass = msFinancialClass
        End Get

        Set(ByVal Value As String)
            msFinancialClass = Value
        End Set
    End Property
    ''' <summary>
    ''' Read only by the lookup path of SubmitBatchInquiry.
    ''' </summary>
    Property ResubTransID() As String
        Get
            ResubTransID = msResubTransID
        End Get

        Set(ByVal Value As String)
            msResubTransID = Value
        End Set
    End Property

    ''' <summary>
    ''' Used by Go and by the encounter path of SubmitBatchInquiry.
    ''' </summary>
    Property EncounterID() As String
        Get
            EncounterID = msEncounterID
        End Get

        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property

    Property LocationID() As String
        Get
            LocationID = msLocationID
        End Get

        Set(ByVal Value As String)
            msLocationID = Value
        End Set
    End Property

    ' related to the Medical Short Description
    Property ResourceID() As String
        Get
            ResourceID = msResourceID
        End Get

        Set(ByVal Value As String)
            msResourceID = Value
        End Set
    End Property

    ' related to the Medical Short Description
    Property CaseID() As String
        Get
            CaseID = msCaseID
        End Get

        Set(ByVal Value As String)
            msCaseID = Value
        End Set
    End Property

    Property RenderingPhys() As String
        Get
            RenderingPhys = msRenderingPhys
        End Get

        Set(ByVal Value As String)
            msRenderingPhys = Value
        End Set
    End Property

    ''' <summary>
    ''' The batch that ReguestBatchResponseFromServer checks for completion.
    ''' </summary>
    Property BatchID() As String
        Get
            BatchID = msBatchID
        End Get

        Set(ByVal Value As String)
            msBatchID = Value
        End Set
    End Property

    ''' <summary>
    ''' Lets code holding this object, such as frmProcess277 after Go(Me), cancel the claim status
    ''' report that SubmitBatchInquiry would post.
    ''' </summary>
    Property ReportResults() As Boolean
        Get
            ReportResults = mbReportResults
        End Get

        Set(ByVal Value As Boolean)
            mbReportResults = Value
        End Set
    End Property

    'Number of days property that needs to be used with the back end API
    Property NumberOfDays() As String
        Get
            NumberOfDays = msNumberOfDays
        End Get

        Set(ByVal Value As String)
            msNumberOfDays = Value
        End Set
    End Property

    ''' <summary>
    ''' Passes Nothing as the base's third argument, so oODBCRS is accepted but not forwarded;
    ''' mcBBPSupport is not set by this overload.
    ''' </summary>
    Public Sub New(ByVal oMisc As Misc.MITAREXMisc, ByVal oODBC As Odbc.NGEPMCDB, ByVal oODBCRS As Odbc.NGEPMCDB, ByVal oPlaybook As playbook.MITAREXPlayBook, ByVal oEventSettings As EventSettings.MITAREXEventSettings, ByVal oSecurity As Security.MITAREXSecurity, ByVal oSigEvents As SignificantEvents.MITAREXSigEvents, ByVal oLicense As [Shared].Licensing.License.ZENREROLicense)

        ' Run the base constructor
        MyBase.New(oMisc, oODBC, Nothing, oPlaybook, oEventSettings, oSecurity, oSigEvents, oLicense)

    End Sub

    ''' <summary>
    ''' The only constructor that sets mcBBPSupport, which BBPEligibilityBatchReport needs for its
    ''' server object and history lines.
    ''' </summary>
    Public Sub New(ByVal oMisc As Misc.MITAREXMisc, ByVal oODBC As Odbc.NGEPMCDB, ByVal oODBCRS As Odbc.NGEPMCDB, ByVal oPlaybook As playbook.MITAREXPlayBook, ByVal oEventSettings As EventSettings.MITAREXEventSettings, ByVal oSecurity As Security.MITAREXSecurity, ByVal oSigEvents As SignificantEvents.MITAREXSigEvents, ByVal oLicense As [Shared].Licensing.License.ZENREROLicense, ByVal oBBPSupport As Bbp.BbpSupport.NGCBBPSupport)

        ' Run the base constructor
        MyBase.New(oMisc, oODBC, Nothing, oPlaybook, oEventSettings, oSecurity, oSigEvents, oLicense)

        ' set the object to this global object
        mcBBPSupport = oBBPSupport

    End Sub

End Class
