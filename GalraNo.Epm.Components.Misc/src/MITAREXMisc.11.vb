Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports GalraNo.Core
Imports GalraNo.Epm.Components.Misc.MITAREXMisc

Partial Public Class MITAREXMisc
	Inherits MarshalByRefObject

	' The spread's all-rows and all-columns index (-1), by the names the preference screens (200)
	' give it.
	Public Enum RowConstants
		SS_ALLROWS = -1
	End Enum

	Public Enum ColConstants
		SS_ALLCOLS = -1
	End Enum

End Class

#Region " MITAREXMisc Constants "

''' <summary>
''' ngNoFilter is 0, so an unassigned variable of this type means no filter.
''' </summary>
Public Enum AgeComboSelections
	ngGreaterThanOrEqual = 1
	ngGreaterThan = 2
	ngLessThanOrEqual = 3
	ngLessThan = 4
	ngEqual = 5
	ngNotEqual = 6
	ngBetween = 7
	ngNoFilter = 0
End Enum

''' <summary>
''' Values run from 1 to 25 with no zero member, so an unassigned variable matches no claim type.
''' </summary>
Public Enum ClaimTypeEnum
	ngClaimTypeSelfpay = 1
	ngClaimTypeCentralCertification = 2
	ngClaimTypeOtherNonFederal = 3
	ngClaimTypePreferredProviderOrg = 4
	ngClaimTypePointofService = 5
	ngClaimTypeExclusiveProviderOrg = 6
	ngClaimTypeIndemnityInsurance = 7
	ngClaimTypeHMOMedicareRisk = 8
	ngClaimTypeAutomobileMedical = 9
	ngClaimTypeBlueCrossBlueShield = 10
	ngClaimTypeChampus = 11
	ngClaimTypeCommercialInsurance = 12
	ngClaimTypeDisability = 13
	ngClaimTypeHMO = 14
	ngClaimTypeLiability = 15
	ngClaimTypeLiabilityMedical = 16
	ngClaimTypeMedicarePartB = 17
	ngClaimTypeMedicaid = 18
	ngClaimTypeOtherFederalProgram = 19
	ngClaimTypeTitleV = 20
	ngClaimTypeVeteranAdministrationPlan = 21
	ngClaimTypeWorkersCompHealthClaim = 22
	ngClaimTypeMutuallyDefined = 23
	ngClaimTypeDentMaintOrg = 24
	ngClaimTypeFedEmpPrg = 25
	' Another version's name (113 BusinessModel): an uninsured (self-pay) claim.
	ctUninsured = ngClaimTypeSelfpay
	' The secondary paper claim and the other claim type the business model compares payers with (113).
	ctHCFASecondary = 26
	cueNGOther = 27
    ' The insurance screens' (060 Insurance) name for the Medicare claim type, whose payers take an MSP reason.
    ngClaimMSPPIP = ngClaimTypeMedicarePartB
    ' The encounter payer's (139) name for the Medicare claim type, by which it looks for a Medicare payer.
    Medicare = ngClaimTypeMedicarePartB
End Enum

''' <summary>
''' ngContractEditModNone is 0, the default of an unassigned variable.
''' </summary>
Public Enum ContractEditModule
	ngContractEditModNone = 0
	ngContractEditModApptSched = 1
	ngContractEditModBalCntrl = 2
	ngContractEditModBillProc = 3
	ngContractEditModChgEntry = 4
	ngContractEditModInsMod = 5
	ngContractEditModPayEntry = 6
End Enum

Public Enum ControlBackColors
	mmNotePadYellow = 1
End Enum

''' <summary>
''' Values are powers of two, so they can be combined with Or. For example, AMEX Or VISA = 9 and can
''' be tested bit by bit.
''' </summary>
Public Enum CreditCardValues
	mmAMEX = 1
	mmDiscover = 2
	mmMasterCard = 4
	mmVISA = 8
End Enum

''' <summary>
''' No member uses 26, and ngNoFilter is 20, not 0. An unassigned variable therefore matches no
''' member. New entries need an unused number.
''' </summary>
Public Enum DateComboSelections
	mmDtToday = 1
	mmDtMonthToDate = 2
	mmDtCurrentWeek = 3
	mmDtLastWeek = 4
	mmDtCurrentMonth = 5
	mmDtCurrentYear = 6
	mmDtYearToDate = 7
	mmDtLastMonth = 8
	mmDtLastYear = 9
	mmDtLast30Days = 10
	mmDtLast60Days = 11
	mmDtLast90Days = 12
	mmDtFirstQuarter = 13
	mmDtSecondQuarter = 14
	mmDtThirdQuarter = 15
	mmDtFourthQuarter = 16
	mmDtAllToDate = 17
	mmDtCustomDate = 18
	mmDtYesterday = 19
	mmDtNoFilter = 20
	mmDtTomorrow = 21
	mmDtNextMonth = 22
	mmDtNextWeek = 23
	mmDtNextWeekDay = 24
	mmDtToEndOfMonth = 25
	mmDtLast2Years = 27
	mmDtLast3Years = 28
	mmDtLastWeekDay = 29
	mmDtFiscalCurrentYear = 30
	mmDtFiscalYearToDate = 31
	mmDtFiscalLastYear = 32
	mmDtFiscalLast2Years = 33
	mmDtFiscalLast3Years = 34
	' Another version's names (229 ReportsFilter).
	Today = mmDtToday
	Yesterday = mmDtYesterday
	CustomDate = mmDtCustomDate
	NoDateSelection = mmDtNoFilter
	ThisMonthEnd = 9901
	PreviousMonthEnd = 9902
	ThisFirstQuarterEnd = 9903
	ThisSecondQuarterEnd = 9904
	ThisThirdQuarterEnd = 9905
	ThisFourthQuarterEnd = 9906
	ThisYearEnd = 9907
	PreviousYearEnd = 9908
	ThisFiscalPeriodEnd = 9909
	PreviousFiscalPeriodEnd = 9910
	' The report filter's date range left unset: its combo on no date filter (229 leaves such a filter out).
	mmeDateRange = mmDtNoFilter
	NGEPMDBDATESELECTEDRANGE = 9912
End Enum

''' <summary>
''' Undefined is 0, the default of an unassigned variable.
''' </summary>
Public Enum EmployerLookupSearchMode
	ngEmployerLookupSearchUndefined = 0
	ngEmployerLookupSearchLookup = 1		'output result to the Lookup screen
	ngEmployerLookupSearchChartGuar = 2		'output result to the Guarantor panel
	ngEmployerLookupSearchEncGuar = 3		'output result to the Encounter Maint Guar screen
	ngEmployerLookupSearchInsEmp = 4		'output result to the Employer defined in insurance dialog
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    ngAdmitRegDischargeSearch = 9801
	' Person lookup (094): names its screens use.
	mfMultiFile = 9401
	ngAddPerson = 9402
	UpdateMode = 9403
End Enum

'not used in the PIMS
Public Enum HelpFileEnum
	GalraNo_EPM = 0
	GalraNo_ICS = 1
	GalraNo_BBP = 2
	' The system administration help file (166 SystemSetup).
	SystemAdmin = 3
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    PLAY = 9801
    PMA = 9802
	' Person lookup (094): names its screens use.
	DOCU_HELP = 9401
	PersonLookup = 9402
	PracticeManagement = GalraNo_EPM
	PT_HELP = 9403
	' Preferences (200): names its screens use; the numbered ones have no counterpart above.
	Prefs = 200001
	SystemSetup = 200002
	UserPreferences = 200003
	Utils = 200004
	mmPopup = 200005
End Enum

''' <summary>
''' Numbering has gaps, so code must not assume every value in a range is a member.
''' </summary>
Public Enum HelpTopicEnum
	Account_Lookup = 1 'This is the help topic from #1 to #32 remained unchanged from their VB DLL
	Account_Profile = 2
	Add_EHR_Task = 3
	Add_Person = 4
	Add_Task = 5
	Advisor = 6
	Appt_Book = 7
	Appt_Lookup = 8
	Schedule_Prefs = 9
	Search_Ahead = 10
	Balance_Control = 11
	Batch_Post = 12
	Charge_Post = 13
	Encounter = 14
	Eligibility_Lookup = 15
	Employer_Lookup = 16
	Encounter_Bill = 17
	Encounter_Claim_Requests = 18
	Encounter_Lookup = 19
	Enterprise_Prefs = 20
	Fee_Ticket_Lookup = 21
	Archive_Search = 22
	Image_Maintenance = 23
	Item_Bill_Encounter = 24
	Load_Schedule = 25
	GalraNo_Mailbox = 26
	Patient_Chart = 27
	Patient_Lookup = 28
	Patient_Statement = 29
	Payment_Entry = 30
	People_Lookup = 31
	Practice_Prefs = 32
	Schedule_Admin = 33
	Session_Settings = 34
	Sig_Event_Info = 35
	Waitlist_Lookup = 36
	Worklog = 37

	User_Prefs = 38

	'Add the following to main
	EightThreeSeven_837_File_Creation = 39

	''' <summary>
	''' No member uses 40 to 42.
	''' </summary>
	Image_Lookup = 43
	File = 44
	Image_Viewer = 45
	Batch_Header = 46
	AA_Setup = 47
	Security_Groups = 48
	Create_Task = 49
	Image_Batches = 50

	'Add the following to patch 3.8

	Pack_List = 54
	''' <summary>
	''' No member uses 51 to 53.
	''' </summary>
	Hist_List = 55
	Pack_Prop_Tasks = 56
	Job_Props = 57
	Sched_Props = 58

	'Add the following to patch 3.9
	BBP_Sys_Prefs = 59

	'Add the following to patch 4.1
    BBP_Email = 60 'TechTrak PAN-1080
	' The security groups reference page in the system administration help (166 SystemSetup).
	SecurityGroupsRef = 61
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    DOCTORS_SCREEN = 9801
	' Person lookup (094): names its screens use.
	EmployerLookup = Employer_Lookup
	ngAddModifyPerson = Add_Person
	PER_LOOKUP_IMAGES = 9401
	PT_LOOKUP = Patient_Lookup
	PT_PLLOOKUP = 9402
	' Preferences (200): names its screens use; the numbered ones have no counterpart above.
	Appt_Group = 200001
	EnterprisePreferences = 200002
	PrefUserProfileLocationsTab = 200003
	UserPreferences = 200004
	mnuPrefPreferencesApp = 200005
End Enum

''' <summary>
''' Values run from 1 to 24 with no zero member.
''' </summary>
Public Enum InsuranceTypeEnum
	ngInsTypeMedigapPartB = 1
	ngInsTypeAutoInsurancePolicy = 2
	ngInsTypeCommercial = 3
	ngInsTypeMedicareConditionalPrimary = 4
	ngInsTypeGroupPolicy = 5
	ngInsTypeHMO = 6
	ngInsTypeIndividualPolicy = 7
	ngInsTypeLongTermPolicy = 8
	ngInsTypeLitigation = 9
	ngInsTypeMedicarePartB = 10
	ngInsTypeMedicaid = 11
	ngInsTypeMedicarePrimary = 12
	ngInsTypeOther = 13
	ngInsTypePersonalPayemnt = 14
	ngInsTypeSupplementalPolicy = 15
	ngInsTypeMedicareSecWorkingAgeBeneficiary = 16
	ngInsTypeMedicareSecEndStageRenal = 17
	ngInsTypeMedicareSecNoFault = 18
	ngInsTypeMedicareSecWorkersComp = 19
	ngInsTypeMedicareSecPublicHealth = 20
	ngInsTypeMedicareSecBlackLung = 21
	ngInsTypeMedicareSecVeteransAdmin = 22
	ngInsTypeMedicareSecDisabledBene = 23
	ngInsTypeMedicareSecOtherLiability = 24
    ' The insurance screens' (060 Insurance) name for the Medicare insurance type, whose policies take a Medigap id.
    ngInsTypeMedicare = ngInsTypeMedicarePartB
End Enum

Public Enum LocaleConstants
	mmLocaleEnglish = 1
	mmLocaleJapanese = 2
End Enum

''' <summary>
''' Undefined is 0. ngLookupStatusFoundEmployer takes the next free value, 5.
''' </summary>
Public Enum LookupSearchStatus
	ngLookupStatusUndefined = 0
	ngLookupStatusFoundPerson = 1
	ngLookupStatusFoundPatient = 2
	ngLookupStatusNewPerson = 3
	ngLookupStatusCancelled = 4
	ngLookupStatusFoundEmployer = 5
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    ngAddEmployer = 9801
	' Person lookup (094): names its screens use.
	AddPatient = 9401
	lssClosed = ngLookupStatusCancelled
	lssNotDefined = ngLookupStatusUndefined
	lssSelected = ngLookupStatusFoundEmployer
	ngAdd = 9402
	ngLookupNew = ngLookupStatusNewPerson
	ngLookupSearchMode = 9403
	ngModify = 9404
	ngOKPressed = 9405
	ngOpenPatientPressed = 9406
	ngPatientSelected = ngLookupStatusFoundPatient
	ngSearchAdd = 9407
	ngSearchFiles = 9408
	' Preferences (200): names its screens use; the numbered ones have no counterpart above.
	Success = 200001
	' The EHR refill screens (201): the person picked (lssSelected's), and a person found who still needs clerical
	' data (no source numbers it: a new value).
	ctStatus_Selected = lssSelected
	NeedPersonClerical = 20101
	' The Rosetta holding tank's patient match (146): a lookup that ended on a patient, one that created a
	' person, and one closed without a pick.
	Completed = ngLookupStatusFoundPatient
	Created = ngLookupStatusNewPerson
	Cancelled = ngLookupStatusCancelled
End Enum

''' <summary>
''' None is 2, not 0, so an unassigned variable is neither Question nor None.
''' </summary>
Public Enum NGMessageBoxIcon
	Question = 1
	None = 2
End Enum

''' <summary>
''' Undefined is 0, the default of an unassigned variable.
''' </summary>
Public Enum SourceApplication
	ngSourceUndefined = 0
	ngSourceEMR = 1
	ngSourceEPM = 2
	ngSourceFileMaint = 3
	ngSourceOptik = 4
	ngSourceNextMD = 5
	ngSourceICS = 6
	ngSourceScanChargeImport = 7
	ngSourceDashboard = 8
	ngSourceEDR = 9
	' Another version's names (211 TaskAction): the practice-management application itself, and the
	' home-health application.
	MM = ngSourceEPM
	HHA = 10
	' Other versions' names (113 BusinessModel): the clinical, practice-management, imaging and
	' undefined sources above; the business model's own screens and callers, numbered from 101.
	EMR = ngSourceEMR
	EMRApp = ngSourceEMR
	ngEMR = ngSourceEMR
	snxEMR = ngSourceEMR
	ngSourceEHR = ngSourceEMR
	' The EHR patient banner's name (009) for the clinical source.
	EHR = ngSourceEMR
	AppPM = ngSourceEPM
	Optika = ngSourceOptik
	ngSourceNone = ngSourceUndefined
	Charges = 101
	appCharges = Charges
	ngCharge = Charges
	NgChargeEntry = Charges
	PaymentPosting = 102
	appPayment = PaymentPosting
	epmPayPost = PaymentPosting
	epmPayPostX = 103
	epmPostingEOB = 104
	epmPostngChrg = 105
	inSimpleCharge = 106
	Claims = 107
	ngApplicationClaims = Claims
	mmSrcAppClaimMaintenance = Claims
	Insurance = 108
	ngInsurance = Insurance
	EN = 109
	EV = 110
	TaskTransactions = 111
	appReconciliations = 112
	appRefunds = 113
	mmApplntTransMaintenance = 114
	ngSchedule = 115
	ngApplicationAppointmentAcuity = 116
	ngApplicationOptFin = 117
	snxBSUI = 118
	snxPlaybook = 119
	snxASAP = 120
	CrystalReports = 121
	ngSourceReport = CrystalReports
	EDI = 122
	WEBAPP = 123
	eARCommandCenter = 124
	eRCM = 125
	mmSOURCE_MINIMAL = 126
	ngMessageCenter = 127
	ngSourceInterface = 128
	' Another version's name (173 NgEpmWrapper): the interface source.
	SourceApplication_Interface = ngSourceInterface
	ngSourcePN = 129
	ngSrcMedNet = 130
	ngSrcPortal = 131
	ngSrcSuperbill = 132
	ngSrcTabletApp = 133
	ngriskConnect = 134
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    APP_PATIENT = 9801
    FromPE = 9802
    FrontOffice = 9803
    ORM = 9804
    VB6 = 9805
	' Person lookup (094): names its screens use.
	ClinicalSummary = 9401
	DCM_IDENTIFY = 9402
	DictationAndReporting = 9403
	DrWhocares = 9404
	eICSDNR = 9405
	ePUCDNR = 9406
	eSAActiveStations = 9407
	eSAEMR = 9408
	eSAPopup = 9409
	eSASecurity = 9410
	eSASuperbill = 9411
	eSchedule = 9412
	GalraNoEnterprise = 9413
	ImmunizationUI = 9414
	LaunchedFromExtPMM = 9415
	LaunchedFromPortNews = 9416
	LaunchedFromZFORM = 9417
	lngSourceComplete = 9418
	lngSourceImageGroup = 9419
	lngSourceRadImaging = 9420
	lngSourceScheduler = 9421
	lngSourceWhoWhen = 9422
	miGalraNo = 9423
	miNextMD = 9424
	miPatientPortal = 9425
	miUnknown = 9426
	MMGear = 9427
	MMPIMAGEPAC = 9428
	MPI = 9429
	msMMPlaybook = 9430
	ngMaterialsMgt = 9431
	ngPharmacy = 9432
	ngScheduling = 9433
	ngSourceBillingLink = 9434
	ngSourceCapitation = 9435
	ngSourceCustomChart = 9436
	ngSourceMedicalDocManagement = 9437
	ngSourceNDC = 9438
	ngSourceOptical = 9439
	ngSourceWorkqueue = 9440
	ORDERPLUS = 9441
	PatientAccess = 9442
	PatientAccounting = 9443
	PMC = 9444
	Scanning = 9445
	Scheduling = 9446
	Scheduling_Setup = 9447
	Situator = 9448
	' Sources the encounter payer (139) compares with; no member above stands for them.
	CollectionsMgr = 13901
	Publisher = 13902
	DORVIVIA = 13903
	[Case] = 13904
	' Preferences (200): names its screens use; the numbered ones have no counterpart above.
	frmPracticePrefs = 200001
	ngChart = 200002
    ' Another version's names (010 ReportDesigner): the playbook; the others have no source and take new values (only uniqueness matters).
    PlayBook = snxPlaybook
    BatchUtility = 10001
    eWorksheet = 10002
    eSignificantEvents = 10003
    ngnspire = 10004
    DESKTOP = 10005
	' The Rosetta holding tank's name (146) for the clinical source it opens the person lookup from.
	ClinicalLegacy = ngSourceEMR
End Enum

''' <summary>
''' Undefined is 0, the default of an unassigned variable.
''' </summary>
Public Enum SourceCallingForm
	ngSourceCallingFormUndefined = 0
	ngSourceCallingFormChart = 1
	ngSourceCallingFormEncounter = 2
	ngSourceCallingFormScheduling = 3
	ngSourceCallingFormSchedulingToolTip = 4
	' Person lookup (094): names its screens use.
	ApptSchedScrn = 9401
	msCallingAdmissions = 9402
	ngBusiness = 9403
	ngPerson = 9404
	ngReqEncOpenDialog = 9405
	NoForm = ngSourceCallingFormUndefined
End Enum


''' <summary>
''' The employer screen's status (094 frmAMEmployer): saved and cancelled, as the numbers the person
''' screen reads back from it (3011 saved, 3006 cancelled).
''' </summary>
Public Enum DBStatus
	ngiCancelEmployer = 3006
	ngiUpdateEmployer = 3011
End Enum
#End Region
