' Holds the report library's module-wide state and fixed values: shared objects and arrays for
' transactions, temp tables, report columns and filter fields, then report category names,
' per-category column counts, short column captions and column width constants. Being a Module,
' each member exists once and is shared by all code that reaches it, so every ZALRONIXReportFilter
' instance reads the same gcTrans and gacTransTS through its Trans and TransTS properties. The
' arrays are declared without bounds, so each is Nothing until some code assigns or ReDims it, and
' readers must check for that before taking UBound or indexing.
Option Strict Off
Option Explicit On

''' <summary>
''' The Module has no access modifier and so defaults to Friend; its Public members are reachable
''' only from inside this assembly, which is why callers outside get transaction data through the
''' class properties rather than these fields.
''' </summary>
Module modReport
	'----------------------------------------------------------------------------------
	'Description:               modReport contains the enumerations and constants
	'                           used in the report library
	'----------------------------------------------------------------------------------
	
	Public gcTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
	''' <summary>
	''' The temp-table array has no bounds here; it holds nothing until code in the library fills
	''' it.
	''' </summary>
	Public gacTempTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo
	''' <summary>
	''' ZALRONIXReportFilter.TransTS does not return this field directly but passes it through the
	''' VB6 compatibility CopyArray and hands back that result, while Trans returns gcTrans as is.
	''' </summary>
	Public gacTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
	Public gacColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
	Public gacFilterFields() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
	Public gcReportMisc As GalraNo.Epm.Components.Reports.Misc.MITAREXReportMisc
	''' <summary>
	''' A byte array with no bounds, Nothing until sized.
	''' </summary>
	Public gayFilterSQLType() As Byte
	
	''' <summary>
	''' These category names are exact string values, so any comparison against them must match
	''' spelling and case, for example "PatientChart" as one word with no space.
	''' </summary>
	Public Const PATIENTS As String = "Patients"
	Public Const DIAGNOSIS As String = "Diagnosis"
	Public Const PROCEDURE As String = "Procedure"
	Public Const ALLERGY As String = "Allergy"
	Public Const MEDICATION As String = "Medication"
	Public Const LABORATORY As String = "Laboratory"
	Public Const TEMPLATE As String = "Template"
	Public Const PROVIDERS As String = "Providers"
	Public Const PAYERS As String = "Payers"
	Public Const STORPROC As String = "StorProc"
	Public Const PATIENTCHART As String = "PatientChart"
	Public Const PROBLEMS As String = "Problems"
	''' <summary>
	''' Column counts for the report categories; only nine of the twelve categories above have a
	''' count here, and the Providers count is named PROVIDER_COLUMN_NUM, without the final S.
	''' </summary>
	Public Const PATIENTS_COLUMN_NUM As Short = 21
	Public Const DIAGNOSIS_COLUMN_NUM As Short = 10
	Public Const PROCEDURE_COLUMN_NUM As Short = 13
	Public Const ALLERGY_COLUMN_NUM As Short = 7
	Public Const MEDICATION_COLUMN_NUM As Short = 24
	Public Const LABORATORY_COLUMN_NUM As Short = 13
	Public Const PROVIDER_COLUMN_NUM As Short = 9
	Public Const PAYERS_COLUMN_NUM As Short = 4
	Public Const PROBLEMS_COLUMN_NUM As Short = 12
	
	''' <summary>
	''' Column captions are kept short to fit narrow columns, for example "Loc Name" for a location
	''' name and "Md Rc" for a medical record number.
	''' </summary>
	Public Const mmPracticeNameText As String = "Prac Name"
	Public Const mmPracticeIDText As String = "Prac ID"
	Public Const mmSiteIDText As String = "Site"
	Public Const mmLocationNameText As String = "Loc Name"
	Public Const mmFacilityLocationNameText As String = "Facility"
	Public Const mmHomeLocationText As String = "Home Loc"
	Public Const mmRenderingNameText As String = "Rendering"
	Public Const mmEncounterRenderingNameText As String = "Enc Rendering"
	Public Const mmAdmittingNameText As String = "Admitting"
	Public Const mmPrimaryCarePhysText As String = "Prim Care Phys"
	Public Const mmReferringNameText As String = "Enc Referring"
	Public Const mmChgReferringNameText As String = "Chg Referring"
	Public Const mmFirstConsultingNameText As String = "Fst Consult"
	Public Const mmSecondConsultingNameText As String = "Sec Consult"
	Public Const mmSupervisorPhysText As String = "Supervisor"
	Public Const mmPayerNameText As String = "Payer Name"
	Public Const mmPrimPayerNameText As String = "Prim Payer"
	Public Const mmSecPayerNameText As String = "Sec Payer"
	Public Const mmTertPayerNameText As String = "Tert Payer"
	Public Const mmFinClassText As String = "Fin Class"
	Public Const mmPatientTypeText As String = "Pat Type"
	Public Const mmPatientNameText As String = "Pat Name"
	''' <summary>
	''' The leading space in this and the other name and address captions is part of the value;
	''' trimming it or comparing against the text without it gives a different string.
	''' </summary>
	Public Const mmPatientFirstNameText As String = " Fst Name"
	Public Const mmPatientMiddleNameText As String = " Mid Name"
	Public Const mmPatientLastNameText As String = " Lst Name"
	Public Const mmPatientStatusText As String = "Pat Sts"
	Public Const mmPatientStatusReasonText As String = "Pat Sts Rsn"
	Public Const mmMedRcdNbrText As String = "Md Rc"
	Public Const mmMedRcdTermDigitText As String = "Md Rc Term Dig"
	Public Const mmSSNText As String = "SSN"
	Public Const mmEncounterIDText As String = "Encounter"
	Public Const mmAccountIDText As String = "Acct Nbr"
	''' <summary>
	''' Slash-separated captions are used as written; the two differ only in their last two parts.
	''' </summary>
	Public Const mmAllSourceIDText As String = "E/I/A/B"
	Public Const mmChargeSourceIDText As String = "E/I"
	Public Const mmPhoneText As String = "Phone"
	Public Const mmHomePhoneText As String = "Hm Phone"
	Public Const mmWorkPhoneText As String = "Wk Phone"
	Public Const mmDayPhoneText As String = "Day Phone"
	Public Const mmPayerPhoneText As String = "Payer Phone"
	Public Const mmGuarPhoneText As String = "Guar Phone"
	Public Const mmMobilePhoneText As String = "Mobile Phone"
	Public Const mmFaxText As String = "Fax"
	''' <summary>
	''' The address, city, state and zip captions also begin with a space, while the combined "City,
	''' State Zip" does not.
	''' </summary>
	Public Const mmAddress1Text As String = " Addr 1"
	Public Const mmAddress2Text As String = " Addr 2"
	Public Const mmCityStateZipText As String = "City, State Zip"
	Public Const mmCityText As String = " City"
	Public Const mmStateText As String = " State"
	Public Const mmZipText As String = " Zip"
	Public Const mmCountryText As String = "Country"
	Public Const mmCountyText As String = "County"
	Public Const mmHiddenText As String = "Hid"
	Public Const mmGeneralNameText As String = "Name"
	Public Const mmDescriptionText As String = "Description"
	Public Const mmLabKeyText As String = "Lab Test Key"
	Public Const mmLabSystemText As String = "Sys Desc"
	Public Const mmLabSystemIDText As String = "Sys ID"
	Public Const mmInsuredNameText As String = "Insured Name"
	Public Const mmGuarNameText As String = "Guar Name"
	Public Const mmEncounterStatusText As String = "Status"
	Public Const mmEncounterStatusAbbrText As String = "Sts"
	Public Const mmTrackingDescText As String = "Track Desc"
	Public Const mmProcessDtText As String = "Proc Dt"
	Public Const mmDateOfServiceText As String = "Dt of Svc"
	Public Const mmEndDateOfServiceText As String = "End Dt of Svc"
	Public Const mmEncounterDateText As String = "Enc Dt"
	Public Const mmTransDateText As String = "Tran Dt"
	Public Const mmBatchDateText As String = "Bt Dt"
	Public Const mmDateOfPatRespText As String = "Pat Rsp Dt"
	Public Const mmFinalBillDateText As String = "Fnl Bill Dt"
	Public Const mmLastBillDateText As String = "Lst Bill Dt"
	Public Const mmPostDateText As String = "Post Date"
	Public Const mmBatchGroupDateText As String = "BG Dt"
	Public Const mmCreateDtText As String = "Crt Dt"
	Public Const mmModifyDtText As String = "Mod Dt"
	Public Const mmFollowUpDateText As String = "Fup Dt"
	Public Const mmAppointmentDateText As String = "Appt Dt"
	Public Const mmLastPaymentDateText As String = "Lst Pay Dt"
	Public Const mmDateOfBirthText As String = "Birth Dt"
	Public Const mmEffectiveDateText As String = "Eff Dt"
	Public Const mmExpirationDateText As String = "Exp Dt"
	Public Const mmAdmitDateText As String = "Admit Dt"
	Public Const mmDischargeDateText As String = "Disch Dt"
	Public Const mmCheckinDateText As String = "Chkin Dt"
	Public Const mmCheckoutDateText As String = "Chkout Dt"
	Public Const mmLastPrintStmtDateText As String = "Lst Stmt Prt Dt"
	Public Const mmPrintStmtIndText As String = "Stmt"
	Public Const mmElapsedTimeText As String = "ETime"
	Public Const mmLineItemBalText As String = "Ln Itm Amt"
	Public Const mmPaymentText As String = "Pay Amt"
	Public Const mmAdjustmentText As String = "Adj Amt"
	Public Const mmRefundText As String = "Ref Amt"
	Public Const mmDeductibleText As String = "Ded Amt"
	Public Const mmUnappliedAmountText As String = "Unappld Amt"
	Public Const mmIns1AmtText As String = "Ins1 Amt"
	Public Const mmIns2AmtText As String = "Ins2 Amt"
	Public Const mmIns3AmtText As String = "Ins3 Amt"
	Public Const mmPatAmtText As String = "Pat Amt"
	Public Const mmChargeAmtText As String = "Chg Amt"
	Public Const mmBilledAmountText As String = "Billed Amt"
	Public Const mmApprovedAmountText As String = "Aprv Amt"
	Public Const mmAllowedAmountText As String = "Alwd Amt"
	Public Const mmExceptionAmtText As String = "Excpt Amt"
	Public Const mmTranAmountText As String = "Tran Amt"
	Public Const mmBalanceAmtText As String = "Bal Amt"
	Public Const mmLastPaymentAmtText As String = "Lst Pay Amt"
	Public Const mmLastPaymentTransText As String = "Lst Pay Trans"
	Public Const mmUnitPriceText As String = "Unit Price"
	Public Const mmCob1AmtText As String = "Cob1 Amt"
	Public Const mmCob2AmtText As String = "Cob2 Amt"
	Public Const mmCob3AmtText As String = "Cob3 Amt"
	Public Const mmServiceItemIDText As String = "Sv It"
	Public Const mmServiceItemDescText As String = "Sv It Desc"
	Public Const mmSIMDepartmentText As String = "Department"
	Public Const mmSIMModalityText As String = "Modality"
	Public Const mmSIMComponentText As String = "Component"
	Public Const mmSIMOverrideAmtText As String = "Ovr Amt"
	Public Const mmSIMRvuText As String = "RVU"
	Public Const mmSIMRevCode As String = "Rv Cd"
	Public Const mmSIMAftCareDays As String = "Aft Care"
	Public Const mmRvuTotalText As String = "RVU Total"
	Public Const mmSourceTypeText As String = "Src Type"
	Public Const mmSourceTypeAbbrText As String = "ST"
	Public Const mmCpt4CodeText As String = "CPT4"
	Public Const mmCpt4DescText As String = "CPT4 Desc"
	Public Const mmTranCodeText As String = "Tran Cd"
	Public Const mmTranSourceText As String = "Source"
	Public Const mmInv1DescText As String = "Inv Desc 1"
	Public Const mmInv2DescText As String = "Inv Desc 2"
	Public Const mmContactText As String = "Cont"
	Public Const mmContactPhoneText As String = "Cont Phone"
	Public Const mmBatchNbrText As String = "Bt Nbr"
	Public Const mmBatchDescText As String = "Bt Desc"
	Public Const mmBatchItemNbrText As String = "Bt Itm"
	Public Const mmBatchGroupNbrText As String = "BG Nbr"
	Public Const mmBatchGroupDescText As String = "BG Desc"
	Public Const mmTranTypeText As String = "Type"
	Public Const mmCreatorUserNameText As String = "Created By"
	Public Const mmModifyUserNameText As String = "Modified By"
	Public Const mmCountText As String = "Count"
	Public Const mmPlaceOfServiceText As String = "Place Of Serv"
	Public Const mmTypeOfServiceText As String = "Type Of Serv"
	Public Const mmResourceNameText As String = "Res Name"
	Public Const mmBeginTimeText As String = "Beg Tm"
	Public Const mmEndTimeText As String = "End Tm"
	Public Const mmTotalTimeText As String = "Tot Tm"
	Public Const mmDurationText As String = "Dur"
	Public Const mmApptConfirmedText As String = "Cnf"
	Public Const mmApptCancelledText As String = "Can"
	Public Const mmPatientAgeText As String = "Pat Age"
	Public Const mmEventText As String = "Event"
	Public Const mmEventShortText As String = "Shrt"
	Public Const mmDetailsText As String = "Details"
	''' <summary>
	''' The gender caption also keeps a leading space, unlike "Gender Desc" below it.
	''' </summary>
	Public Const mmGenderText As String = " Gen"
	Public Const mmGenderDescText As String = "Gender Desc"
	Public Const mmMaritalStatusText As String = "Mar"
	Public Const mmLibraryNameText As String = "Lib Name"
	Public Const mmContractLibText As String = "Mgd Care Cont"
	Public Const mmClinitRateLibText As String = "Clinic Rate Lib"
	Public Const mmClinitRateSIMText As String = "Clinic Rate SIM"
	Public Const mmReasonCodeLibText As String = "Rsn Cd Lib"
	
	Public Const mmMarketingDescText As String = "Mrkt Plan Name"
	Public Const mmMarketingPlanDescText As String = "Map to Plan"
	Public Const mmMarketingSourceText As String = "Plan Type"
	Public Const mmMarketingCommentsText As String = "Mrkt Comments"
	
	Public Const mmTransStatusText As String = "Tran Status"
	Public Const mmReasonText As String = "Rsn Cds"
	Public Const mmGroupNameText As String = "Group Name"
	Public Const mmGroupNumberText As String = "Group #"
	Public Const mmPlanNumberText As String = "Plan #"
	Public Const mmPolicyNumberText As String = "Policy #"
	Public Const mmDisplayAstext As String = "Display As"
	'NAS-23587
	Public Const mmFacilityNameText As String = "Facility"
    Public Const mmEmailAddressText As String = "Email Addr"

    'NAS-16564 
    Public Const mmNotesText As String = "Notes"
    ''' <summary>
    ''' Same text as mmUnitPriceText, but a separate constant, so the two can be changed apart.
    ''' </summary>
    Public Const mmChargesUnitPriceText As String = "Unit Price"

    Public Const mmOverrideText As String = "Ovr"

    Public Const mmVoidChargeText As String = "Void"
    ''' <summary>
    ''' The "#" is part of the caption text, as in "Group #" and "Policy #" above.
    ''' </summary>
    Public Const mmSequenceNumberText As String = "Seq#"
    Public Const mmBatchInfoText As String = "Bt Info"

    Public Const mmModifierText As String = "Mod"
    Public Const mmDiagnosisCodeText As String = "Diag"
    Public Const mmChargeNotes As String = "Charge Notes"
    Public Const mmTransDetailNotes As String = "Transaction Notes"
    Public Const mmPatientChartBalance As String = "Cht Bal"
    Public Const mmPatientSelfBalance As String = "Pat Slf Bal"
    Public Const mmTaskCountText As String = "Task Cnt"

    ''' <summary>
    ''' Four numbered user-defined captions differing only in the final digit.
    ''' </summary>
    Public Const mmNCUserDefined1 As String = "Chart Udf 1"
    Public Const mmNCUserDefined2 As String = "Chart Udf 2"
    Public Const mmNCUserDefined3 As String = "Chart Udf 3"
    Public Const mmNCUserDefined4 As String = "Chart Udf 4"
    Public Const mmFinancialCoPayResp As String = "Co Resp"
    Public Const mmClaimRequestID As String = "Clm Req ID"

    Public Const mmQuadrantText As String = "Quad"
    Public Const mmToothText As String = "Tooth"
    Public Const mmSurfaceText As String = "Surface"

    Public Const mmFormText As String = "Form"
    ''' <summary>
    ''' The only captions in this group written as full phrases rather than abbreviations, so they
    ''' need more width than the short captions.
    ''' </summary>
    Public Const mmFirstApptInd As String = "First Appt In Series"
    Public Const mmLastApptInd As String = "Last Appt In Series"

    ''' <summary>
    ''' A negative value, unlike the width constants below, which are all positive.
    ''' </summary>
    Public Const mmHiddenNoFilter As Short = -1 'no filter on hidden
    ''' <summary>
    ''' A date column is narrower than a date-and-time column: 870 against 1150; the date-time width
    ''' equals mmChar15Width.
    ''' </summary>
    Public Const mmDateWidth As Short = 870
    Public Const mmDateTimeWidth As Short = 1150

    ''' <summary>
    ''' Widths for fixed-length character columns grow with the character count but not in even
    ''' steps: one character gets 360, two get 405 (45 more), ten get 900 and fifteen get 1150.
    ''' </summary>
    Public Const mmChar1Width As Short = 360
    Public Const mmChar2Width As Short = 405
    Public Const mmChar4Width As Short = 500
    Public Const mmChar5Width As Short = 550
    Public Const mmChar7Width As Short = 645
    Public Const mmChar10Width As Short = 900
    Public Const mmChar12Width As Short = 1035
    Public Const mmChar15Width As Short = 1150

    ''' <summary>
    ''' Widths for description columns; from 30 characters up each further ten characters adds 200,
    ''' so 30 gives 1200, 40 gives 1400 and 80 gives 2200, while 10 to 20 adds 300.
    ''' </summary>
    Public Const mmDesc10Width As Short = 800
    Public Const mmDesc20Width As Short = 1100
    Public Const mmDesc30Width As Short = 1200
    Public Const mmDesc40Width As Short = 1400
    Public Const mmDesc50Width As Short = 1600
    Public Const mmDesc60Width As Short = 1800
    Public Const mmDesc70Width As Short = 2000
    Public Const mmDesc80Width As Short = 2200
    ''' <summary>
    ''' The widest width declared in this module; every other width constant is below 3600.
    ''' </summary>
    Public Const mmMaxTextWidth As Short = 3600

    ''' <summary>
    ''' Small and large money widths are both 1000, so choosing one over the other currently changes
    ''' nothing in width.
    ''' </summary>
    Public Const mmSmallMoneyWidth As Short = 1000
    Public Const mmLargeMoneyWidth As Short = 1000
    ''' <summary>
    ''' Each width is a Short, whose limit is 32767; ten columns at mmMaxTextWidth already total
    ''' 36000, so any sum of widths needs a wider type than Short. This value equals mmDesc60Width
    ''' and mmPhoneWExtWidth.
    ''' </summary>
    Public Const mmASUserDefined As Short = 1800
    ''' <summary>
    ''' A phone number with an extension gets 600 more than one without: 1200 against 1800.
    ''' </summary>
    Public Const mmPhoneWidth As Short = 1200
    Public Const mmPhoneWExtWidth As Short = 1800
End Module
