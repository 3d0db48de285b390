' Runs claim status inquiries for a list of claims and hands the collected 277 responses back to
' the eligibility and referral object it was given. Go either runs SubmitClaimRequestBatch at once
' (batch mode) or shows the dialog, whose OK button runs it. For each claim that routine calls
' GetClaimLevelData to fill the module-level arrays, asks the real-time server object to build and
' submit the request, and otherwise builds the payload with CreateFakeError277x12 or, in demo
' mode, CreateClaimDemoRecord. The arrays are shared state that the segment builders read through
' the index constants below, and they are reset after each claim, so GetClaimLevelData must run
' before any builder. Builders that find a missing identifier record it through UpdateClaimStatus,
' and after the loop all collected responses are processed in one call whose report table name is
' passed back.
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Insurance.Rts
Imports System.Text

Partial Friend Class frmProcess277
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'creating the 277 file
    Private Enum SubmitterGroupLogic
        ''' <summary>
        ''' Only UseSubmitterGroupInfo reads this choice: either of the two multi-submitter values
        ''' lets it use the submitter group row, while the default value 0 never does.
        ''' </summary>
        ngSubmitterGroupNoLogic = 0     'DEFAULT - Generate all submitters in ONE GS and pick up data from
        'Submitter library or Claim status library for information
        ngSubmitterGroupMultiGS = 1     'Generate every submitter in a separate GS (name, contact info, ISA-07)
        ngSubmitterGroupMultiSubSameGS = 2 'Generate every submitter but generate the GS only when the name, contact info or ISA-07 changes or in the beginning of the claims file
    End Enum

    ''' <summary>
    ''' Created at the start of SubmitClaimRequestBatch and used only by the error handlers of
    ''' UpdateClaimStatus and GetEncounterNbr, so those handlers depend on a batch having started.
    ''' </summary>
    Private mcRTError As GalraNo.RT.ErrorManager.Error

    'Eligibility and Referral class (as passed in)
    Private mcEligRef As MITAREXEligRef

    'Claims array - has fields from claims common, claims detail, and patient info
    Private masClaimSqlHold(,) As String

    ''' <summary>
    ''' One submitter profile record, filled by the sixth query in GetClaimLevelData with column
    ''' positions given by the ngSub constants; column 15 sets the 5010 flag and the NM1 name
    ''' lengths.
    ''' </summary>
    Private masSubmitterSqlHold(,) As String

    ''' <summary>
    ''' Submitter group contact record; when the claim has no group id or no row is found it is
    ''' redimensioned to (6, 1), so reads of columns 1 to 6 yield empty values instead of failing.
    ''' </summary>
    Private masSubmitterGroupSqlHold(,) As String

    ''' <summary>
    ''' Practice payer options for the claim's payer, in this column order: submitter profile id,
    ''' claim status profile id and the send-patient-as-subscriber indicator.
    ''' </summary>
    Private masPayerOptionsSqlHold(,) As String

    'Payer array - has fields from claim_payers and a person payer ID from the
    'claims table.  Has one record for each payer.
    Private masClaimPayersSqlHold(,) As String

    'Detail array - claim detail information
    Private masClaimDetailSqlHold(,) As String

    'Service Level array - special service level data
    Private masClaimStatusSqlHold(,) As String

    ''' <summary>
    ''' Column positions in masClaimStatusSqlHold. They follow the order of the
    ''' claim_status_profile_mstr column list in GetClaimLevelData, so both must change together.
    ''' All these arrays are read as (column, row), with row 1 as the first record.
    ''' </summary>
    Private Const ng2100bNM102Code As Short = 1
    Private Const ng2100bNM103Value As Short = 2
    Private Const ng2100bNM104Value As Short = 3
    Private Const ng2100bNM105Value As Short = 4
    Private Const ng2100bNM108Code As Short = 5
    Private Const ng2100bNM109Value As Short = 6
    Private Const ng2100cNM102Code As Short = 7
    Private Const ng2100cNM103Value As Short = 8
    Private Const ng2100cNM104Value As Short = 9
    Private Const ng2100cNM105Value As Short = 10
    Private Const ng2100cNM108Code As Short = 11
    Private Const ng2100cNM109Value As Short = 12
    ''' <summary>
    ''' The 2200D and 2200E indicators hold "Y" to turn on the matching REF or AMT segment;
    ''' CreateSubscriberOnlySegments compares them with ngYes.
    ''' </summary>
    Private Const ng2200dREF1Ind As Short = 13
    Private Const ng2200dREF2Ind As Short = 14
    Private Const ng2200dREF3Ind As Short = 15
    Private Const ng2200eREF1Ind As Short = 16
    Private Const ng2200eREF2Ind As Short = 17
    Private Const ng2200eREF3Ind As Short = 18
    Private Const ng2100cServProvCode As Short = 19
    Private Const ng2200dAmtInd As Short = 20
    Private Const ng2200eAmtInd As Short = 21

    'Submitter array - has fields from the submitter library  one record.
    Private Const ngSubmitterLastName As Short = 1
    Private Const ngSubmitterFirstName As Short = 2
    Private Const ngSubmitterMiddleName As Short = 3
    Private Const ngSubmitterPriIDNbr As Short = 4
    Private Const ngSubSubPriIDETransID As Short = 5
    Private Const ngSubSubmitterGroupLogic As Short = 6
    Private Const ngSubNM109RptBillingProvId As Short = 7
    Private Const ngSubEnableNPIInd As Short = 8
    Private Const ngSubPersonNonPersonInd As Short = 9
    Private Const ngSubPayToInd As Short = 10
    Private Const ngSubSuffixCodes As Short = 11
    Private Const ngSubOverridePolNbr As Short = 12
    Private Const ngSubClaimIdNbrInd As Short = 13
    Private Const mmSubNM109RptBillingProvId As Short = 14
    Private Const ngSubANSI5010VersionInd As Short = 15

    ''' <summary>
    ''' Column 1 of the claims array (c.submitter_group_id), used to look up the submitter group
    ''' record.
    ''' </summary>
    Private Const ngSubmitterGroupId As Short = 1

    'Claims array - has fields from claims common, claims detail, and patient info
    Private Const ngForm As Short = 2

    Private Const ngClaimIdNbr As Short = 3
    Private Const ngPatientControlNbr As Short = 4
    Private Const ngPersonId As Short = 5
    Private Const ngPayerId As Short = 6
    Private Const ngClaimPayerName As Short = 7
    Private Const ngPhysOrgName As Short = 8
    ''' <summary>
    ''' Position 9 holds c.claim_payer_elec_trans_id in the select list.
    ''' </summary>
    Private Const ngReceiverId As Short = 9
    Private Const ngPhysLastName As Short = 10
    Private Const ngPhysFirstName As Short = 11
    Private Const ngPhysMiddleInitial As Short = 12
    Private Const ngPhysPhone As Short = 13
    Private Const ngProviderSiteId As Short = 14
    Private Const ngProviderNbr As Short = 15
    Private Const ngPhysTaxId As Short = 16
    Private Const ngPhysTaxIdType As Short = 17
    Private Const ngInsuredPersonId As Short = 18
    Private Const ngRespPartyId As Short = 19
    Private Const ngRespPartyEntityType As Short = 20
    Private Const ngRespPartyOrgName As Short = 21
    Private Const ngRespPartyLastName As Short = 22
    Private Const ngRespPartyFirstName As Short = 23
    Private Const ngRespPartyMi As Short = 24
    Private Const ngPatientLastName As Short = 25
    Private Const ngPatientFirstName As Short = 26
    Private Const ngPatientMi As Short = 27
    Private Const ngPatientBirthdate As Short = 28
    Private Const ngPatientSex As Short = 29
    Private Const ngPatientPhone As Short = 30
    Private Const ngRendPhysNPI As Short = 31
    Private Const ngGroupNpiNbr As Short = 32
    Private Const ngEmcPhysId As Short = 33
    Private Const ngLocalUse33 As Short = 34
    Private Const ngPersonPayerId As Short = 35
    Private Const ngPatientPersonNbr As Short = 36
    Private Const ngInsuredPersonNbr As Short = 37
    Private Const ngSSN As Short = 38
    Private Const ngEncounterNbr As Short = 39
    Private Const ngEncounterID As Short = 40
    Private Const ngTypeOfBill As Short = 41
    Private Const ngNonPersonInd As Short = 42
    Private Const ngSuppressRenderingInd As Short = 43
    Private Const ngOverridePracticeName As Short = 44

    'Payer array - has fields from claim_payers one record for each payer.
    Private Const ngCPPersonPayerId As Short = 1
    Private Const ngCPInsuredIdNbr As Short = 2
    Private Const ngCPPayerName As Short = 3
    Private Const ngCPGroupNbr As Short = 4
    Private Const ngCPInsTypeCode As Short = 5
    Private Const ngCPSourceOfPay As Short = 6
    Private Const ngCPPayerOrganizationId As Short = 7
    Private Const ngCPGroupName As Short = 8
    Private Const ngCPInsuredLastName As Short = 9
    Private Const ngCPInsuredFirstName As Short = 10
    Private Const ngCPInsuredMi As Short = 11
    Private Const ngCPInsuredSex As Short = 12
    Private Const ngCPInsuredBirthdate As Short = 13
    Private Const ngCPInsuredAddress1 As Short = 14
    Private Const zenreRoPinsuredAddress2 As Short = 15
    Private Const ngCPInsuredCity As Short = 16
    Private Const ngCPInsuredState As Short = 17
    Private Const ngCPInsuredZip As Short = 18
    Private Const ngCPInsuredPhone As Short = 19
    Private Const ngCPOverridePolNbr As Short = 20
    Private Const ngCPPayerIdNbr As Short = 21

    ''' <summary>
    ''' Positions in masPayerOptionsSqlHold; an empty claim status profile at position 2 sends the
    ''' profile lookup to the practice preference instead.
    ''' </summary>
    Private Const ngSubmitterProfile As Short = 1
    Private Const ngClaimStatusProfile As Short = 2
    Private Const ngPayerOptSendPatAsSub As Short = 3

    'Detail array - claim detail information
    Private Const ngServiceFromDate As Short = 1
    Private Const ngServiceToDate As Short = 2
    Private Const ngHCPCSProcCode As Short = 3
    Private Const ngHCPCSMod1 As Short = 4
    Private Const ngHCPCSMod2 As Short = 5
    Private Const ngHCPCSMod3 As Short = 6
    Private Const ngLineCharges As Short = 7
    Private Const ngDetAllowedAmt As Short = 8
    Private Const ngChargePayerLinkID As Short = 9

    ''' <summary>
    ''' Payer id given to the rules lookup, to the server's PayerID and to the batch info.
    ''' </summary>
    Private msPayerID As String
    Private msNetworkPayerID As String
    Private msRelationPersonID As String
    Private mbSendDependentInfo As Boolean
    ''' <summary>
    ''' When True, CreateSubscriberOnlySegments totals the allowed amounts of the detail lines
    ''' instead of their line charges.
    ''' </summary>
    Private mbUseAllowedAmtInd As Boolean

    ''' <summary>
    ''' Numeric selectors sit next to the X12 identification qualifier codes that are written into
    ''' the NM108 and REF01 elements.
    ''' </summary>
    Private Const ngIDCodeQual1None As Short = 0
    Private Const ngIDCodeQual1EmployerIDNum As Short = 1
    Private Const ngIDCodeQual1PhysTaxIDNum As Short = 2
    Private Const ngIDCodeQual1HealthCareFANPIDNum As Short = 3
    Private Const ngIDCodeQual1SvcProvNum As Short = 4
    Private Const ngIDCodeQual1ETIN As String = "46"
    Private Const ngIDCodeQual1PhysTaxID As String = "FI"
    Private Const ngIDCodeQual1HealthCareFANPID As String = "XX"
    Private Const ngIDCodeQual1ServProvID As String = "SV"
    Private Const ngIDCodeQual1Provider As String = "1P"
    Private Const ngPayorClaimNumber As String = "1K"
    Private Const ngBillingType As String = "BLT"
    Private Const ngMedRecIDNbr As String = "EA"
    Private Const ngLocationID As String = "LU"
    Private Const ngMedRecIDNbrDent As String = "6F"
    Private Const ngLineItemCtrlNbr As String = "FJ"

    ''' <summary>
    ''' Entity type and entity identifier codes for NM1 segments; "41" marks the submitter and "PR"
    ''' the payer.
    ''' </summary>
    Private Const ngEntityPerson As String = "1"
    Private Const ngEntityNonPerson As String = "2"
    Private Const ngPayer As String = "PR"
    Private Const ngPayerIdentification As String = "PI"
    Private Const ngPatient As String = "QC"
    Private Const ngSubmitter As String = "41"
    Private Const ngServiceDate As String = "472"
    Private Const ngClaimStartPeriod As String = "232"
    'Date Spans
    '    or Periods
    Private Const ngDate As String = "D8"
    Private Const ngDateRange As String = "RD8"

    Private Const ngTelephone As String = "TE"
    ' Format = Communication Number (9(3)-9(3)-9(4) RN time-telephone number with area & country code
    Private Const ngEDIAccessNbr As String = "ED"

    Private Const ngEmailAddress As String = "EM"
    'Voluntary- may be supplied but is not required. May not exceed an SNIP type 3 edit.
    Private Const ngFax As String = "FX"
    ' Format = Communication Number (9(3)-9(3)-9(4) RN time-telephone number with area & country code

    Private Const ngYes As String = "Y"
    Private Const ngNo As String = "N"
    Private Const ngRendering As String = "R"
    Private Const ngBilling As String = "B"
    Private Const ngEmployerTaxType As String = "E"
    Private Const ngStringVal1 As String = "1"
    Private Const ngTotalSubmitCharges As String = "T3" ' No Claim Total Submitted Charge Amount (16 TR, Pos 2.2)

    ''' <summary>
    ''' Maximum NM103 and NM104 lengths, applied through Strings.Left. GetClaimLevelData resets them
    ''' on each claim to 35 and 25, or to 60 and 35 when the submitter profile is set for 5010.
    ''' </summary>
    Private miNM103Len As Integer = 35
    Private miNM104Len As Integer = 25

    ''' <summary>
    ''' mbProcessing is True only while the claim loop runs. During that time the Cancel button just
    ''' sets mbCancel, which the loop checks at the start of each claim, so the claim in progress
    ''' always finishes.
    ''' </summary>
    Private mbProcessing As Boolean
    Private mbCancel As Boolean
    Private miCount As Short
    Private msTransactionType As String
    Private msClaimID As String
    Private msClaimRequestID As String
    Private msError As String
    Private msCOB As String
    ''' <summary>
    ''' Set through BatchMode before Go, to choose between running at once and showing the dialog.
    ''' SubmitClaimRequestBatch then recomputes it from the number of claims and passes that value
    ''' to the server.
    ''' </summary>
    Private mbBatchMode As Boolean
    Private msVersion As String
    Private msDefaultNPIInd As String
    Private msBatchID As String
    Private mbSettingRTAClaim As Boolean
    ''' <summary>
    ''' Claim total that CreateSubscriberOnlySegments builds from the detail lines; it decides
    ''' whether the 2200D AMT segment and a True result are produced.
    ''' </summary>
    Private mdClmTotalCharge As Double
    ''' <summary>
    ''' Set per claim from the submitter profile; the NM1 builders read it to choose NPI qualifiers.
    ''' </summary>
    Private mbSettingANSIVersion5010 As Boolean = False
    Private mbSettingSendPatientAsSubscriber As Boolean = False

    Private meSubmitterGroupLogic As SubmitterGroupLogic
    Private Const ngSGSubmitterID As Short = 1
    Private Const ngSGContactName As Short = 2
    Private Const ngSGContactPhone As Short = 3
    Private Const ngSGContactExtension As Short = 4
    Private Const ngSGContactFax As Short = 5
    Private Const ngSGContactEmail As Short = 6
    ''' <summary>
    ''' Compared with msVersion, which comes from the payer rules XML; only a "4010" result allows
    ''' the medical record REF3 for non-dental forms.
    ''' </summary>
    Private Const ng4010 As String = "4010"
    Private Const ng5010 As String = "5010"

    ''' <summary>
    ''' Values of the claims form column: "UB92" allows the facility name override and "ADA" selects
    ''' the dental REF3 qualifier.
    ''' </summary>
    Private Const ngFormProf As String = "1500"
    Private Const ngFormInst As String = "UB92"
    Private Const ngFormDent As String = "ADA"
    Private mbDemoMode As Boolean
    Private mbShowForm As Boolean
    Private msSubscriberPersonID As String
    Private msDatabaseID As String
    Private msLocalDirectory As String
    Private msPassedValues As String
    Private msReportTypeID As String
    Private meReportType As modEligRef.eReportType
    ''' <summary>
    ''' Stores the shared helper objects before InitializeComponent, because Load uses mcMisc right
    ''' away and every query in this form goes through mcODBC.
    ''' </summary>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oOdbc As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, ByVal oSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents)
        MyBase.New()

        mcMisc = oMisc
        mcODBC = oOdbc
        mcPlaybook = oPlaybook
        mcSigEvents = oSigEvents
        InitializeComponent()

    End Sub

    Private Sub mfrmProcess277_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The wait cursor covers form defaults and image setup, and is restored once both are
        ' done.
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        mcMisc.SetFormDefaults(Me, True)
        MMSetupForm()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ' ******************************************************************************
    '   Module:MMSetupForm()
    '
    '   Description:This is called from the form's Load event to setup the screen.
    ' ******************************************************************************
    Private Sub MMSetupForm()

        SetTabOrder()
        'setup screen defaults, clear control arrays, fill control arrays, set the tab order

        With mcMisc
            'setup the form's buttons
            'draw the desired buttons on the form
            Images.MITAREXImages.SetupCommandButton(cmdOK, "")
            Images.MITAREXImages.SetupCommandButton(cmdCancel, "")

            'display the image
            'draw the image on the form
            Images.MITAREXImages.SetupImage(imgImage, "ELIGIBILITY")
        End With

        'assign the icon to the form
        Dim hIcon As IntPtr = CType(imgImage.Image, Bitmap).GetHicon()
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

    End Sub

    ''' <summary>
    ''' Win32 call used only to free the handle returned by Bitmap.GetHicon.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    Private Sub SetTabOrder()
        'set the tab order of the controls on the screen
        'NOTE: If the tab order of the controls is modified on the screen
        '('s Tab Order Property), the screen's tab order will be changed
        cmdCancel.TabIndex = 0
        cmdOK.TabIndex = 0
    End Sub
    ' *****************************************************************
    '   Module:Go
    '   Parameters:
    '
    '   Description:Process the claim status requests
    ' ******************************************************************************
    Public Sub Go(ByRef objEligRef As Object)
        mcEligRef = objEligRef

        mbProcessing = False

        If (mbBatchMode) Then
            SubmitClaimRequestBatch()
        Else
            Me.ShowDialog()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        'this procedure is called when the Cancel button is clicked.  It closes
        'the form without processing

        If (mbProcessing) Then
            If (mcMisc.ShowMessageBox("You are requesting to cancel processing. " & vbNewLine & "Do you wish to cancel?", MsgBoxStyle.YesNo, "Cancel Processing") = MsgBoxResult.Yes) Then
                mcEligRef.ReportResults = False
                mbCancel = True
            End If
        Else
            ' Closing without processing tells the caller there is nothing to report.
            mcEligRef.ReportResults = False
            Me.Close()
        End If
    End Sub

    ' *****************************************************************************
    '   Module:CreateClaimDemoRecord
    '   Parameters:
    '
    '   Description:This module creates a demo 277x12 transaction
    ' *****************************************************************************
    Private Function CreateClaimDemoRecord() As String
        Dim sPayload As String


        ' Elements are separated by "*" and segments end with "~"; the envelope and status values
        ' are literal and identical for every claim.
        sPayload = "ISA*00*          *00*          *ZZ*WEBMD          *ZZ*15068489       *131209*1123*^*00501*818089888*0*P*:~GS*HN*WEBMD*15068489*20131209*1123*818089888*X*005010X212~" & _
               "ST*277*818089888*005010X212~" & _
               "BHT*0010*08*0*20131209*1123*DG~" & _
               "HL*1**20*1~NM1*PR*2*" & masClaimSqlHold(7, 1) & "*****PI*00002~" & _
               "HL*2*1*21*1~NM1*41*2*GalraNo Healthcare*****46*591784470~HL*3*2*19*1~" & _
               "NM1*1P*2*GalraNo Healthcare Organization*****XX*1881644912~HL*4*3*22*0~NM1*IL*1*" & _
               masClaimSqlHold(25, 1) & "*" & _
               masClaimSqlHold(26, 1) & _
               "****MI*28373737201~TRN*2*0000103658~" & _
               "STC*F1:107*20131209**100*67.89*20130806**20130820*813226560000526~" & _
               "REF*1K*" & masClaimSqlHold(4, 1) & "~" & _
                "DTP*472*RD8*20130801-20130801~" & _
               "SVC*HC:99212*100*67.89****1~STC*F1:107*20131209~" & _
                "DTP*472*RD8*20130801-20130801~" & _
               "SE*31*818089888~" & _
                "GE*1*818089888~IEA*1*818089888~"

        CreateClaimDemoRecord = sPayload
    End Function

    ''' <summary>
    ''' Processes every claim in msPassedValues and collects one ClaimStatusInfo per claim. Each
    ''' holds either a 277 payload from the server, a local error 277 or the demo record. An error
    ''' anywhere jumps to L2, which reports it with the current step text and then cleans up through
    ''' L1; a cancel jumps straight to L1, skipping Process277.
    ''' </summary>
    Private Sub SubmitClaimRequestBatch()

        Dim sClaim() As String
        Dim sValues() As String

        Dim oRTBatch As GalraNo.Epm.Components.Insurance.Rts.MITAREXClaimStatusRead
        Dim oClaimStatusResp As Epm.Components.Claims.Status.ClaimStatusResponse
        Dim oRTTransaction As GalraNo.RT.Client.Transaction

        Dim iClaimCount As Integer
        Dim iTotalCount As Integer
        Dim iClmNbr As Integer
        Dim oBatchInfo As Epm.Components.Insurance.Rts.MITAREXBatchInfo
        Dim oRTTServer As GalraNo.Epm.Components.Insurance.Rts.NGEPMCRTTServer
        Dim sErrDesc As String

        Dim cbHoldPayload As String
        Dim cbWorkingPayload As String = String.Empty

        ' Holds a short description of the current step; the L2 handler appends it to the error
        ' message so a failure can be traced to its section.
        Dim CBStepDescription As New StringBuilder(String.Empty)

        On Error GoTo L2

        CBStepDescription.Clear.Append("  Section :-  Split the individual claims ")
        'Chuck out the claim_id,claim_request_id
        sClaim = Split(msPassedValues, ",")

        mcRTError = New GalraNo.RT.ErrorManager.Error

        oRTBatch = New GalraNo.Epm.Components.Insurance.Rts.MITAREXClaimStatusRead(mcMisc, mcODBC, mcSigEvents)

        CBStepDescription.Clear.Append("  Section :-  Internal number for all the transactions - batch id ")
        ' A new GUID per run ties every claim_status row written by UpdateClaimStatus, and the
        ' final Process277 call, to this batch.
        msBatchID = mcODBC.CreateGUID

        mcEligRef.BatchID = msBatchID

        'the claims to process
        iTotalCount = UBound(sClaim) + 2

        CBStepDescription.Clear.Append("  Section :-  set processing bools ")
        mbProcessing = True
        mbCancel = False

        sErrDesc = String.Empty
        cbHoldPayload = String.Empty

        ' Recomputed from the list: True only when it holds more than two entries, so two claims
        ' give UBound 1 and False.
        mbBatchMode = UBound(sClaim) > 1

        '#######################################################################
        'section determine if demo mode, if not process the claims in this batch
        'one at a time
        '#######################################################################
        oClaimStatusResp = New Epm.Components.Claims.Status.ClaimStatusResponse

        For iClmNbr = 0 To UBound(sClaim)
            'look for a cancel during processing
            If (mbCancel) Then
                mbProcessing = False
                GoTo L1
            End If

            lblProgress.Text = "Processing " & (iClmNbr + 1) & " of " & (iTotalCount - 1)
            ' The integer conversion rounds the percentage, which stays below 100 because
            ' iTotalCount exceeds the number of claims.
            pbProgress.Value = CType(((iClmNbr + 1) / iTotalCount) * 100, Integer)

            'separate claim id, claim request id and cob
            sValues = Split(sClaim(iClmNbr), Chr(10))
            ' An entry that does not split into exactly three parts leaves the claim id, request
            ' id and COB of the previous entry in place.
            If UBound(sValues) = 2 Then
                msClaimID = sValues(0)
                msClaimRequestID = sValues(1)
                msCOB = sValues(2)
            End If

            ' New batch info, transaction and server objects for each claim keep one claim's
            ' segments and results from carrying into the next.
            oBatchInfo = New Epm.Components.Insurance.Rts.MITAREXBatchInfo

            oRTTransaction = New GalraNo.RT.Client.Transaction

            oRTTServer = New GalraNo.Epm.Components.Insurance.Rts.NGEPMCRTTServer(mcMisc, mcODBC, mcSigEvents)

            ' Lets the form repaint the progress and handle a Cancel click before the database
            ' work for this claim.
            System.Windows.Forms.Application.DoEvents()
            'returns false if record not found in tables

            If GetClaimLevelData(msClaimID, msClaimRequestID, msCOB) = False Then

                oBatchInfo.Seg2100A_NM1(3) = UCase(Trim(masClaimPayersSqlHold(ngCPPayerName, 1)))
                oBatchInfo.Seg2100A_NM1(8) = ngPayerIdentification
                oBatchInfo.Seg2100A_NM1(9) = UCase(Trim(masClaimSqlHold(ngPayerId, 1)))

                oBatchInfo.Seg2100B_NM1(3) = masClaimStatusSqlHold(ng2100bNM103Value, 1)
                oBatchInfo.Seg2100B_NM1(8) = ngIDCodeQual1PhysTaxID
                oBatchInfo.Seg2100B_NM1(9) = masClaimSqlHold(ngPhysTaxId, 1)

                oBatchInfo.Seg2100C_NM1(3) = masClaimSqlHold(ngPhysOrgName, 1)
                oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1PhysTaxID
                oBatchInfo.Seg2100C_NM1(9) = masClaimSqlHold(ngPhysTaxId, 1)

                oBatchInfo.Seg2100D_NM1(3) = masClaimPayersSqlHold(ngCPInsuredLastName, 1)

                'the error if the top level claim data fails -- usually because patient has no insurance
                sErrDesc = msError
                cbWorkingPayload = CreateFakeError277x12(oBatchInfo, sErrDesc)
            Else
                'Now get all the other goodies
                If GetAllData(oBatchInfo) = False Then
                    sErrDesc = "Get all data returned false - possible zero AMT field."
                    cbWorkingPayload = CreateFakeError277x12(oBatchInfo, sErrDesc)
                Else

                    ' -------------------- Building X12 STRING with 277 file

                    CBStepDescription.Clear.Append("  Section :-  if error found update claim_status info for report and claim_request statuses ")

                    ' The server receives the database id and the recomputed batch flag before the
                    ' rules lookup.
                    oRTTServer.DatabaseID = msDatabaseID
                    oRTTServer.BatchMode = mbBatchMode

                    ' Outside demo mode the payer's claim status rules must load before any
                    ' request is built. In demo mode this whole block is skipped and the demo
                    ' record is used at L0.
                    If Not mbDemoMode Then
                        Dim oRulesXML As System.Xml.XmlDocument
                        'the demo mode is intended to create a fake response

                        oRulesXML = oRTTServer.CheckEligRefRules(msPayerID, GalraNo.Epm.Components.Insurance.Rts.NGEPMCRTTServer.TransactionType.ngClaimStatus, Err)
                        If oRulesXML Is Nothing Then
                            sErrDesc = "Error retrieving claim status rules"
                            cbWorkingPayload = CreateFakeError277x12(oBatchInfo, sErrDesc)
                        Else
                            'the version is used to determine how far back in the dates
                            'it looks to find a claim that has been entered
                            msVersion = GetVersion(oRulesXML)

                            With oRTTServer

                                ' ClearVariables runs first so that properties set for the
                                ' previous claim do not reach this one; every identifier the
                                ' request needs is then set again.
                                .ClearVariables()
                                .DemoMode = mbDemoMode
                                .BatchMode = mbBatchMode
                                .EPMUser = mcMisc.User
                                .ClaimRequestID = msClaimRequestID
                                .PracticeID = mcMisc.PracticeID
                                .PayerID = msPayerID
                                .ClaimID = msClaimID
                                .SubmitID = msBatchID
                                .PatientPersonID = masClaimSqlHold(ngPersonId, 1)

                                ' iClaimCount is passed by reference: the add step fills it, then
                                ' it is handed to the submit step.
                                iClaimCount = 0

                                oBatchInfo.PersonID = masClaimSqlHold(ngPersonId, 1)
                                oBatchInfo.PayerID = msPayerID

                                '**********************************************
                                'add eligibility rows and build the rts x12
                                '**********************************************
                                If .AddClaimStatusTransactions(oRTTransaction, oBatchInfo, iClaimCount, sErrDesc, cbHoldPayload) = True Then
                                    If .SubmitClaimStatusRequest(oRTTransaction, iClaimCount, sErrDesc, cbHoldPayload) = False Then
                                        cbWorkingPayload = CreateFakeError277x12(oBatchInfo, sErrDesc)
                                        GoTo L0
                                    End If
                                Else
                                    cbWorkingPayload = CreateFakeError277x12(oBatchInfo, sErrDesc)
                                    GoTo L0
                                End If
                            End With

                            ' After a successful submit, the transaction holds the payer's 277
                            ' text.
                            cbWorkingPayload = oRTTransaction.X12

                        End If

                    End If
                End If

            End If

' All outcomes meet here; demo mode replaces whatever payload was produced above, error payloads
' included.
L0:
            If mbDemoMode Then
                cbWorkingPayload = CreateClaimDemoRecord()
            End If

            CBStepDescription.Clear.Append("  Section :-  ProcessClaimStatusResponse ")

            Dim oClaimStatusInfo As New Epm.Components.Claims.Status.ClaimStatusInfo

            oClaimStatusInfo.X12 = cbWorkingPayload

            ' A transaction that was never submitted has no GUID, so a fresh one is made to keep
            ' every ClaimStatusInfo uniquely identified.
            If String.IsNullOrEmpty(oRTTransaction.TransactionGUID) Then
                Dim oGuid As Guid = Guid.NewGuid()
                oClaimStatusInfo.TransactionGuid = oGuid.ToString()
            Else
                oClaimStatusInfo.TransactionGuid = oRTTransaction.TransactionGUID()
            End If

            oClaimStatusInfo.PracticeId = mcMisc.PracticeID
            oClaimStatusInfo.EncNbr = masClaimSqlHold(ngEncounterNbr, 1)
            ' An empty SubmitError means the payload came from a successful request or from demo
            ' mode.
            oClaimStatusInfo.SubmitError = sErrDesc

            oClaimStatusResp.AddClaimStatusInfo(oClaimStatusInfo)

            oRTTransaction = Nothing
            oBatchInfo = Nothing
            oRTTServer = Nothing

            sValues = Nothing

            ' Clearing the arrays makes the next claim start from a fresh GetClaimLevelData load.
            ' masPayerOptionsSqlHold and masClaimStatusSqlHold are not cleared here; they are
            ' reassigned when the lookup reaches their queries.
            masClaimSqlHold = Nothing
            masSubmitterSqlHold = Nothing
            masSubmitterGroupSqlHold = Nothing
            masClaimPayersSqlHold = Nothing
            masClaimDetailSqlHold = Nothing

            sErrDesc = String.Empty

            'Get out if told to cancel
            System.Windows.Forms.Application.DoEvents()

        Next

        ' Only a non-empty response is processed. Process277 stores the results under the batch
        ' id, and its report table name is given back to the caller; an empty response means there
        ' is nothing to report.
        If oClaimStatusResp.Empty = False Then
            oClaimStatusResp.Process277(mcMisc, mcODBC, msBatchID)
            mcEligRef.gsReportTempTableName = oClaimStatusResp.ReportTempTableName
        Else
            mcEligRef.ReportResults = False
        End If

        sClaim = Nothing

' Shared exit for the normal end, a cancel and errors; it releases every object and array.
L1:
        oBatchInfo = Nothing
        oRTTServer = Nothing
        oRTTransaction = Nothing
        oRTBatch = Nothing

        masClaimSqlHold = Nothing
        masSubmitterSqlHold = Nothing
        masSubmitterGroupSqlHold = Nothing
        masClaimPayersSqlHold = Nothing
        masClaimDetailSqlHold = Nothing

        sValues = Nothing
        sClaim = Nothing
        'return to key object

        mcMisc.ReRaiseError()
        Exit Sub

L2:
        ' The message names the method plus the last recorded step; control then goes to L1 for
        ' cleanup.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SubmitClaimRequestBatch" & CBStepDescription.ToString)
        GoTo L1

    End Sub


    ' ******************************************************************
    '   Module:CreateFakeError277x12
    '
    '   Description: Builds a 277 response with an error that eligibility
    '   details can read.
    ' ******************************************************************
    Private Function CreateFakeError277x12(ByRef oBatchInfo As GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo,
                                           ByRef sError As String) As String
        Dim sBuffer As System.Text.StringBuilder

        ' The sender, receiver and control numbers are literal and are repeated in the GS, ST, SE,
        ' GE and IEA segments.
        sBuffer = New System.Text.StringBuilder("ISA*00*          *00*          *ZZ*RTS            *ZZ*RTS            *000000*0000*^*00501*830418222*0*P*:~")
        sBuffer.Append("GS*HN*ERROR*00000000*20130101*0000*830418222*X*005010X212~")
        sBuffer.Append("ST*277*830418222*005010X212~")
        sBuffer.Append("BHT*0010*08*0*20130402*1559*DG~")
        sBuffer.Append("HL*1**20*1~NM1*PR*2*")
        sBuffer.Append(oBatchInfo.Seg2100A_NM1(3))
        sBuffer.Append("*****PI*")
        sBuffer.Append("~HL*2*1*21*1~NM1*41*2*")
        sBuffer.Append(oBatchInfo.Seg2100B_NM1(3))
        sBuffer.Append("*****")
        sBuffer.Append(oBatchInfo.Seg2100B_NM1(8))
        sBuffer.Append("*")
        sBuffer.Append(oBatchInfo.Seg2100B_NM1(9))
        sBuffer.Append("~HL*3*2*19*1~NM1*1P*2*")
        sBuffer.Append(oBatchInfo.Seg2100C_NM1(3))
        sBuffer.Append("*****")
        sBuffer.Append(oBatchInfo.Seg2100C_NM1(8))
        sBuffer.Append("*")
        sBuffer.Append(oBatchInfo.Seg2100C_NM1(9))
        ' Subscriber NM1: last name, first name, then NM108 and NM109 after four empty elements.
        sBuffer.Append("~HL*4*3*22*0~NM1*IL*1*")
        sBuffer.Append(oBatchInfo.Seg2100D_NM1(3))
        sBuffer.Append("*")
        sBuffer.Append(oBatchInfo.Seg2100D_NM1(4))
        sBuffer.Append("****")
        sBuffer.Append(oBatchInfo.Seg2100D_NM1(8))
        sBuffer.Append("*")
        sBuffer.Append(oBatchInfo.Seg2100D_NM1(9))

        sBuffer.Append("~TRN*2*")

        ' The TRN trace number is the claim's claim_id_nbr (column 3), trimmed. masClaimSqlHold
        ' must have row 1, which GetClaimLevelData provides on its claim-not-found path.
        sBuffer.Append(Trim(masClaimSqlHold(ngClaimIdNbr, 1)))

        sBuffer.Append("~STC*")
        sBuffer.Append("ERROR")
        sBuffer.Append("~SE*21*830418222~GE*1*830418222~IEA*1*830418222~")

        CreateFakeError277x12 = sBuffer.ToString
    End Function

    ' ******************************************************************************
    '   Module:GetClaimLevelData
    '   Parameters:claim_id
    '
    '   Description:Get the claim information into the local array
    ' ******************************************************************************
    Private Function GetClaimLevelData(ByRef msClaimID As String, ByRef msClaimRequestID As String, ByRef msCOB As String) As Boolean

        Dim DBReader As IDataReader           'Database record set accessor
        Dim sErr As Short               'Database return code
        Dim poTransType As Epm.Components.Odbc.MITAREXTransType
        Dim iRecs As Integer
        Dim iAns As Short
        Dim CBStepDescription As New StringBuilder(String.Empty)

        On Error GoTo L1
        poTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        ' Cleared so a previous claim's reason is not reported for this one; the branch for
        ' missing detail lines sets no new reason.
        msError = Nothing
        '-------------------------------

        'get needed claim info
        'preparing first transaction

        CBStepDescription.Clear.Append("  Section :-  Pull claim information")

        With poTransType
            .Init()
            .Trans = "Select"
            ' Left joins keep the claim row when the patient, insured, encounter or UB92 rows are
            ' missing; their columns then come back empty.
            .Table = "claims c " & _
                     "left join person p1 on c.person_id = p1.person_id " & _
                     "left join person p2 on c.insured_person_id = p2.person_id " & _
                     "left join patient_encounter pe on c.enc_id = pe.enc_id " &
                     "left join claims_ub92 ub on c.claim_id = ub.claim_id "
            ' The column order from GetClaimColumns fixes the positions named by the claims
            ' constants.
            .Columns = Me.GetClaimColumns()
            ' SqlText doubles single quotes so the id can sit inside a quoted literal.
            .Where = "where c.claim_id = '" & SqlText(msClaimID) & "'"

            iAns = mcMisc.Process(Me.mcODBC.DBLoadArray(poTransType, masClaimSqlHold, sErr, iRecs))

            ' Zero rows, or more than one, count as not found. The placeholder arrays are sized to
            ' the column counts so callers can still read row 1.
            If iRecs <> 1 Then
                'Can not find insured info, likely no active primary insurance
                'If we want to handle no insurance differently then move this around.
                ReDim masClaimSqlHold(44, 1)
                ReDim masClaimPayersSqlHold(21, 1)
                ReDim masClaimStatusSqlHold(18, 1)
                msError = "Unable to determine claim information"
                GetClaimLevelData = False
            Else

                CBStepDescription.Clear.Append("  Section :-  Pull claim payers information")

                'preparing second transaction

                .Init()
                .Trans = "Select"
                .Table = "claim_payers"
                .Columns = "person_payer_id, insured_id_nbr, claim_payers.claim_payer_name, claim_group_nbr, ins_type_code, source_of_pay, " & _
                           "payer_organization_id, claim_group_name, insured_last_name, insured_first_name, insured_mi, insured_sex, " & _
                           "insured_birthdate, insured_address_line_1, insured_address_line_1, insured_city, insured_state, insured_zip, insured_phone, " & _
                           "override_pol_nbr, payer_nbr_id "
                ' The payer row must match the claim, person payer, payer id and COB sequence. Val
                ' turns the COB text into a number, so "2" matches sequence_nbr 2 and non-numeric
                ' text gives 0.
                .Where = "where claim_id = '" & SqlText(msClaimID) & "' and person_payer_id = '" & SqlText(masClaimSqlHold(ngPersonPayerId, 1)) & "' " & _
                         " and sequence_nbr = " & Val(msCOB) & " and payer_id = '" & SqlText(masClaimSqlHold(ngPayerId, 1)) & "'"

                CBStepDescription.Clear.Append("  Section :-  Processing transaction")

                iAns = mcMisc.Process(Me.mcODBC.DBLoadArray(poTransType, masClaimPayersSqlHold, sErr, iRecs))

                If iRecs <> 1 Then
                    'Can not find insured info, likely no active primary insurance
                    'If we want to handle no insurance differently then move this around.
                    ReDim masClaimPayersSqlHold(21, 1)
                    ReDim masClaimStatusSqlHold(21, 1)
                    msError = "Unable to determine claim payers information"
                    GetClaimLevelData = False
                Else

                    CBStepDescription.Clear.Append("  Section :-  Get submitter id and claim status profile id associated with payer")

                    'preparing third transaction
                    .Init()
                    .Trans = "Select"
                    .Table = "practice_payers pp, payer_mstr pm "
                    .Columns = "submitter_profile_lib_id, claim_status_profile_lib_id, elec_pat_as_sub_ind"
                    .Where = "where pp.practice_id = '" & SqlText(Me.mcMisc.PracticeID) & "'  " & _
                             "and pp.payer_id = pm.payer_id " & _
                             "and pp.payer_id = '" & SqlText(masClaimSqlHold(ngPayerId, 1)) & "'"

                    iAns = mcMisc.Process(Me.mcODBC.DBLoadArray(poTransType, masPayerOptionsSqlHold, sErr, iRecs))

                    If iRecs <> 1 Then
                        'Can not find insured info, likely no active primary insurance
                        'If we want to handle no insurance differently then move this around.
                        ReDim masClaimStatusSqlHold(21, 1)
                        msError = "Unable to determine practice payers information"
                        GetClaimLevelData = False

                    ElseIf Len(masPayerOptionsSqlHold(ngClaimStatusProfile, 1)) = 0 And String.IsNullOrEmpty(CStr(mcODBC.GetPracticePref(PreferenceKeyID.ELIG_CLAIMS_STATUS_PROFILE_LIB_ID, False))) Then
                        'Can not find claim status profile, likely no servicing provider qualifer
                        'If we want to handle a missing claim status profile differently then move this around.
                        ReDim masClaimStatusSqlHold(18, 1)
                        msError = "Unable to determine claim status profile"
                        GetClaimLevelData = False

                    ElseIf Len(masPayerOptionsSqlHold(ngSubmitterProfile, 1)) = 0 Then
                        msError = "Unable to determine submitter profile"
                        GetClaimLevelData = False
                    Else

                        CBStepDescription.Clear.Append("  Section :-  get claim detail information")
                        'preparing fourth transaction
                        .Init()
                        .Trans = "SELECT"
                        .Table = "claim_detail"
                        .Columns = "service_from_date, service_to_date, hcpcs_procedure_code, hcpcs_modifier_1, hcpcs_modifier_2, hcpcs_modifier_3, line_charges, allowed_amt, charge_payer_link_id contact_email"
                        .Where = "WHERE claim_id = '" & SqlText(msClaimID) & "' order by sequence_nbr"

                        iAns = mcMisc.Process(Me.mcODBC.DBLoadArray(poTransType, masClaimDetailSqlHold, sErr, iRecs))

                        ' At least one detail line is needed; with none, the result is False and
                        ' msError stays empty.
                        If iRecs < 1 Then
                            'Can not find insured info, likely no active primary insurance
                            'If we want to handle no insurance differently then move this around.
                            ReDim masClaimStatusSqlHold(18, 1)
                            GetClaimLevelData = False
                        Else

                            CBStepDescription.Clear.Append("  Section :-  check if there is a claim status profile id")


                            CBStepDescription.Clear.Append("  Section :-  Get claim status profile information")

                            'prepare fifth transaction

                            .Init()
                            .Trans = "Select"
                            .Table = "claim_status_profile_mstr "
                            .Columns = "loop_2100B_NM1_02_code, loop_2100B_NM1_03_value, loop_2100B_NM1_04_value, loop_2100B_NM1_05_value, " & _
                                       "loop_2100B_NM1_08_code, loop_2100B_NM1_09_value, " & _
                                       "loop_2100C_NM1_02_code, loop_2100C_NM1_03_value, loop_2100C_NM1_04_value, loop_2100C_NM1_05_value, " & _
                                       "loop_2100C_NM1_08_code, loop_2100C_NM1_09_value , loop_2200d_ref1_ind, " & _
                                       "loop_2200d_ref2_ind, loop_2200d_ref3_ind, loop_2200e_ref1_ind, " & _
                                       "loop_2200e_ref2_ind, loop_2200e_ref3_ind, " & _
                                       "loop_2100C_service_prov_code, loop_2200D_amt_ind, loop_2200E_amt_ind"

                            ' The payer's profile wins; the practice preference is used only when
                            ' the payer has none.
                            If Len(masPayerOptionsSqlHold(ngClaimStatusProfile, 1)) = 0 Then
                                'Search by practice preference
                                .Where = "where claim_status_profile_lib_id = '" & SqlText(CStr(Me.mcODBC.GetPracticePref(PreferenceKeyID.ELIG_CLAIMS_STATUS_PROFILE_LIB_ID, False))) & "'"
                            Else
                                'Search by payer profile
                                .Where = "where claim_status_profile_lib_id = '" & SqlText(masPayerOptionsSqlHold(ngClaimStatusProfile, 1)) & "'"
                            End If

                            'send last claim status transaction
                            iAns = mcMisc.Process(Me.mcODBC.DBLoadArray(poTransType, masClaimStatusSqlHold, sErr, iRecs))

                            If iRecs <> 1 Then
                                msError = "Claim status profile not found"
                                GetClaimLevelData = False
                            Else

                                CBStepDescription.Clear.Append("  Section :-  check if there is a submitter profile id")
                                'they have a submitter profile id
                                'pull the sub type value
                                CBStepDescription.Clear.Append("  Section :-  Get submitter information")


                                'six
                                .Init()
                                .Trans = "Select"
                                .Table = "submitter_profile_mstr "

                                .Columns = "submitter_last_name, submitter_first_name, " &
                                  "submitter_middle_name, submitter_pri_id_nbr, " &
                                  "submtr_pri_id_etransid_ind, submitter_group_logic_ind, " &
                                   "NM109_billing_prov_id_ind, global_enable_npi_ind, person_nonperson_ind, " &
                                   "pay_to_ind, suffix_code, override_pol_nbr, claim_id_nbr_ind," &
                                   "NM109_billing_prov_id_ind, version_5010_ind "
                                .Where = "where submitter_profile_lib_id = '" & SqlText(masPayerOptionsSqlHold(ngSubmitterProfile, 1)) & "'"

                                iAns = mcMisc.Process(Me.mcODBC.DBLoadArray(poTransType, masSubmitterSqlHold, sErr, iRecs))

                                If iRecs <> 1 Then
                                    msError = "Submitter profile not found"
                                    GetClaimLevelData = False
                                Else

                                    ' Column 15 is ngSubANSI5010VersionInd; only an exact "Y" sets
                                    ' the flag.
                                    mbSettingANSIVersion5010 = masSubmitterSqlHold(15, 1) = ngYes
                                    msDefaultNPIInd = Trim(masSubmitterSqlHold(ngSubEnableNPIInd, 1))

                                    ' With 5010 set, NM103 names keep up to 60 characters and
                                    ' NM104 up to 35; otherwise 35 and 25.
                                    If mbSettingANSIVersion5010 Then
                                        miNM103Len = 60
                                        miNM104Len = 35
                                    Else
                                        miNM103Len = 35
                                        miNM104Len = 25
                                    End If

                                    CBStepDescription.Clear.Append("  Section :-  make sure there's a submitter group array")

                                    'make sure there's a submitter group array
                                    iRecs = 0
                                    If Len(Trim(masClaimSqlHold(ngSubmitterGroupId, 1))) > 0 Then

                                        'prepare seveth transaction
                                        .Init()
                                        .Trans = "SELECT"
                                        .Table = "submitter_group_mstr"
                                        .Columns = "submitter_nbr, contact_name, contact_phone, contact_extension, " &
                                           "contact_fax, contact_email"
                                        .Where = "WHERE submitter_group_lib_id = '" & SqlText(masClaimSqlHold(ngSubmitterGroupId, 1)) & "'"

                                        iAns = mcMisc.Process(Me.mcODBC.DBLoadArray(poTransType, masSubmitterGroupSqlHold, sErr, iRecs))

                                    End If

                                    ' The placeholder keeps column 1 empty, so
                                    ' UseSubmitterGroupInfo returns False.
                                    If iRecs < 1 Then
                                        ReDim masSubmitterGroupSqlHold(6, 1)
                                    End If

                                    GetClaimLevelData = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If


        End With

' An error before any result is assigned returns False, after the handler reports it with the last
' step text.
L0:
        poTransType = Nothing

        Exit Function

L1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetClaimLevelData" & CBStepDescription.ToString)
        GoTo L0

    End Function

    ' ******************************************************************************
    '   Module:CreateSubscriberOnlySegments
    '
    '   Description: Creates subscriber only demographic information
    ' ******************************************************************************
    Private Function CreateSubscriberOnlySegments(ByRef oBatchInfo As GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo) As Boolean

        Dim iIndex As Short
        Dim CBStepDescription As New StringBuilder(String.Empty)

        On Error GoTo L1

        ' The relationship is fixed at "99" for every subscriber-only request.
        oBatchInfo.Relationship = "99" 'Does Not Apply for CA Noe, so set to 99-Other
        CBStepDescription.Clear.Append("  Section :-  Demographic Information ")

        oBatchInfo.Seg2000D_DMG(1) = ngDate
        ' Birthdate and sex come from the insured columns of the claim payer row, not from the
        ' patient columns of the claim.
        oBatchInfo.Seg2000D_DMG(2) = masClaimPayersSqlHold(ngCPInsuredBirthdate, 1)

        oBatchInfo.Seg2000D_DMG(3) = masClaimPayersSqlHold(ngCPInsuredSex, 1)

        CBStepDescription.Clear.Append("  Section :-  REF1 - PAYER CLAIM IDENTIFICATION NUMBER ")
        ' REF1 is written only when the profile's 2200D REF1 indicator is "Y". Its value is the
        ' claim id number (column 3) when the submitter profile's claim id indicator is "Y" and
        ' that number is not blank; otherwise it is the patient control number (column 4).
        If masClaimStatusSqlHold(ng2200dREF1Ind, 1) = ngYes Then
            oBatchInfo.Seg2200D_REF1(1) = ngPayorClaimNumber
            If masSubmitterSqlHold(ngSubClaimIdNbrInd, 1) = ngYes Then
                If Trim(masClaimSqlHold(3, 1)) <> vbNullString Then
                    oBatchInfo.Seg2200D_REF1(2) = Trim(masClaimSqlHold(3, 1))
                Else
                    oBatchInfo.Seg2200D_REF1(2) = masClaimSqlHold(4, 1)
                End If
            Else
                oBatchInfo.Seg2200D_REF1(2) = masClaimSqlHold(4, 1)
            End If
        End If


        CBStepDescription.Clear.Append("  Section :-  REF2 - INSTITUTIONAL BILL TYPE IDENTIFICATION ")
        If masClaimStatusSqlHold(ng2200dREF2Ind, 1) = ngYes Then
            ' The BLT qualifier is paired with the claim's type_of_bill column (position 41) and
            ' is written only when that column has a value.
            If masClaimSqlHold(ngTypeOfBill, 1) <> vbNullString Then

                oBatchInfo.Seg2200D_REF3(1) = ngBillingType
                oBatchInfo.Seg2200D_REF3(2) = masClaimSqlHold(ngTypeOfBill, 1)
            End If
        End If


        CBStepDescription.Clear.Append("  Section :-  REF3 - MEDICAL RECORD IDENTIFICATION ")
        ' A dental ("ADA") claim uses the 6F qualifier with position 9 of the first detail line.
        ' Any other form uses EA only when the payer rules report version "4010"; otherwise
        ' nothing is written.
        If masClaimStatusSqlHold(ng2200dREF3Ind, 1) = ngYes Then
            If masClaimDetailSqlHold(ngChargePayerLinkID, 1) <> vbNullString Then



                If masClaimSqlHold(ngForm, 1) = ngFormDent Then
                    oBatchInfo.Seg2200D_REF3(1) = ngMedRecIDNbrDent
                    oBatchInfo.Seg2200D_REF3(2) = masClaimDetailSqlHold(ngChargePayerLinkID, 1)

                Else

                    If msVersion = ng4010 Then
                        oBatchInfo.Seg2200D_REF3(1) = ngMedRecIDNbr
                        oBatchInfo.Seg2200D_REF3(2) = masClaimDetailSqlHold(ngChargePayerLinkID, 1)
                    End If
                End If

            End If
        End If

        'append the claim total charge - equals sum of the services
        CBStepDescription.Clear.Append("  Section :-  REF3 - AMT ")
        ' The total restarts at zero for each claim and sums every detail row. For example, line
        ' charges "50" and "25.5" give 75.5, and Trim(Str(75.5)) writes "75.5" because Str adds a
        ' leading space to positive numbers. An empty or non-numeric amount fails the Double
        ' conversion and sends control to L1, which returns False.
        mdClmTotalCharge = 0

        Dim i As Integer = 1
        For iIndex = i To UBound(masClaimDetailSqlHold, 2)
            If mbUseAllowedAmtInd = True Then
                mdClmTotalCharge = mdClmTotalCharge + CType(masClaimDetailSqlHold(ngDetAllowedAmt, iIndex), Double) ' Detail Allowed Amount
            Else
                mdClmTotalCharge = mdClmTotalCharge + CType(masClaimDetailSqlHold(ngLineCharges, iIndex), Double) 'Service line Charges
            End If
        Next

        If mdClmTotalCharge > 0 Then
            If (masClaimStatusSqlHold(ng2200dAmtInd, 1) = ngYes) Then
                oBatchInfo.Seg2200D_AMT(1) = ngTotalSubmitCharges
                oBatchInfo.Seg2200D_AMT(2) = Trim(Str(mdClmTotalCharge))
            End If

            CreateSubscriberOnlySegments = True
        End If


        CBStepDescription.Clear.Append("  Section :-  DTP - CLAIM SERVICE DATE ")
        ' Uses only the first detail line: its from and to dates, joined by a hyphen, form the RD8
        ' range.
        oBatchInfo.Seg2200D_DTP(1) = ngClaimStartPeriod '232-Claim Statement Period Start
        oBatchInfo.Seg2200D_DTP(2) = ngDateRange
        oBatchInfo.Seg2200D_DTP(3) = masClaimDetailSqlHold(ngServiceFromDate, 1) & "-" & masClaimDetailSqlHold(ngServiceToDate, 1)

L0:
        mcMisc.ReRaiseError()

        Exit Function

L1:
        ' Errors return False and are reported with the last section text.
        CreateSubscriberOnlySegments = False
        'Generic error to user interface
        'Give a little more detail in case we get logs
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateSubscriberOnlySegments" & CBStepDescription.ToString)
        GoTo L0

    End Function

    ' '*******************************************************************************
    ' '   Module:CreateNM1BillingProvNonPerson
    ' '   Parameters: none
    ' '
    ' '   Description: NM1-Billing/Pay-to Provider -- NonPerson (Billing Provider)
    ' '*******************************************************************************
    Private Function CreateNM1BillingProvNonPerson(ByVal oBatchInfo As GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo) As Boolean

        Dim sClaimTaxIdOrgNpiNbr As String = String.Empty

        On Error GoTo L1
        ' Looked up before the branches; the FI branch looks it up again from oBatchInfo.ClaimID.
        sClaimTaxIdOrgNpiNbr = Me.GetGroupTaxID(msClaimID)

        If Len(masClaimStatusSqlHold(11, 1)) > 0 Then
            Select Case masClaimStatusSqlHold(11, 1)
                Case ngIDCodeQual1ServProvID
                    oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1ServProvID

                    If Not masClaimSqlHold(ngEmcPhysId, 1) = vbNullString Then
                        oBatchInfo.Seg2100C_NM1(9) = masClaimSqlHold(ngEmcPhysId, 1)
                        'Selected Service Prov ID qualifier and no value in practice dialog
                    Else
                        UpdateClaimStatus(oBatchInfo, "CreateNM1BillingProvNonPerson", "No value for profile setting in NM108 - SV")
                    End If

                Case ngIDCodeQual1PhysTaxID
                    oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1PhysTaxID
                    If masClaimSqlHold(ngLocalUse33, 1) <> vbNullString Then
                        oBatchInfo.Seg2100C_NM1(9) = Trim(masClaimSqlHold(ngLocalUse33, 1))
                        'Selected Tax ID qualifier and no value in practice dialog
                    Else
                        sClaimTaxIdOrgNpiNbr = Me.GetGroupTaxID(oBatchInfo.ClaimID)

                        If sClaimTaxIdOrgNpiNbr <> vbNullString Then
                            oBatchInfo.Seg2100C_NM1(9) = sClaimTaxIdOrgNpiNbr
                        Else
                            UpdateClaimStatus(oBatchInfo, "CreateNM1BillingProvNonPerson", "No value for profile setting in NM108 - FI")
                        End If
                    End If

                Case ngIDCodeQual1HealthCareFANPID
                    oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1HealthCareFANPID
                    If Not masClaimSqlHold(ngGroupNpiNbr, 1) = vbNullString Then
                        oBatchInfo.Seg2100C_NM1(9) = Trim(masClaimSqlHold(ngGroupNpiNbr, 1))

                    ElseIf Not masClaimSqlHold(31, 1) = vbNullString Then
                        oBatchInfo.Seg2100C_NM1(9) = Trim(masClaimSqlHold(31, 1))
                    Else
                        UpdateClaimStatus(oBatchInfo, "CreateNM1BillingProvNonPerson", "No value for profile setting in NM109 - XX")
                    End If
                ' Any other qualifier text in the profile is recorded as an invalid selection,
                ' leaving NM108 and NM109 unset.
                Case Else
                    UpdateClaimStatus(oBatchInfo, "CreateNM1BillingProvNonPerson", "Invalid qualifier selection made in Claim Status Library - " & masClaimStatusSqlHold(11, 1))
            End Select
        ElseIf mbSettingANSIVersion5010 = True Or Not (masSubmitterSqlHold(mmSubNM109RptBillingProvId, 1) = ngYes) Then
            If mbSettingANSIVersion5010 = True Or masSubmitterSqlHold(ngSubEnableNPIInd, 1) = ngYes Then
                If Trim(masClaimSqlHold(34, 1)) = vbNullString Then       ' local_use_33
                    If mbSettingANSIVersion5010 = True Then
                        If (Trim(masClaimSqlHold(31, 1)) <> vbNullString) Then       'rend_phys_npi_nbr
                            oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1HealthCareFANPID
                            oBatchInfo.Seg2100C_NM1(9) = Trim(masClaimSqlHold(31, 1))
                        End If
                    Else
                        If (Trim(masClaimSqlHold(31, 1)) <> vbNullString) Then       'rend_phys_npi_nbr
                            oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1HealthCareFANPID
                            oBatchInfo.Seg2100C_NM1(9) = Trim(masClaimSqlHold(31, 1))
                        Else
                            oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1PhysTaxID
                            oBatchInfo.Seg2100C_NM1(9) = masClaimSqlHold(16, 1)
                        End If
                    End If
                ElseIf mbSettingANSIVersion5010 = True Or Not (Trim(masClaimSqlHold(32, 1)) = vbNullString) Then      'group_npi_nbr
                    oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1HealthCareFANPID
                    oBatchInfo.Seg2100C_NM1(9) = Trim(masClaimSqlHold(32, 1))
                Else
                    oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1PhysTaxID
                    oBatchInfo.Seg2100C_NM1(9) = masClaimSqlHold(16, 1)
                End If
            Else
                ' Not 5010 and NPI disabled: the qualifier is FI with phys_tax_id (column 16).
                oBatchInfo.Seg2100C_NM1(9) = masClaimSqlHold(16, 1)    'phys_tax_id
                oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1PhysTaxID
            End If
        Else
            ' Reached when not 5010 and the submitter reports the billing provider id: FI with
            ' local_use_33 if present, otherwise emc_phys_id (column 33).
            If Trim(masClaimSqlHold(34, 1)) = vbNullString Then
                oBatchInfo.Seg2100C_NM1(9) = masClaimSqlHold(33, 1)
            Else
                oBatchInfo.Seg2100C_NM1(9) = masClaimSqlHold(34, 1)
            End If
            oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1PhysTaxID
        End If

        oBatchInfo.Seg2100C_NM1(1) = ngIDCodeQual1Provider  ' "1P"
        oBatchInfo.Seg2100C_NM1(2) = "2"
        ' NM103 is the physician organization name (column 8), cut to the current NM103 length;
        ' for UB92 claims with an override practice name, that name is used instead.
        oBatchInfo.Seg2100C_NM1(3) = Strings.Left(masClaimSqlHold(8, 1), miNM103Len)    ' Surg group ID or Prac name  (8 100, Pos 4.2)
        If Len(masClaimSqlHold(44, 1)) > 0 And masClaimSqlHold(2, 1) = ngFormInst Then
            oBatchInfo.Seg2100C_NM1(3) = Strings.Left(masClaimSqlHold(44, 1), miNM103Len)      ' NM103- FACILITY NAME - ub92_override_pract_nm
        End If

        CreateNM1BillingProvNonPerson = True

L0:
        mcMisc.ReRaiseError()
        Exit Function

L1:
        ' Errors return False, record the error text as a claim status row and show a message.
        CreateNM1BillingProvNonPerson = False
        UpdateClaimStatus(oBatchInfo, "CreateNM1BillingProvNonPerson", Err.Description)
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateNM1BillingProvNonPerson")
        GoTo L0
    End Function
    ' '*******************************************************************************
    ' '   Module:CreateNM1BillingWithRendering
    ' '   Parameters: none
    ' '
    ' '   Description:Section: NM1-Billing/Pay-to Provider (Billing Provider) (Required) -- Rendering Provider
    ' '*******************************************************************************
    Private Function CreateNM1BillingWithRendering(ByRef oBatchInfo As GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo) As Boolean

        If mbSettingANSIVersion5010 Or masSubmitterSqlHold(ngSubEnableNPIInd, 1) = ngYes And Not (Trim(masClaimSqlHold(31, 1)) = vbNullString) Then
            If mbSettingANSIVersion5010 Then
                If masClaimSqlHold(31, 1) <> vbNullString Then
                    oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1HealthCareFANPID
                    oBatchInfo.Seg2100C_NM1(9) = masClaimSqlHold(31, 1)
                End If
            Else
                oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1HealthCareFANPID
                oBatchInfo.Seg2100C_NM1(9) = masClaimSqlHold(31, 1)
            End If
        Else
            oBatchInfo.Seg2100C_NM1(9) = masClaimSqlHold(16, 1)      'phys_tax_id
            oBatchInfo.Seg2100C_NM1(8) = ngIDCodeQual1PhysTaxID
        End If

        oBatchInfo.Seg2100C_NM1(3) = Strings.Left(masClaimSqlHold(10, 1), miNM103Len)
        oBatchInfo.Seg2100C_NM1(4) = Strings.Left(masClaimSqlHold(11, 1), miNM104Len)
        oBatchInfo.Seg2100C_NM1(5) = masClaimSqlHold(12, 1)      '  12 100, Pos 5
    End Function

    ' ******************************************************************************
    ' '   Module:CreateNM1SubmitterNonPerson
    ' '   Parameters: none
    ' '
    ' '   Description: Section 1000A,B: NM1-Submitter Name (Required) - NonPerson
    ' ******************************************************************************
    Private Function CreateNM1SubmitterNonPerson(ByRef oBatchInfo As GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo) As Boolean
        Dim sNM108Code As String

        On Error GoTo L1

        oBatchInfo.Seg2100B_NM1(1) = ngSubmitter ' '41'
        oBatchInfo.Seg2100B_NM1(2) = "2"

        If masClaimStatusSqlHold(2, 1) <> vbNullString Then
            oBatchInfo.Seg2100B_NM1(3) = Strings.Left(masClaimStatusSqlHold(2, 1), miNM103Len)
        Else
            oBatchInfo.Seg2100B_NM1(3) = Strings.Left(masSubmitterSqlHold(1, 1), miNM103Len)     ' from submitter_last_name
        End If

        oBatchInfo.Seg2100B_NM1(8) = ngIDCodeQual1ETIN
        oBatchInfo.Seg2100B_NM1(9) = GetGroupTaxID(msClaimID)
        '*****************************************************************************************************************************
        'evaluates NM108 Identification Code Qualifier selected in Claim Status Library dialog screen to get the right NM109 value
        '*****************************************************************************************************************************
        sNM108Code = masClaimStatusSqlHold(5, 1)

        ' Code 46 keeps the tax id unless the profile gives a value. FI falls back to phys_tax_id.
        ' XX falls back to the rendering NPI and, if that is blank too, keeps the tax id under XX.
        ' Any other code, including an empty one, copies whatever the profile holds.
        Select Case sNM108Code
            Case ngIDCodeQual1ETIN
                If (masClaimStatusSqlHold(6, 1) <> vbNullString) Then 'retrieve value set for NM109 from Claim Status Library
                    oBatchInfo.Seg2100B_NM1(9) = masClaimStatusSqlHold(6, 1)
                End If
            Case ngIDCodeQual1PhysTaxID
                oBatchInfo.Seg2100B_NM1(8) = ngIDCodeQual1PhysTaxID
                If masClaimStatusSqlHold(6, 1) <> vbNullString Then
                    oBatchInfo.Seg2100B_NM1(9) = masClaimStatusSqlHold(6, 1)
                Else
                    oBatchInfo.Seg2100B_NM1(9) = masClaimSqlHold(ngPhysTaxId, 1)
                End If

            Case ngIDCodeQual1HealthCareFANPID
                oBatchInfo.Seg2100B_NM1(8) = ngIDCodeQual1HealthCareFANPID

                If masClaimStatusSqlHold(6, 1) <> vbNullString Then 'retrieve value set for NM109 from Claim Status Library
                    oBatchInfo.Seg2100B_NM1(9) = masClaimStatusSqlHold(6, 1)
                ElseIf masClaimSqlHold(31, 1) <> vbNullString Then 'Service Provider ID (XX)
                    oBatchInfo.Seg2100B_NM1(9) = Trim(masClaimSqlHold(31, 1))
                End If
            Case Else 'retrieve values set for NM108 and NM109 from  Claim Status Library
                If (masClaimStatusSqlHold(5, 1) <> vbNullString) Then
                    oBatchInfo.Seg2100B_NM1(8) = masClaimStatusSqlHold(5, 1)
                End If

                If (masClaimStatusSqlHold(6, 1) <> vbNullString) Then
                    oBatchInfo.Seg2100B_NM1(9) = masClaimStatusSqlHold(6, 1)
                End If
        End Select

        ' Example: profile code FI with no profile value and a blank phys_tax_id leaves NM109
        ' empty, so the error row is written.
        If Len(Trim(oBatchInfo.Seg2100B_NM1(9))) = 0 Then
            UpdateClaimStatus(oBatchInfo, "CreateNM1SubmitterNonPerson", "No value for profile setting in NM109")
        Else
            CreateNM1SubmitterNonPerson = True
        End If
L0:
        mcMisc.ReRaiseError()
        Exit Function
L1:
        ' Errors return False, record the error text as a claim status row and show a message.
        CreateNM1SubmitterNonPerson = False
        UpdateClaimStatus(oBatchInfo, "CreateNM1SubmitterNonPerson", Err.Description)
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateNM1SubmitterNonPerson")
        GoTo L0

    End Function

    ' '*******************************************************************************
    ' '   Function:GetNameCredentials
    ' '
    ' '   Description: This function parses the user last name and returns
    ' '       the user first
    ' '*******************************************************************************
    Private Function GetNameCredentials(ByRef sName As String, ByRef bName As Boolean) As String
        Dim ssuffUse() As String
        Dim sSegment As String

        Dim iIndex As Short
        Dim iRetval As Short


        Dim sSubCredentials As String
        Dim CBStepDescription As New StringBuilder(String.Empty)

        On Error GoTo L1

        sSubCredentials = masSubmitterSqlHold(ngSubSuffixCodes, 1)
        'preset the return value
        If bName = True Then
            GetNameCredentials = sName 'last name
        Else
            GetNameCredentials = Nothing 'user first name
        End If

        CBStepDescription.Clear.Append("  Section :-  Parse the name suffix ")
        sSegment = Nothing
        ' InStrRev returns 0 when there is no space, so the whole name becomes the segment.
        iRetval = CType(InStrRev(sName, " "), Short)  'find the first space from the right
        sSegment = Mid(sName, iRetval + 1) ' save everything after the first space from the right
        'this is what the user sent in
        If Len(sSegment) > 0 Then
            CBStepDescription.Clear.Append("  Section :-  Parse the submitter option parameter ")
            ssuffUse = Split(sSubCredentials, ",") 'split it up on ","
            For iIndex = 0 To UBound(ssuffUse)
                If UCase(sSegment) = UCase(ssuffUse(iIndex)) Then
                    If bName = True Then
                        GetNameCredentials = Strings.Left(sName, iRetval - 1)
                    Else
                        GetNameCredentials = Mid(sName, iRetval + 1)
                    End If
                    Exit For
                End If
            Next
        End If

L0:
        ssuffUse = Nothing
        mcMisc.ReRaiseError()
        Exit Function

L1:
        'Generic error to user interface
        'Give a little more detail in case we get logs
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetNameCredentials" & CBStepDescription.ToString)
        GoTo L0

    End Function

    ''' <summary>
    ''' True only when the submitter group logic is one of the two multi-submitter values and the
    ''' group record has a submitter number; the placeholder group array has none.
    ''' </summary>
    Private Function UseSubmitterGroupInfo() As Boolean

        On Error GoTo L1

        UseSubmitterGroupInfo = False
        ' 'Use the group info if it is available and if the option is set
        If meSubmitterGroupLogic = SubmitterGroupLogic.ngSubmitterGroupMultiGS Or meSubmitterGroupLogic = SubmitterGroupLogic.ngSubmitterGroupMultiSubSameGS Then
            If masSubmitterGroupSqlHold(1, 1) <> vbNullString Then
                UseSubmitterGroupInfo = True

            End If
        End If

L0:
        mcMisc.ReRaiseError()
        Exit Function

L1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UseSubmitterGroupInfo")
        GoTo L0
    End Function
    ''' <summary>
    ''' Finds the claim's EI-qualified billing id by testing prov_bill_qual_1 to prov_bill_qual_8 in
    ''' claim_payers, one query per slot. The first slot with exactly one matching row returns its
    ''' prov_bill_data value: for example, a match in slot 3 returns prov_bill_data_3 after three
    ''' queries. With no match the result is vbNullString.
    ''' </summary>
    Private Function GetGroupTaxID(ByRef sClaimID As String) As String

        Dim sErr As Short
        Dim aryResults(,) As String
        Dim oEstRec As Epm.Components.Odbc.MITAREXTransType

        Dim iIndex As Integer
        Dim iAns As Short
        Dim iRecs As Integer


        On Error GoTo L1

        GetGroupTaxID = vbNullString
        oEstRec = New Epm.Components.Odbc.MITAREXTransType

        For iIndex = 1 To 8

            ' Cleared before each query so a previous slot's results are not read.
            aryResults = Nothing

            With oEstRec
                .Init()
                .Trans = "select"
                .Table = "claim_payers "
                .Columns = "prov_bill_data_" & iIndex
                .Where = "where claim_id = '" & SqlText(sClaimID) & "' and prov_bill_qual_" & iIndex & " = 'EI'"
            End With

            iAns = mcMisc.Process(Me.mcODBC.DBLoadArray(oEstRec, aryResults, sErr, iRecs))

            If iRecs = 1 Then
                GetGroupTaxID = aryResults(1, 1)
                Exit For
            End If
        Next

L0:
        oEstRec = Nothing
        aryResults = Nothing
        Exit Function

L1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetGroupTaxID")
        GoTo L0
    End Function

    ''' <summary>
    ''' Records a processing error for the current claim. It inserts a claim_status header built
    ''' from the batch info's payer, requester and provider NM1 values, then a claim_status_claim
    ''' row carrying the message. It then updates the newest claim request with the category, code
    ''' and a 277 status of "R", inserts a claim_status_claim_data row naming the source, and may
    ''' add a patient note. Each row gets its own key from CreateGUID, and one transaction object is
    ''' reused, with Init run before each statement.
    ''' </summary>
    Private Sub UpdateClaimStatus(ByRef oBatchInfo As GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo,
                      ByRef sSource As String, ByRef sDescription As String,
                      Optional ByRef sCatCode As String = Nothing,
                      Optional ByRef sCode As String = Nothing,
                      Optional ByRef sLoc As String = Nothing)
        Dim pa() As Object
        Dim CSkey As String
        Dim CSCKey As String
        Dim CSCDKey As String
        Dim iAns As Integer
        Dim poTransType As New Epm.Components.Odbc.MITAREXTransType

        Dim CBStepDescription As New StringBuilder(String.Empty)
        poTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        On Error GoTo L1

        CBStepDescription.Clear.Append("  Section :-  insert claim_status ")

        CSkey = mcODBC.CreateGUID

        Erase pa

        With poTransType
            .Init()
            .Trans = "insert"
            .Table = "claim_status"
            .VarColumns = "cs_id, transaction_id, payer, payer_qualifier, payer_definition, payer_value, " & _
                "requester, requester_qualifier, requester_definition, requester_value, " & _
                "provider, provider_qualifier, provider_definition, provider_value, claim_version, " & _
                "patient_account_nbr, subscriber, social_security_nbr, patient, enc_nbr, batch_id, member_id_nbr, practice_id "
            .Vars(1) = CSkey 'cs_id
            .Vars(2) = "N/A" 'transaction_id
            .Vars(3) = oBatchInfo.Seg2100A_NM1(3) 'payer name
            .Vars(4) = oBatchInfo.Seg2100A_NM1(8) 'payer qual
            ' Qualifier descriptions are looked up in the ct_elig_ref_id_code_qual code table.
            .Vars(5) = mcODBC.DBGetCodeFileDesc("ct_elig_ref_id_code_qual", oBatchInfo.Seg2100A_NM1(8), 0, Nothing) 'payer def
            .Vars(6) = masClaimPayersSqlHold(ngCPPayerIdNbr, 1) 'payer value
            .Vars(7) = oBatchInfo.Seg2100B_NM1(3)  'requester name
            .Vars(8) = oBatchInfo.Seg2100B_NM1(8) 'requester qual
            .Vars(9) = mcODBC.DBGetCodeFileDesc("ct_elig_ref_id_code_qual", oBatchInfo.Seg2100B_NM1(8), 0, Nothing) 'requester def
            .Vars(10) = oBatchInfo.Seg2100B_NM1(9) 'requester value
            .Vars(11) = oBatchInfo.Seg2100C_NM1(3) 'provider name
            .Vars(12) = oBatchInfo.Seg2100C_NM1(8) 'provider qual
            .Vars(13) = mcODBC.DBGetCodeFileDesc("ct_elig_ref_id_code_qual", oBatchInfo.Seg2100C_NM1(8), 0, Nothing) 'prov def
            .Vars(14) = oBatchInfo.Seg2100C_NM1(9) 'prov value
            .Vars(15) = vbNullString 'claim version
            .Vars(16) = masClaimSqlHold(ngPatientControlNbr, 1) 'patient account nbr
            .Vars(17) = oBatchInfo.Seg2100D_NM1(3) 'subscriber
            .Vars(18) = masClaimSqlHold(ngSSN, 1)                       'ssn
            ' The patient name and member id use the dependent (2100E) values when set, otherwise
            ' the subscriber (2100D) ones.
            .Vars(19) = IIf(Len(Trim(oBatchInfo.Seg2100E_NM1(3))) > 0, oBatchInfo.Seg2100E_NM1(3), oBatchInfo.Seg2100D_NM1(3)) 'patient name
            .Vars(20) = masClaimSqlHold(ngEncounterNbr, 1) 'encounter number
            ' Ties the row to the current batch, which SubmitClaimRequestBatch sets before any
            ' claim.
            .Vars(21) = msBatchID 'batch id
            .Vars(22) = IIf(Len(Trim(oBatchInfo.Seg2100E_NM1(9))) > 0, oBatchInfo.Seg2100E_NM1(9), oBatchInfo.Seg2100D_NM1(9)) 'member id
            .Vars(23) = mcMisc.PracticeID
            .Signature = SignatureFormat.ngNone
        End With

        iAns = mcMisc.Process(Me.mcODBC.DBTransSingle(pa, poTransType))

        'setup audit id so notes insert auths id per claim id
        CSCKey = mcODBC.CreateGUID

        CBStepDescription.Clear.Append("  Section :-  insert claim_status_CLAIM ")
        Erase pa

        With poTransType
            .Init()
            .Trans = "insert"
            .Table = "claim_status_claim"
            .VarColumns = "csc_id, transaction_id,ref_trans_trace_nbr,practice_name,enc_id,payers_claim_nbr," & _
                "claim_statement_per_start,status_info_effective_date,total_claim_charge_amt,claim_payment_amt," & _
                "payment_date,payment_method,check_issue_date,check_nbr, " & _
                "billing_type, med_rec_id_nbr, claim_id, text_message, cs_id"
            .Vars(1) = CSkey
            .VarFormat(1) = TransTypeFormat.ngRaw
            .Vars(2) = "N/A"
            .VarFormat(2) = TransTypeFormat.ngRaw
            .Vars(3) = "N/A"
            .Vars(4) = GetPractice(mcMisc.PracticeID) 'practice_name
            .Vars(5) = masClaimSqlHold(ngEncounterID, 1) 'enc_id
            .VarFormat(5) = TransTypeFormat.ngRaw
            .Vars(6) = oBatchInfo.Seg2100D_REF1(2)         'payers_claim_nbr
            .Vars(7) = vbNullString 'claim_statement_per_start
            .Vars(8) = vbNullString 'status_info_effective_date
            .Vars(9) = vbNullString 'total_claim_charge_amt
            .Vars(10) = vbNullString 'claim_payment_amt
            .Vars(11) = vbNullString 'payment_date
            .VarFormat(11) = TransTypeFormat.ngRaw
            .Vars(12) = vbNullString
            .Vars(13) = vbNullString
            .VarFormat(13) = TransTypeFormat.ngRaw
            .Vars(14) = vbNullString
            .Vars(15) = vbNullString
            .Vars(16) = IIf(Len(Trim(oBatchInfo.Seg2100E_NM1(9))) > 0, oBatchInfo.Seg2100E_NM1(9), oBatchInfo.Seg2100D_NM1(9)) 'med_rec_id_nbr
            .Vars(17) = msClaimID                                                                  'claim_id
            .VarFormat(17) = TransTypeFormat.ngRaw
            ' A non-blank message gets an "Error: " prefix, so "No value for profile setting in
            ' NM109" is stored as "Error: No value for profile setting in NM109"; a blank one is
            ' stored empty.
            .Vars(18) = IIf(Len(Trim(sDescription)) > 0, "Error: " & sDescription, vbNullString)  '         "text_message")
            .Vars(19) = CSCKey                                                                     'cs_id
            .VarFormat(19) = TransTypeFormat.ngRaw
            .Signature = SignatureFormat.ngNone
        End With

        iAns = mcMisc.Process(Me.mcODBC.DBTransSingle(pa, poTransType))

        CBStepDescription.Clear.Append("  Section :-  UpdateClaimRequest ")
        ' Always marks the newest request for this claim with 277 status "R"; the category and
        ' code are Nothing when the caller leaves them out.
        UpdateClaimRequest(msClaimID, sCatCode, sCode, "R")

        'setup audit id so notes insert auths id per claim id
        CSCDKey = mcODBC.CreateGUID

        CBStepDescription.Clear.Append("  Section :-  Insert claim_status_claim_data ")

        Erase pa

        With poTransType
            .Init()
            .Trans = "insert"
            .Table = "claim_status_claim_data"
            .VarColumns = "cscd_id, transaction_id, ref_trans_trace_nbr, category_code, code, " & _
                    "category_def, location, value, task_id_1, task_id_2, task_id_3, payers_claim_nbr"
            .Vars(1) = CSkey
            .VarFormat(1) = TransTypeFormat.ngRaw
            .Vars(2) = "N/A"
            .VarFormat(2) = TransTypeFormat.ngRaw
            .Vars(3) = "N/A"
            .Vars(4) = sCatCode
            .Vars(5) = sCode
            .Vars(6) = vbNullString
            ' The source method name is stored as "Processing error in: " plus that name, for
            ' example "Processing error in: CreateNM1SubmitterNonPerson".
            .Vars(7) = IIf(Len(Trim(sSource)) > 0, "Processing error in: " + sSource, vbNullString)
            .Vars(8) = sLoc
            .Vars(9) = vbNullString
            .VarFormat(9) = TransTypeFormat.ngRaw
            .Vars(10) = vbNullString
            .VarFormat(10) = TransTypeFormat.ngRaw
            .Vars(11) = vbNullString
            .VarFormat(11) = TransTypeFormat.ngRaw
            .Vars(12) = oBatchInfo.Seg2100D_REF1(2) 'payers_claim_nbr
            .Signature = SignatureFormat.ngNone
        End With

        iAns = mcMisc.Process(Me.mcODBC.DBTransSingle(pa, poTransType))

        CBStepDescription.Clear.Append("  Section :-  Insert notes ")

        If (Len(masClaimSqlHold(ngEncounterID, 1)) And Len(masClaimSqlHold(ngPersonId, 1))) Then

            With poTransType
                .Init()
                .Trans = "insert"
                .Table = "notes"
                .VarColumns = "practice_id, person_id, note_id, folder_id, encounter_id, description, " & _
                    "share_ind, lockout_ind, delete_ind, textdata"
                .Vars(1) = mcMisc.PracticeID 'org_id
                .Vars(2) = masClaimSqlHold(ngPersonId, 1) 'person_id
                .VarFormat(2) = TransTypeFormat.ngRaw
                .Vars(3) = CSCDKey 'note_id
                .VarFormat(3) = TransTypeFormat.ngRaw
                .Vars(4) = "NOTES" 'folder_id
                .Vars(5) = masClaimSqlHold(ngEncounterID, 1) 'encounter_id
                .VarFormat(5) = TransTypeFormat.ngRaw
                .Vars(6) = "RTS-Claim Status" 'description
                .Vars(7) = "N" 'share_ind
                .Vars(8) = "N" 'lockout_ind
                .Vars(9) = "N" 'delete_ind
                .Vars(10) = "Patient Name: " & oBatchInfo.Seg2100C_NM1(3) & vbNewLine & _
                    "Encounter Number: " & masClaimSqlHold(ngEncounterNbr, 1) & vbNewLine & _
                      "Claim Number: " & masClaimSqlHold(3, 1) 'textdata
                .Signature = SignatureFormat.ngNone
            End With

            iAns = mcMisc.Process(Me.mcODBC.DBTransSingle(pa, poTransType))
        End If

L0:
        pa = Nothing
        poTransType = Nothing

        mcMisc.ReRaiseError()

        Exit Sub

L1:
        ' Errors are logged and shown under the name InsertClaimStatusData; Resume L0 clears the
        ' error so that cleanup runs.
        mcRTError.Log(CType(Err.Number, String) + ": " + Err.Description, TypeName(Me), "InsertClaimStatusData")

        mcMisc.MMErrorMsg(Err, TypeName(Me), "InsertClaimStatusData" & CBStepDescription.ToString)

        Resume L0
    End Sub

    ''' <summary>
    ''' Writes the status category, code and 277 status onto only the most recent claim_requests row
    ''' for the claim, by create_timestamp. PostgreSQL uses rank() over a descending timestamp and
    ''' keeps rank 1, so all requests that share the newest timestamp are updated; other databases
    ''' use TOP 1, which picks one.
    ''' </summary>
    Private Sub UpdateClaimRequest(ByRef sClaimID As String, ByRef sCategoryID As String, ByRef sCode As String, ByRef sST03 As String)

        Dim poTransType As New Epm.Components.Odbc.MITAREXTransType
        Dim iAns As Integer
        Dim pa() As Object
        Dim CBStepDescription As New StringBuilder(String.Empty)
        On Error GoTo L1
        Erase pa

        CBStepDescription.Clear.Append("  Section :-  update claim_requests ")

        With poTransType
            .Init()
            .Trans = "UPDATE"
            .Table = "claim_requests"
            .VarColumns = "status_cat_code, status_code, claim_277_status"

            If mcODBC.DBMS = DBMSList.POSTGRES Then

                .Where = "WHERE claim_request_id in " &
                        "(SELECT claim_request_id from " &
                        "(select claim_request_id, rank() over(ORDER BY create_timestamp DESC) rk from claim_requests where claim_id = '" & SqlText(sClaimID) & "') " &
                        "Where rk <= 1)"

            Else

                .Where = "WHERE claim_request_id in " &
                      "(select top 1 claim_request_id from claim_requests where claim_id = '" & SqlText(sClaimID) & "' order by create_timestamp desc)"
            End If

            .Vars(1) = sCategoryID
            .Vars(2) = sCode
            .Vars(3) = sST03

            CBStepDescription.Clear.Append("  Section :- Processing update claim_requests ")
            iAns = mcMisc.Process(mcODBC.DBTransSingle(pa, poTransType))
        End With

L0:
        pa = Nothing
        poTransType = Nothing

        Exit Sub

L1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateClaimRequest" & CBStepDescription.ToString)
        GoTo L0
    End Sub

    ''' <summary>
    ''' Returns the practice name, or an empty string for a blank id or when no row is found. There
    ''' is no error handler here, so a failure goes to the caller's handler.
    ''' </summary>
    Private Function GetPractice(ByRef sPracticeID As String) As String

        Dim sErr As Short
        Dim sDBAnswer As String
        Dim oEstRec As New Epm.Components.Odbc.MITAREXTransType
        Dim pa(,) As String
        Dim iAns As Short
        Dim iRecs As Integer
        Dim CBStepDescription As New StringBuilder(String.Empty)
        pa = Nothing

        CBStepDescription.Clear.Append("  Section :- Preparing select practice transaction ")

        If sPracticeID = vbNullString Then
            sDBAnswer = String.Empty
        Else

            With oEstRec
                .Init()
                .Trans = "SELECT"
                .Table = "practice"
                .Columns = "practice_name"
                .Where = "WHERE practice_id = '" & SqlText(sPracticeID) & "'"
            End With

            CBStepDescription.Clear.Append("  Section :- Processing select practice transaction ")
            iAns = mcMisc.Process(Me.mcODBC.DBLoadArray(oEstRec, pa, sErr, iRecs))

            If iRecs > 0 Then
                sDBAnswer = pa(1, 1)
            Else
                sDBAnswer = String.Empty
            End If

        End If

        oEstRec = Nothing
        pa = Nothing

        mcMisc.ReRaiseError()

        Return sDBAnswer

    End Function
    ''' <summary>
    ''' Returns enc_nbr for an encounter id, or an empty string for a blank id or when no row is
    ''' found; errors are logged through mcRTError and reported.
    ''' </summary>
    Private Function GetEncounterNbr(ByRef sEncID As String) As String

        Dim sErr As Short
        Dim oEstRec As New Epm.Components.Odbc.MITAREXTransType
        Dim pa(,) As String
        Dim iAns As Short
        Dim iRecs As Integer
        Dim CBStepDescription As New StringBuilder(String.Empty)
        pa = Nothing

        On Error GoTo L1

        If sEncID = vbNullString Then
            GetEncounterNbr = String.Empty
        Else

            CBStepDescription.Clear.Append("  Section :- Preparing select encounter transaction ")

            With oEstRec
                .Init()
                .Trans = "SELECT"
                .Table = "encounter"
                .Columns = "enc_nbr"
                .Where = "WHERE enc_id = '" & SqlText(sEncID) & "'"
            End With

            CBStepDescription.Clear.Append("  Section :- Processing select encounter transaction ")
            iAns = mcMisc.Process(Me.mcODBC.DBLoadArray(oEstRec, pa, sErr, iRecs))

            If iRecs > 0 Then
                GetEncounterNbr = pa(1, 1)
            Else
                GetEncounterNbr = String.Empty
            End If
        End If

L0:
        oEstRec = Nothing
        pa = Nothing
        mcMisc.ReRaiseError()

        Exit Function

L1:
        mcRTError.Log(CType(Err.Number, String) + ": " + Err.Description, TypeName(Me), "GetEncounterNbr")
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetEncounterNbr" & CBStepDescription.ToString)
        GoTo L0
    End Function

    ''' <summary>
    ''' Builds the claims select list. Its 44 columns, in order, are what the claims constants and
    ''' ReDim masClaimSqlHold(44, 1) rely on. In the joins from GetClaimLevelData, p1 is the
    ''' patient, p2 the insured, pe the encounter and ub the UB92 row.
    ''' </summary>
    Private Function GetClaimColumns() As String
        Dim sColumns As String

        'Columns For Claim
        sColumns = "c.submitter_group_id, "

        sColumns = sColumns & "c.form, "
        sColumns = sColumns & "c.claim_id_nbr, "
        sColumns = sColumns & "c.patient_control_nbr, "
        sColumns = sColumns & "c.person_id, "
        sColumns = sColumns & "c.payer_id,"
        sColumns = sColumns & "c.claim_payer_name, "
        sColumns = sColumns & "c.phys_org_name, "
        sColumns = sColumns & "c.claim_payer_elec_trans_id, "
        sColumns = sColumns & "c.phys_last_name, "
        sColumns = sColumns & "c.phys_first_name,"
        sColumns = sColumns & "c.phys_mi, "
        sColumns = sColumns & "c.phys_phone, "
        sColumns = sColumns & "c.provider_site_id, "
        sColumns = sColumns & "c.provider_nbr, "
        sColumns = sColumns & "c.phys_tax_id, "
        sColumns = sColumns & "c.phys_tax_id_type, "
        sColumns = sColumns & "c.insured_person_id, "
        sColumns = sColumns & "c.resp_party_id, "
        sColumns = sColumns & "c.resp_party_entity_type, "
        sColumns = sColumns & "c.resp_party_org_name, "
        sColumns = sColumns & "c.resp_party_last_name, "
        sColumns = sColumns & "c.resp_party_first_name, "
        sColumns = sColumns & "c.resp_party_mi, "
        sColumns = sColumns & "c.patient_last_name, "
        sColumns = sColumns & "c.patient_first_name, "
        sColumns = sColumns & "c.patient_mi, "
        sColumns = sColumns & "c.patient_birthdate, "
        sColumns = sColumns & "c.patient_sex, "

        sColumns = sColumns & "c.patient_phone, "

        sColumns = sColumns & "c.rend_phys_npi_nbr, "
        sColumns = sColumns & "c.group_npi_nbr, "
        sColumns = sColumns & "c.emc_phys_id, "
        sColumns = sColumns & "c.local_use_33, "
        sColumns = sColumns & "c.person_payer_id, "
        sColumns = sColumns & "p1.person_nbr patient_nbr, "
        sColumns = sColumns & "p2.person_nbr insured_nbr, "
        sColumns = sColumns & "p1.ssn, "
        sColumns = sColumns & "pe.enc_nbr, "
        sColumns = sColumns & "pe.enc_id, "

        sColumns = sColumns & "c.type_of_bill, "

        sColumns = sColumns & "c.nonperson_ind, "
        sColumns = sColumns & "c.suppress_rendering_ind, "
        sColumns = sColumns & "ub.ub92_override_prac_nm "
        GetClaimColumns = sColumns
    End Function

    ''' <summary>
    ''' Reads PAYER_RULES/PAYER/X12_VERSION. If the node is missing, reading InnerText raises an
    ''' error; the handler reports it and Nothing is returned, which matches no version test.
    ''' </summary>
    Private Function GetVersion(ByRef oXMLDoc As System.Xml.XmlDocument) As String
        On Error GoTo L1
        Dim oXmlNode As System.Xml.XmlNode
        oXmlNode = oXMLDoc.SelectSingleNode("PAYER_RULES/PAYER/X12_VERSION")

        GetVersion = oXmlNode.InnerText
L0:
        oXmlNode = Nothing
        mcMisc.ReRaiseError()
        Exit Function

L1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetVersion")
        GoTo L0
    End Function

    ''' <summary>
    ''' Doubles each single quote so values can be embedded in quoted SQL literals; for example,
    ''' "a'b" becomes "a''b".
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Handed to the server object as its DatabaseID for each claim.
    ''' </summary>
    Public Property DatabaseID() As String
        Get
            DatabaseID = msDatabaseID
        End Get
        Set(ByVal Value As String)
            msDatabaseID = Value
        End Set
    End Property

    ' *****************************************************************************
    '   Module:BatchMode
    '
    '   Description:This property holds whether the process is being done in
    '               batch mdoe or not
    ' *****************************************************************************
    Public Property BatchMode() As Boolean
        Get
            BatchMode = mbBatchMode
        End Get
        Set(value As Boolean)
            mbBatchMode = value
        End Set
    End Property

    ' *****************************************************************************
    '   Module:LocalDirectory
    '
    '   Description:This property holds the physical directory to run the 270
    '       utility from
    ' *****************************************************************************
    Public Property LocalDirectory() As String
        Get
            LocalDirectory = msLocalDirectory
        End Get
        Set(ByVal Value As String)
            msLocalDirectory = Value
        End Set
    End Property


    ' *****************************************************************************
    '   Module:PassedValues
    '
    '   Description:This holds the values passed to the utility
    ' *****************************************************************************
    Public Property PassedValues() As String
        Get
            PassedValues = msPassedValues
        End Get
        Set(ByVal Value As String)
            msPassedValues = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, each claim's payload is replaced by CreateClaimDemoRecord, and no rules lookup or
    ''' request is made.
    ''' </summary>
    Public Property DemoMode() As Boolean
        Get
            DemoMode = mbDemoMode
        End Get
        Set(ByVal value As Boolean)
            mbDemoMode = value
        End Set
    End Property

    ''' <summary>
    ''' Disabling OK blocks a second run, and DoEvents repaints before the long loop; the form
    ''' closes when the run ends, cancelled or not.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        cmdOK.Enabled = False
        System.Windows.Forms.Application.DoEvents()

        SubmitClaimRequestBatch()
        Me.Close()

    End Sub

    Private Sub pnlInfo_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Puts the help control in edit mode when it loads.
    ''' </summary>
    Private Sub ctrlHelpText_Load(sender As Object, e As EventArgs) Handles ctrlHelpText.Load

        ctrlHelpText.Mode = UI.TALBETRAHelp.eMode.eEdit
        ctrlHelpText.Go()

    End Sub
End Class
