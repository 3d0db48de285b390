Option Strict Off
Option Explicit On

Imports System.Xml
Imports GalraNo.Epm.Base.My.Resources
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmBatchEligibility
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
#Region "Full XML image test"

    ''' <summary>
    ''' The only values taken from oBatchInfo are 2100A NM1 element 3, 2100B NM1 elements 3 and 9,
    ''' 2100C NM1 elements 3, 4, 5 and 9, TRN element 2 and REF1 element 2; every other element text
    ''' is a literal, so two calls with the same batch info give the same image apart from
    ''' TRANSACTION_DATE. There is no error handler, so an exception while building propagates to
    ''' the caller and leaves sImageText unchanged.
    ''' </summary>
    Private Sub CreateDemoRecord(ByRef oBatchInfo As Rts.MITAREXBatchInfo, ByRef sImageText As String)
        ' INFO_HEADING and ADDITIONAL_INFO_HEADING are opened with their heading text, left open
        ' across the INFO_LOOP appends that follow, and closed only when the next heading starts,
        ' so each heading element holds text followed by its loops.
        Dim sImage As String

        ' The image is built as one string, so every element opened below must be closed in this
        ' same order before RESPONSES is closed at the end. The values taken from oBatchInfo are
        ' escaped for XML as they are inserted.
        sImage = "<RESPONSES>" 'WIN0000002959

        '<TRANSACTION_INFORMATION>
        sImage = sImage & "<TRANSACTION_INFORMATION>" & _
            "<TRANSACTION_DATE>" & VB6.Format(Today, "YYYYMMDD") & "</TRANSACTION_DATE>" & _
            "<TRANSACTION_TIME>" & "1551" & "</TRANSACTION_TIME>" & _
            "<TRANSACTION_SENDER>" & "WEBMD" & "</TRANSACTION_SENDER>" & _
            "<TERMINAL_NUMBER>" & "13612346" & "</TERMINAL_NUMBER>" & _
            "</TRANSACTION_INFORMATION>"

        '<PAYER_INFORMATION>
        sImage = sImage & "<PAYER_INFORMATION>" & _
            "<PAYER_NAME>" & XmlText(oBatchInfo.Seg2100A_NM1(3)) & "</PAYER_NAME>" & _
            "<PAYER_IDENTIFICATION_QUALIFIER>" & "PI" & "</PAYER_IDENTIFICATION_QUALIFIER>" & _
            "<PAYER_IDENTIFICATION_DEFINITION>" & "Payor Identification" & "</PAYER_IDENTIFICATION_DEFINITION>" & _
            "<PAYER_IDENTIFICATION_VALUE>" & "00002" & "</PAYER_IDENTIFICATION_VALUE>" & _
            "</PAYER_INFORMATION>"

        '<REQUESTER_INFORMATION>
        sImage = sImage & "<REQUESTER_INFORMATION>" & _
            "<REQUESTER_NAME>" & XmlText(oBatchInfo.Seg2100B_NM1(3)) & "</REQUESTER_NAME>" & _
            "<REQUESTER_IDENTIFICATION_QUALIFIER>" & "FI" & "</REQUESTER_IDENTIFICATION_QUALIFIER>" & _
            "<REQUESTER_IDENTIFICATION_DEFINITION>" & "Federal Taxpayers Identification Number" & "</REQUESTER_IDENTIFICATION_DEFINITION>" & _
            "<REQUESTER_IDENTIFICATION_VALUE>" & XmlText(oBatchInfo.Seg2100B_NM1(9)) & "</REQUESTER_IDENTIFICATION_VALUE>" & _
            "</REQUESTER_INFORMATION>"

        '2100C
        '<SUBSCRIBER_INFORMATION>
        sImage = sImage & "<SUBSCRIBER_INFORMATION>" & _
            "<SUBSCRIBER_NAME>" & XmlText(oBatchInfo.Seg2100C_NM1(3)) & " " & XmlText(oBatchInfo.Seg2100C_NM1(4)) & "</SUBSCRIBER_NAME>" & _
            "<SUBSCRIBER_LAST_NAME>" & XmlText(oBatchInfo.Seg2100C_NM1(3)) & "</SUBSCRIBER_LAST_NAME>" & _
            "<SUBSCRIBER_FIRST_NAME>" & XmlText(oBatchInfo.Seg2100C_NM1(4)) & "</SUBSCRIBER_FIRST_NAME>" & _
            "<SUBSCRIBER_MIDDLE_NAME>" & XmlText(oBatchInfo.Seg2100C_NM1(5)) & "</SUBSCRIBER_MIDDLE_NAME>" & _
            "<SUBSCRIBER_TRACE_NUMBER>" & XmlText(oBatchInfo.Seg2100C_TRN(2)) & "</SUBSCRIBER_TRACE_NUMBER>" & _
            "<SUBSCRIBER_ID_QUALIFIER>" & "MI" & "</SUBSCRIBER_ID_QUALIFIER>" & _
            "<SUBSCRIBER_ID_DEFINITION>" & "Member Identification Number" & "</SUBSCRIBER_ID_DEFINITION>" & _
            "<SUBSCRIBER_ID_CODE>" & XmlText(oBatchInfo.Seg2100C_NM1(9)) & "</SUBSCRIBER_ID_CODE>"

        '<SUBSCRIBER_ADDITIONAL_IDENTIFICATION>
        sImage = sImage & "<SUBSCRIBER_ADDITIONAL_IDENTIFICATION>" & _
            "<ADDITIONAL_IDENTIFICATION>" & _
            "<QUALIFIER>" & "Group Number" & "</QUALIFIER>" & _
            "<IDENTIFICATION>" & "BI00AA000010" & "</IDENTIFICATION>" & _
            "<DESCRIPTION>" & "PEBTF-HMO" & "</DESCRIPTION>" & _
            "</ADDITIONAL_IDENTIFICATION>" & _
            "<ADDITIONAL_IDENTIFICATION>" & _
            "<QUALIFIER>" & "Social Security Number" & "</QUALIFIER>" & _
            "<IDENTIFICATION>" & XmlText(oBatchInfo.Seg2100C_REF1(2)) & "</IDENTIFICATION>" & _
            "</ADDITIONAL_IDENTIFICATION>" & _
            "</SUBSCRIBER_ADDITIONAL_IDENTIFICATION>"

        '</SUBSCRIBER_INFORMATION>
        sImage = sImage & "</SUBSCRIBER_INFORMATION>"

        '<ADDITIONAL_BENEFIT_ENTITY_INFORMATION>
        sImage = sImage & "<ADDITIONAL_BENEFIT_ENTITY_INFORMATION>" & _
            "<BENEFIT_ENTITY>" & _
            "<CONTACT_QUALIFIER1>" & "Telephone" & "</CONTACT_QUALIFIER1>" & _
            "<CONTACT_QUALIFIER1_VALUE>" & "Telephone" & "</CONTACT_QUALIFIER1_VALUE>" & _
            "<CONTACT_NUMBER1>" & "5555550100" & "</CONTACT_NUMBER1>" & _
            "</BENEFIT_ENTITY>" & _
            "</ADDITIONAL_BENEFIT_ENTITY_INFORMATION>"

        '<BENEFIT_INFORMATION>
        sImage = sImage & "<BENEFIT_INFORMATION>" & _
            "<INFO_HEADING>" & "Active Coverage-Family"

        '<INFO_LOOP>
        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Active Coverage-Family" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "1" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Active Coverage" & "</INFORMATION_TYPE_VALUE>" & _
            "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "30" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Health Benefit Plan Coverage" & "</SERVICE_TYPE_VALUE>" & _
            "<INSURANCE_TYPE>" & "HM" & "</INSURANCE_TYPE>" & _
            "<INSURANCE_TYPE_VALUE>" & "Health Maintenance Organization" & "</INSURANCE_TYPE_VALUE>" & _
            "<MESSAGE>" & "NO NON-EMERGENCY COVG OON" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        ' This and the next four appends add more loops under the still-open Active
        ' Coverage-Family heading; each keeps the first loop's heading, type, coverage level and
        ' message, changes only SERVICE_TYPE and its description, and has no INSURANCE_TYPE pair.
        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Active Coverage-Family" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "1" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Active Coverage" & "</INFORMATION_TYPE_VALUE>" & _
                          "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "33" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Chiropractic" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "NO NON-EMERGENCY COVG OON" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Active Coverage-Family" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "1" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Active Coverage" & "</INFORMATION_TYPE_VALUE>" & _
                          "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "48" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Hospital - Inpatient" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "NO NON-EMERGENCY COVG OON" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Active Coverage-Family" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "1" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Active Coverage" & "</INFORMATION_TYPE_VALUE>" & _
                          "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "50" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Hospital - Outpatient" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "NO NON-EMERGENCY COVG OON" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Active Coverage-Family" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "1" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Active Coverage" & "</INFORMATION_TYPE_VALUE>" & _
                          "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "86" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Emergency Services" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "NO NON-EMERGENCY COVG OON" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        ' Last loop of this heading; a new loop for it must be appended before the closing
        ' INFO_HEADING that follows, or it would land under the Primary Care Provider heading.
        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Active Coverage-Family" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "1" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Active Coverage" & "</INFORMATION_TYPE_VALUE>" & _
                          "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "98" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Professional(Physician) Encounter - Office" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "NO NON-EMERGENCY COVG OON" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        '</INFO_HEADING>
        '<INFO_HEADING>
        sImage = sImage & "</INFO_HEADING>" & _
            "<INFO_HEADING>" & "Primary Care Provider-Family"

        ' Only loop under the Primary Care Provider-Family heading; the next append closes
        ' INFO_HEADING before BENEFIT_INFORMATION, and swapping those two closing tags would break
        ' the nesting.
        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Primary Care Provider-Family" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "L" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Primary Care Provider" & "</INFORMATION_TYPE_VALUE>" & _
            "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "30" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Health Benefit Plan Coverage" & "</SERVICE_TYPE_VALUE>" & _
            "<INSURANCE_TYPE>" & "HM" & "</INSURANCE_TYPE>" & _
            "<INSURANCE_TYPE_VALUE>" & "Health Maintenance Organization" & "</INSURANCE_TYPE_VALUE>" & _
            "<MESSAGE>" & "NO NON-EMERGENCY COVG OON" & "</MESSAGE>" & _
            "</INFO_LOOP>"


        '</BENEFIT_INFORMATION>
        sImage = sImage & "</INFO_HEADING>" & "</BENEFIT_INFORMATION>"

        '<ADDITIONAL_BENEFIT_INFORMATION>
        sImage = sImage & "<ADDITIONAL_BENEFIT_INFORMATION>" & _
            "<ADDITIONAL_INFO_HEADING>" & "1 COINS/SVC based on PROV type"

        ' The COINS heading holds this single loop; ADDITIONAL_BENEFIT_INFORMATION then carries
        ' four more headings, each closed when the next one opens.
        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "1 COINS/SVC based on PROV type" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "F" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Limitations" & "</INFORMATION_TYPE_VALUE>" & _
            "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "98" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Professional(Physician) Encounter - Office" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "1 COINS/SVC based on PROV type" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        '</ADDITIONAL_INFO_HEADING>
        '<ADDITIONAL_INFO_HEADING>
        sImage = sImage & "</ADDITIONAL_INFO_HEADING>" & _
            "<ADDITIONAL_INFO_HEADING>" & "1 COPAY/SVC based on PROV type"

        ' Three loops follow under the COPAY heading, differing only in SERVICE_TYPE (98, 48, 86)
        ' and its paired description.
        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "1 COPAY/SVC based on PROV type" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "F" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Limitations" & "</INFORMATION_TYPE_VALUE>" & _
            "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "98" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Professional(Physician) Encounter - Office" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "1 COPAY/SVC based on PROV type" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "1 COPAY/SVC based on PROV type" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "F" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Limitations" & "</INFORMATION_TYPE_VALUE>" & _
            "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "48" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Hospital - Inpatient" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "1 COPAY/SVC based on PROV type" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "1 COPAY/SVC based on PROV type" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "F" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Limitations" & "</INFORMATION_TYPE_VALUE>" & _
            "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "86" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Emergency Services" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "1 COPAY/SVC based on PROV type" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        '</ADDITIONAL_INFO_HEADING>
        '<ADDITIONAL_INFO_HEADING>
        sImage = sImage & "</ADDITIONAL_INFO_HEADING>" & _
            "<ADDITIONAL_INFO_HEADING>" & "Plan req referral and precert"

        ' The referral and precert heading carries three loops; the first two are
        ' element-for-element the same, and the third switches INFORMATION_TYPE to L with the
        ' Primary Care Provider description and adds the INSURANCE_TYPE pair.
        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Plan req referral and precert" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "F" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Limitations" & "</INFORMATION_TYPE_VALUE>" & _
            "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "30" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Health Benefit Plan Coverage" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "Plan req referral and precert" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Plan req referral and precert" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "F" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Limitations" & "</INFORMATION_TYPE_VALUE>" & _
        "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
        "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "30" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Health Benefit Plan Coverage" & "</SERVICE_TYPE_VALUE>" & _
            "<MESSAGE>" & "Plan req referral and precert" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Plan req referral and precert" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "L" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Primary Care Provider" & "</INFORMATION_TYPE_VALUE>" & _
            "<COVERAGE_LEVEL>" & "FAM" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Family" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "30" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Health Benefit Plan Coverage" & "</SERVICE_TYPE_VALUE>" & _
            "<INSURANCE_TYPE>" & "HM" & "</INSURANCE_TYPE>" & _
            "<INSURANCE_TYPE_VALUE>" & "Health Maintenance Organization" & "</INSURANCE_TYPE_VALUE>" & _
            "<MESSAGE>" & "Plan req referral and precert" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        '</ADDITIONAL_INFO_HEADING>
        '<ADDITIONAL_INFO_HEADING>
        sImage = sImage & "</ADDITIONAL_INFO_HEADING>" & _
            "<ADDITIONAL_INFO_HEADING>" & "Specialist Chiro Office Visits"

        ' Co-payment loops differ from the limitation loops above: they use IND coverage and add
        ' TIME_PERIOD_QUALIFIER, TIME_PERIOD_VALUE and IN_PLAN_NETWORK.
        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Specialist Chiro Office Visits" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "B" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Co-Payment" & "</INFORMATION_TYPE_VALUE>" & _
            "<COVERAGE_LEVEL>" & "IND" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Individual" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "33" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Chiropractic" & "</SERVICE_TYPE_VALUE>" & _
            "<TIME_PERIOD_QUALIFIER>" & "7" & "</TIME_PERIOD_QUALIFIER>" & _
            "<TIME_PERIOD_VALUE>" & "Day" & "</TIME_PERIOD_VALUE>" & _
            "<IN_PLAN_NETWORK>" & "Y" & "</IN_PLAN_NETWORK>" & _
            "<MESSAGE>" & "Specialist Chiro Office Visits" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        ' This loop carries only HEADING, INFORMATION_TYPE, its description and MESSAGE, so a
        ' reader of the image cannot expect every INFO_LOOP to have COVERAGE_LEVEL or
        ' SERVICE_TYPE.
        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Specialist Chiro Office Visits" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "W" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Other Source of Data" & "</INFORMATION_TYPE_VALUE>" & _
            "<MESSAGE>" & "Specialist Chiro Office Visits" & "</MESSAGE>" & _
            "</INFO_LOOP>"


        '</ADDITIONAL_INFO_HEADING>
        '<ADDITIONAL_INFO_HEADING>
        sImage = sImage & "</ADDITIONAL_INFO_HEADING>" & _
            "<ADDITIONAL_INFO_HEADING>" & "Specialist Off Visit Consult"

        '<INFO_LOOP>
        sImage = sImage & "<INFO_LOOP>" & _
            "<HEADING>" & "Specialist Off Visit Consult" & "</HEADING>" & _
            "<INFORMATION_TYPE>" & "B" & "</INFORMATION_TYPE>" & _
            "<INFORMATION_TYPE_VALUE>" & "Co-Payment" & "</INFORMATION_TYPE_VALUE>" & _
            "<COVERAGE_LEVEL>" & "IND" & "</COVERAGE_LEVEL>" & _
            "<COVERAGE_LEVEL_VALUE>" & "Individual" & "</COVERAGE_LEVEL_VALUE>" & _
            "<SERVICE_TYPE>" & "98" & "</SERVICE_TYPE>" & _
            "<SERVICE_TYPE_VALUE>" & "Professional(Physician) Encounter - Office" & "</SERVICE_TYPE_VALUE>" & _
            "<TIME_PERIOD_QUALIFIER>" & "7" & "</TIME_PERIOD_QUALIFIER>" & _
            "<TIME_PERIOD_VALUE>" & "Day" & "</TIME_PERIOD_VALUE>" & _
            "<IN_PLAN_NETWORK>" & "Y" & "</IN_PLAN_NETWORK>" & _
            "<MESSAGE>" & "Specialist Off Visit Consult" & "</MESSAGE>" & _
            "</INFO_LOOP>"

        '</ADDITIONAL_INFO_HEADING>
        '</ADDITIONAL_BENEFIT_INFORMATION>
        sImage = sImage & "</ADDITIONAL_INFO_HEADING>" & "</ADDITIONAL_BENEFIT_INFORMATION>"

        '<SERVICE_DELIVERY>
        '</SERVICE_DELIVERY>

        '<BENEFIT_DATES>
        sImage = sImage & "<SERVICE_DELIVERY/>" & _
            "<BENEFIT_DATES>" 'WIN0000002957

        '<DATE_INFORMATION>
        sImage = sImage & "<DATE>" & _
            "<DATE_QUALIFIER>" & "307" & "</DATE_QUALIFIER>" & _
            "<DATE_QUALIFIER_VALUE>" & "Eligibility" & "</DATE_QUALIFIER_VALUE>" & _
            "<DATE_FORMAT>" & "D8" & "</DATE_FORMAT>" & _
            "<DATE_VALUE>" & "19941001" & "</DATE_VALUE>" & _
           "</DATE>"

        '<DATE_INFORMATION>
        sImage = sImage & "<DATE>" & _
            "<DATE_QUALIFIER>" & "472" & "</DATE_QUALIFIER>" & _
            "<DATE_QUALIFIER_VALUE>" & "Service Date" & "</DATE_QUALIFIER_VALUE>" & _
            "<DATE_FORMAT>" & "RD8" & "</DATE_FORMAT>" & _
            "<DATE_VALUE>" & "20070312-20070312" & "</DATE_VALUE>" & _
            "</DATE>"

        '<DATE_INFORMATION>
        sImage = sImage & "<DATE>" & _
            "<DATE_QUALIFIER>" & "193" & "</DATE_QUALIFIER>" & _
            "<DATE_QUALIFIER_VALUE>" & "Period Start" & "</DATE_QUALIFIER_VALUE>" & _
            "<DATE_FORMAT>" & "D8" & "</DATE_FORMAT>" & _
            "<DATE_VALUE>" & "20050101" & "</DATE_VALUE>" & _
           "</DATE>"

        ' Each DATE entry above pairs a qualifier code with a literal description and a format
        ' code; the two D8 entries hold one eight-digit value and the RD8 entry two such values
        ' joined by a hyphen. SERVICE_DELIVERY is written as an empty element.
        sImage = sImage & "</BENEFIT_DATES>"

        ' The root is closed last so every section stays inside RESPONSES and the text parses as a
        ' single XML document.
        sImage = sImage & "</RESPONSES>"

        ' The ByRef output is assigned once, after the whole string is built, so the caller's
        ' variable is replaced in one step.
        sImageText = sImage
    End Sub
#End Region

#Region "Insert Eligibility and Referral Response"

    ''' <summary>
    ''' Returns True only when mcMisc.Process gives -1 for the single-row insert; on any other
    ''' return code or a trapped error it stays False and, unless mcMisc.SilentMode is set,
    ''' ngMessageBoxEligRefTableError is shown. The row ties together msSubmitID, msReferenceID,
    ''' msBatchID and msImageId, so those fields must already hold this response's values.
    ''' </summary>
    Private Function InsertEligRefResponse() As Boolean
        On Error GoTo ErrorHandler

        Dim GetlRtn As Short
        Dim oChanges As Odbc.MITAREXTransType

        ' Starting at False means every path that skips the -1 check, including the jump from
        ' ErrorHandler, reports failure.
        InsertEligRefResponse = False
        oChanges = New Odbc.MITAREXTransType

        With oChanges
            ' Init is called before Trans, Table and Vars are filled, the same order
            ' ProviderIsLicensed uses.
            .Init()
            .Trans = "insert" 'WIN0000002501
            .Table = "elig_ref_responses" 'WIN0000002502
            ' The eight column names map by position to Vars(1) through Vars(8); adding or
            ' reordering a column needs the matching Vars index changed too, e.g. trans_5010_ind
            ' is eighth and so takes Vars(8).
            .VarColumns = "transaction_id, response_id, batch_id, practice_id, inquiry_type, response_status, image_id, trans_5010_ind " 'WIN0000002503 - do not translate
            .Vars(1) = msSubmitID
            ' Only Vars(1) and Vars(3) get an explicit string format here; no VarFormat is set for
            ' the other six.
            .VarFormat(1) = TransTypeFormat.Str
            .Vars(2) = msReferenceID
            .Vars(3) = msBatchID
            .VarFormat(3) = TransTypeFormat.Str
            .Vars(4) = mcMisc.PracticeID
            .Vars(5) = "E" 'inquiry_type
            .Vars(6) = "S" 'response_status
            .Vars(7) = msImageId
            .Vars(8) = "Y" 'trans_5010_ind
            .Signature = SignatureFormat.Signature
        End With

        ' DBTransSingle is given oChanges with Nothing for its other two arguments, and its result
        ' goes through mcMisc.Process, whose Short return is tested next.
        GetlRtn = mcMisc.Process(mcODBC.DBTransSingle(Nothing, oChanges, Nothing))

        If GetlRtn = -1 Then InsertEligRefResponse = True

ExitHandler:
        ' Reached both after a normal return and from ErrorHandler, so the failure message appears
        ' once whether the insert returned another code or raised.
        If Not InsertEligRefResponse Then
            If Not mcMisc.SilentMode Then mcMisc.ShowMessageBox(ngMessageBoxEligRefTableError, MsgBoxStyle.Exclamation, ngMessageBoxTitle)
        End If

        ' oChanges is released before ReRaiseError, on both the normal and the error path.
        oChanges = Nothing

        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' MMErrorMsg receives the Err object, the class name and this routine's name before
        ' control returns to ExitHandler.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "InsertEligRefResponse")
        GoTo ExitHandler
    End Function

#End Region

#Region "Save xml Image"

    ''' <summary>
    ''' Writes sImageText to a file named from msTempDirectory and msReferenceID, then passes that
    ''' file name with sImageID to mcODBC.DBWriteBinary in INSERT mode. msTempDirectory is used as a
    ''' plain prefix, so it needs its trailing separator: C:\Tmp\ with reference ID 123 gives
    ''' C:\Tmp\123e.xml, while C:\Tmp would give C:\Tmp123e.xml.
    ''' </summary>
    Private Sub SaveXMLImage(ByRef sImageID As String, ByRef sImageText As String)
        On Error GoTo ErrorHandler

        Dim hFile As Short
        Dim sFileName As String

        ' FreeFile returns the next file number not in use, so this handle does not clash with
        ' files already open through the same file-number functions.
        hFile = FreeFile()
        Dim lrtn As Short

        sFileName = msTempDirectory & msReferenceID & "e.xml"

        ' OpenMode.Output creates the file or truncates an existing one, so a second save for the
        ' same reference ID replaces the earlier image file.
        FileOpen(hFile, sFileName, OpenMode.Output)
        ' PrintLine adds a line terminator after the text, so the stored image ends with a newline
        ' that sImageText does not have.
        PrintLine(hFile, sImageText)
        ' The file is closed before DBWriteBinary reads it, so all written text is flushed to disk
        ' when the database write starts.
        FileClose(hFile)

        lrtn = mcMisc.Process(mcODBC.DBWriteBinary("INSERT", sImageID, sFileName, False, False))

ExitHandler:

        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' The error is logged with the referral context fields (msReferenceID, msPersonID,
        ' msPayer, msRelationPersonID, msNewReferralMode) before the generic MMErrorMsg report, so
        ' both a log entry and the standard report are produced.
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with saving XML Image", "SaveXMLImage", "frmNewReferralEntry", mcMisc, mcODBC) 'WIN0000002505 - do not translate
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "SaveXMLImage") 'WIN0000002506 - do not translate
        GoTo ExitHandler

    End Sub

#End Region

#Region "Provider Is Licensed"

    ''' <summary>
    ''' Returns True when the Rts product license validates and either its RtsProviders limit value
    ''' is Nothing or license_detail holds an RTSPROV row whose limit_value equals msProviderID; a
    ''' failed validation or a trapped error gives False.
    ''' </summary>
    Private Function ProviderIsLicensed(ByRef ProviderID As String) As Boolean
        Dim iRowsReturned As Short
        Dim iColsReturned As Integer
        On Error GoTo ErrorHandler

        Dim oChanges As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim aAns As String(,) = Nothing
        Dim lRtn As Short
        ProviderIsLicensed = False

        If mcLicense.ValidateLicense(GalraNo.Shared.Licensing.License.Product.Rts) Then
            ' A limit value of Nothing is taken as no provider limit, so the provider counts as
            ' licensed without a query.
            If mcLicense.Definitions.Limits(GalraNo.Shared.Licensing.License.Limit.RtsProviders).LimitValue = Nothing Then
                ProviderIsLicensed = True
            Else
                With oChanges
                    .Init()
                    .Trans = "SELECT" 'WIN0000002138
                    .Table = "license_detail" 'WIN0000002515
                    .Columns = "limit_id" 'WIN0000002516
                    ' Single quotes in msProviderID are doubled before it is embedded in the SQL
                    ' literal, e.g. A'B becomes A''B, so the quote cannot end the string early.
                    .Where = "WHERE product_id = 'RTS' AND limit_id = 'RTSPROV' AND limit_value = '" & Replace(msProviderID, "'", "''") & "'" 'WIN0000002517
                End With

                ' DBLoadArray fills aAns and reports the row and column counts through
                ' iRowsReturned and iColsReturned.
                lRtn = mcMisc.Process(mcODBC.DBLoadArray(oChanges, aAns, iRowsReturned, iColsReturned, Nothing))
                ' The provider counts as licensed when the load reports one column, the single
                ' limit_id column selected.
                If iColsReturned = 1 Then ProviderIsLicensed = True
            End If
        End If

ExitHandler:

        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' Resetting to False means a trapped error never reports the provider as licensed.
        ProviderIsLicensed = False
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "ProviderIsLicensed") 'WIN0000002519 - do not translate resource
        GoTo ExitHandler
    End Function

#End Region

#Region "Clear submission information"

    ''' <summary>
    ''' Resets the per-submission fields to vbNullString so one submission's values do not carry
    ''' into the next; fields such as msPayerName, msReferenceID, msSubmitID and msTempDirectory are
    ''' left as they are.
    ''' </summary>
    Private Sub ClearSubmissionInformation()
        msProviderID = vbNullString
        msPayerID = vbNullString
        msNetworkPayerID = vbNullString
        msSubscriberPersonID = vbNullString
        msLocationID = vbNullString
        msPersonID = vbNullString
        msPayer = vbNullString
        msRelationPersonID = vbNullString
        msFinancialClass = vbNullString
    End Sub

#End Region

#Region "Log Significant Event"

    ''' <summary>
    ''' Adds a temporary layer to mcSigEvents, tags it with the patient's person ID, adds one
    ''' ElgRefRequest event for sPracticeID, saves and clears the events, then removes the layer. BS
    ''' builds the inquiry-sent message and BR the response-received message, both naming
    ''' msPayerName and mcMisc.PracticeName; any other code sets no message on the event.
    ''' </summary>
    Private Sub MMLogSigEvents(ByRef sPracticeID As String, ByRef sPatientPersonID As String, ByRef sTypeSigEvent As String)
        On Error GoTo ErrorHandler
        Dim mcEvent As SignificantEvents.MITAREXEvent
        Dim mcEvents As SignificantEvents.MITAREXEvents
        Dim mcLayer As SignificantEvents.MITAREXLayer

        ' The layer added here is removed by its Index near the end, so on the normal path each
        ' call leaves MMLayers as it found it.
        mcLayer = mcSigEvents.MMLayers.Add(Nothing)
        mcEvents = mcLayer.MMEvents

        ' The patient source ID is set on the events collection before the event is added to it.
        With mcEvents.MMSourceIDs
            .Item(SignificantEvents.SourceIDConstants.PatientPersonId).ID = sPatientPersonID
        End With

        mcEvent = mcEvents.Add(Nothing)

        With mcEvent
            .PracticeID = sPracticeID
            .ID = SignificantEvents.EventIDConstants.ElgRefRequest
            If sTypeSigEvent = "BS" Then 'WIN0000002520 - DO NOT TRANSLATE 'INQUIRY SENT
                .Message = "Batch Eligibility Inquiry - Payer: " & msPayerName & " - Practice: " & mcMisc.PracticeName & " INQUIRY SENT"
            ElseIf sTypeSigEvent = "BR" Then 'WIN0000002521 - DO NOT TRANSLATE 'RESPONSE RECEIVED
                .Message = "Batch Eligibility Inquiry - Payer: " & msPayerName & " - Practice: " & mcMisc.PracticeName & " RESPONSE RECEIVED"
            End If
        End With

        With mcEvents
            .Save()
            .Clear()
        End With

        mcSigEvents.MMLayers.Remove(mcLayer.Index)

ExitHandler:

        ' The three references are released on both the normal and the error path before
        ' ReRaiseError runs.
        mcEvent = Nothing
        mcEvents = Nothing
        mcLayer = Nothing

        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "MMLogSigEvents") 'WIN0000002507 - do not translate
        GoTo ExitHandler

    End Sub

#End Region

#Region "Properties"

    '   public property set MaxPerBatch
    Public Property MaxPerBatch() As Integer
        Get
            MaxPerBatch = miMaxPerBatch
        End Get
        Set(ByVal Value As Integer)
            ' The value is stored with no range check, so zero or negative batch sizes are kept as
            ' given.
            miMaxPerBatch = Value
        End Set
    End Property
	
    '   public property set ResubTransID
    Public Property ResubTransID() As String
        Get
            ResubTransID = msResubTransID
        End Get
        Set(ByVal Value As String)
            msResubTransID = Value
        End Set
    End Property
	
    '   Public property set AppointmentID
    Public Property AppointmentID() As String
        Get
            AppointmentID = msAppointmentID
        End Get
        Set(ByVal Value As String)
            msAppointmentID = Value
        End Set
    End Property
	
    '   public property set FinancialClass
    Public Property FinancialClass() As String
        Get
            FinancialClass = msFinancialClass
        End Get
        Set(ByVal Value As String)
            msFinancialClass = Value
        End Set
    End Property
	
    '   public property set primarykey for database
    Public Property DatabaseID() As String
        Get
            DatabaseID = msDatabaseID
        End Get
        Set(ByVal Value As String)
            msDatabaseID = Value
        End Set
    End Property
	
    '   public property set EncounterID
    Public Property EncounterID() As String
        Get
            EncounterID = msEncounterID
        End Get
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property
	
    '   public property set SubmitForm
    Public Property SubmitForm() As EligRefSubmitFrom
        Get
            SubmitForm = meSubmitForm
        End Get
        Set(ByVal Value As EligRefSubmitFrom)
            meSubmitForm = Value
        End Set
    End Property
	
    '   public property set TempDirectory
    Public Property TempDirectory() As String
        Get
            TempDirectory = msTempDirectory
        End Get
        Set(ByVal Value As String)
            ' SaveXMLImage joins this value directly to the reference ID, so set it with a
            ' trailing path separator.
            msTempDirectory = Value
        End Set
    End Property
	
    '   public property set DemoMode
    Public Property DemoMode() As Boolean
        Get
            DemoMode = mbDemoMode
        End Get
        Set(ByVal Value As Boolean)
            mbDemoMode = Value
        End Set
    End Property
	
    '   public property set RequestBatch
    Public WriteOnly Property RequestBatch() As Boolean
        Set(ByVal Value As Boolean)
            ' Write-only: callers can set the flag but cannot read it back through this property.
            mbRequestBatch = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' SecurityElement.Escape replaces &lt;, &gt;, &amp;, " and ' with their XML entities, so a
    ''' name like A&amp;B&lt;C is inserted as A&amp;amp;B&amp;lt;C and cannot break the element
    ''' structure built in CreateDemoRecord.
    ''' </summary>
    Private Function XmlText(ByVal sValue As String) As String
        Return System.Security.SecurityElement.Escape(sValue)
    End Function

End Class
