' Holds the instance state of a report filter dialog form derived from NGEPMBaseForm: controls,
' fixed message and key texts, tab index constants, and a large set of filter values. Most filter
' categories follow one pattern of three strings: a Sql text, an XML text and a RestoreSQL text,
' and some categories add a parallel Exclude or XREF trio. Date filters keep a From and To string
' plus three Short offsets for days, months and years. Every field is Private or Friend at
' instance level, so each Partial part of frmReportFilter reads and writes the same values.
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Windows
Imports System.Drawing
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Reports
Imports System.Drawing.Image
Imports System.Drawing.Point
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Reports.Columns

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm
    ''' <summary>
    ''' Starts False like every Boolean field; being Private at instance level, it is shared by all
    ''' Partial parts of this class but by no other class.
    ''' </summary>
    Private IsInitializing As Boolean
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Public rather than Friend, so code outside the assembly that holds a reference to the form
    ''' can reach this ToolTip directly.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'UPK-91

    'End UPK-91
    Friend WithEvents cboLImmVFCIndicator As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' WithEvents lets any method with a Handles clause on these controls be attached
    ''' automatically; assigning a different control instance to one of these fields moves those
    ''' handlers to the new instance and detaches them from the old one.
    ''' </summary>
    Friend WithEvents lblPNextMDStatus As System.Windows.Forms.Label
    Friend WithEvents cboPNextMdStatus As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The risk level filter has a Clear button, a select button, a combo and a label declared
    ''' together; renaming one means checking the Handles clauses that name it.
    ''' </summary>
    Friend WithEvents cmdPRiskLevelClear As System.Windows.Forms.Button
    Friend WithEvents cmdPRiskLevel As System.Windows.Forms.Button
    Friend WithEvents cboPRiskLevel As System.Windows.Forms.ComboBox
    Friend WithEvents lblPRiskLevel As System.Windows.Forms.Label
    ''' <summary>
    ''' Friend scope exposes these controls to the whole assembly, not just this form.
    ''' </summary>
    Friend WithEvents txtLImmLotNum As System.Windows.Forms.TextBox
    Friend WithEvents lblLImmLotNum As System.Windows.Forms.Label

    ''' <summary>
    ''' Lower-case key texts kept as constants so a changed spelling is made in one place instead of
    ''' in scattered literals that could drift apart.
    ''' </summary>
    Private Const DATA As String = "data"
    Private Const DESCRIPTION As String = "description"
    Private Const BRAND_NAME As String = "brand_name"
    Private Const LAB_ID As String = "lab_id"
    ''' <summary>
    ''' The CVX key sits with the brand name and lab id keys; its literal is "cvx" with no suffix,
    ''' unlike LAB_ID and BRAND_NAME.
    ''' </summary>
    Private Const CVX_ID As String = "cvx"
    '=========================================================================
    '= UNION OF ALL ERRORS
    '=========================================================================
    ' File            frmReportFilter.frm
    ''' <summary>
    ''' The three internal-error texts differ only in the step that failed: the temp table, a custom
    ''' filter type, or a filter data type. Pick the one that names the step that actually failed.
    ''' </summary>
    Private Const mmMsgFilterTableError As String = "Internal error - unable to setup temp table for Filter Dialog!"
    Private Const mmMsgCustomFilterError As String = "Internal error - invalid custom filter type passed to Filter Dialog!"
    Private Const mmMsgReportFilterError As String = "Internal error - invalid filter data type passed to Filter Dialog!"
    '====== Validations ==================================================================
    Private Const mmMsgValidateColumns As String = "There must be a minimum of 1 column in the report."
    ''' <summary>
    ''' Each validation text states its own minimum, so the message shown already tells the user how
    ''' many selections are required, one in every case here.
    ''' </summary>
    Private Const mmMsgValidateSource As String = "This report requires a minimum of 1 source type."
    Private Const mmMsgValidataStatus As String = "This report requires a minimum of 1 status selected."
    ''' <summary>
    ''' The text states a dependency between two settings: a page break column must also appear in
    ''' the group by list.
    ''' </summary>
    Private Const mmMsgNoPageBreak As String = "Cannot page break on a column unless it is also part of the group by."
    Private Const mmMsgValidataERType As String = "This report requires a minimum of 1 Inquiry Type."
    ''' <summary>
    ''' This message states that name range criteria must be alphanumeric, which is a content rule
    ''' and not a count like the messages around it.
    ''' </summary>
    Private Const mmMsgValidateNameRange As String = "The name range filter criteria must be alphanumeric."
    Private Const mmMsgValidateRqType As String = "This report requires a minimum of 1 request type selected."
    Private Const mmMsgValidateCOB As String = "This report requires a minimum of 1 COB selected."
    Private Const mmMsgValidateMediaType As String = "This report requires a minimum of 1 media type selected."
    ''' <summary>
    ''' The literal "n/a" is a visible placeholder string, not an empty value, so any comparison
    ''' against it must use this constant and the exact lower-case text.
    ''' </summary>
    Private Const mmNoTotal As String = "n/a"

    '=========================================================================
    '=== FORM CONSTANTS ======================================================
    '=========================================================================
    Private Const mmTabColumns As Short = 0
    ''' <summary>
    ''' Tab indices run from 0 through 13 with no gaps; mmTabTemp1 through mmTabTemp6 take 5 to 10.
    ''' </summary>
    Private Const mmTabRptFilter As Short = 1
    Private Const mmTabSorting As Short = 2
    Private Const mmTabTotals As Short = 3
    Private Const mmTabTemplate As Short = 4
    Private Const mmTabTemp1 As Short = 5
    Private Const mmTabTemp2 As Short = 6
    Private Const mmTabTemp3 As Short = 7
    Private Const mmTabTemp4 As Short = 8
    Private Const mmTabTemp5 As Short = 9
    Private Const mmTabTemp6 As Short = 10
    ''' <summary>
    ''' ngEnterprise has no Tab in its name but still takes index 11 in the same numbering, between
    ''' mmTabTemp6 at 10 and mmTabColFilter at 12.
    ''' </summary>
    Private Const ngEnterprise As Short = 11
    Private Const mmTabColFilter As Short = 12
    Private Const ngTabTasks As Short = 13
    ''' <summary>
    ''' ngMaxTabs equals ngTabTasks, so it is the highest index and not a count: a loop From 0 To
    ''' ngMaxTabs visits 14 tabs. Adding a tab after 13 needs this raised as well, or the new tab
    ''' falls outside that range.
    ''' </summary>
    Private Const ngMaxTabs As Short = 13
    '=========================================================================
    '=== RECORDSET VARIABLES =================================================
    '=========================================================================
    Private msOutputXML As String
    ' Alerts
    Private msNdcIDXML As String
    ''' <summary>
    ''' String fields start as Nothing; Visual Basic concatenation and the = operator treat Nothing
    ''' as an empty string, but calling a member such as Length on a field still Nothing throws
    ''' NullReferenceException.
    ''' </summary>
    Private msMedTabSQL As String
    Private msMedTabRestoreSQL As String
    'UPK-113
    Private msNdcIDXML_Exclude As String
    ''' <summary>
    ''' The Exclude trio mirrors the medication trio above it name for name, so the included and
    ''' excluded selections are held apart and each needs its own save and restore.
    ''' </summary>
    Private msMedTabSQL_Exclude As String
    Private msMedTabRestoreSQL_Exclude As String
    'UPK-113
    Private msMedDiagnosisSQL As String
    ''' <summary>
    ''' The diagnosis trio here is declared XML before SQL, the reverse of most groups; the order of
    ''' declaration has no effect on behaviour.
    ''' </summary>
    Private msMedDiagnosisXML As String
    Private msMedDiagnosisRestoreSQL As String
    'UPK-113
    Private msAllergyTabSQL As String
    Private msAllergyTabRestoreSQL As String
    Private msAllergyIDXML As String
    'UPK-113
    Private msProcedureXML As String
    Private msProcedureSQL As String
    Private msProcedureRestoreSQL As String

    'UPK-113
    Private msPProviderSql As String
    Private msPProviderXML As String
    Private msPProviderRestoreSQL As String

    'UPK-113
    Private msPProviderReferralSql As String
    Private msPProviderReferralXML As String
    Private msPProviderReferralRestoreSQL As String

    'UPK-113
    Private msPrRenderingSql As String
    Private msPrRenderingXML As String
    Private msPrRenderingRestoreSQL As String
    ''' <summary>
    ''' Three provider roles, rendering, referral and PCP, each get their own full trio, so a
    ''' selection in one role is kept apart from the others.
    ''' </summary>
    Private msPrReferralSql As String
    Private msPrReferralXML As String
    Private msPrReferralRestoreSQL As String
    Private msPrPCPSql As String
    Private msPrPCPXML As String
    Private msPrPCPRestoreSQL As String
    'UPK-113
    Private msPPayerSql As String
    Private msPPayerXML As String
    Private msPPayerRestoreSQL As String

    'UPK-113
    Private msPModifierSql As String
    Private msPModifierXML As String
    Private msPModifierRestoreSQL As String
    'UPK-113
    Private msLVaccineSql As String
    Private msLVaccineXML As String
    Private msLVaccineRestoreSQL As String
    'UPK-113
    Private msLImmAdminBySql As String
    Private msLImmAdminByXML As String
    Private msLImmAdminByRestoreSQL As String

    'UPK-113
    Private msPDiagnosisSQL As String
    Private msPDiagnosisXML As String
    Private msPDiagnosisRestoreSQL As String

    'UPK-113
    Private msLabTestSql As String
    Private msLabTestXML As String
    Private msLabTestRestoreSQL As String
    ''' <summary>
    ''' A second lab test trio with the XREF suffix sits beside the plain one, giving lab tests two
    ''' independent sets of Sql, XML and RestoreSQL text.
    ''' </summary>
    Private msLabTestSql_XREF As String
    Private msLabTestXML_XREF As String
    Private msLabTestRestoreSQL_XREF As String

    'UPK-113
    Private msLabProviderSql As String
    Private msLabProviderXML As String
    Private msLabProviderRestoreSQL As String

    'UPK-113
    Private msLabIDSql As String
    Private msLabIDXML As String
    Private msLabIDRestoreSQL As String

    'UPK-113
    Private msLabLocationSql As String
    Private msLabLocationXML As String
    Private msLabLocationRestoreSQL As String

    'UPK-113
    Private msDStatusSql As String
    Private msDStatusXML As String
    Private msDStatusRestoreSQL As String

    'UPK-113
    Private msDSeveritySql As String
    Private msDSeverityXML As String
    Private msDSeverityRestoreSQL As String

    'UPK-113
    Private msDiagnosisXML As String
    Private msDiagnosisSQL As String
    Private msDiagnosisRestoreSQL As String
    '=========================================================================
    '=== COMMONLY USED/CHECKED OBJECT VARIABLES ==============================
    '=========================================================================
    Private mbSave As Boolean
    ''' <summary>
    ''' These flags all start False when the form instance is created, so a new dialog begins as not
    ''' dirty, not saving and not loading until code sets them.
    ''' </summary>
    Private mbDirty As Boolean
    Private mbFilter As Boolean
    Private mbTotal As Boolean
    Private mbSort As Boolean
    Private mbLocations As Boolean
    Private mbLoading As Boolean
    ''' <summary>
    ''' The counts are Short, so they hold values from -32768 to 32767; a count past 32767 overflows
    ''' and raises OverflowException when checked arithmetic is on.
    ''' </summary>
    Private miColumns As Short
    Private miFields As Short
    Private miCustomFields As Short
    Private mbDateChange As Boolean
    Private miPracIndex As Short
    Private mbFilterDates As Boolean
    Private mbFilterSingleDates As Boolean
    ''' <summary>
    ''' A two-dimensional string array with no bounds given; it stays Nothing until a ReDim sizes
    ''' it, so UBound on it before then throws.
    ''' </summary>
    Private masCustomFilter(,) As String
    Private mbZeroCustomIndexEnabled As Boolean
    ''' <summary>
    ''' A Boolean companion to the column arrays below, one of which holds the current order and the
    ''' other the reordered one.
    ''' </summary>
    Private mbReorderedColumns As Boolean
    Private msPayerSql As String
    Private msPayerXML As String
    Private msPayerRestoreSQL As String
    'UPK-113

    Private msLocationSql As String
    ''' <summary>
    ''' The location trio repeats the Sql, XML and RestoreSQL pattern; code that clears or restores
    ''' filters has to touch all three fields for each category to keep them consistent.
    ''' </summary>
    Private msLocationXML As String
    Private msLocationRestoreSQL As String

    'UPK-113

    Private msLabVFCReasonSql As String
    Private msLabVFCReasonXML As String
    Private msLabVFCReasonRestoreSQL As String

    Private msMedProviderSql As String
    Private msMedProviderXML As String
    Private msMedProviderRestoreSQL As String

    ''' <summary>
    ''' A second location trio carries the M prefix, as the medication provider trio just above
    ''' does, so it is held apart from the unprefixed location trio.
    ''' </summary>
    Private msMLocationSql As String
    Private msMLocationXML As String
    Private msMLocationRestoreSQL As String


    ' UPK-152 Add the following fields to the filter dialog:
    Private ms_uds_homeless_statusSql As String
    ''' <summary>
    ''' The demographic trios from here on use underscore-style names, such as
    ''' ms_uds_homeless_statusSql, instead of the camel case above, but follow the same three-field
    ''' pattern.
    ''' </summary>
    Private ms_uds_homeless_statusXML As String
    Private ms_uds_homeless_statusRestoreSQL As String

    Private ms_uds_migrant_worker_statusSql As String
    Private ms_uds_migrant_worker_statusXML As String
    Private ms_uds_migrant_worker_statusRestoreSQL As String

    Private ms_uds_language_barrierSql As String
    Private ms_uds_language_barrierXML As String
    Private ms_uds_language_barrierRestoreSQL As String

    ' Race
    Private ms_uds_raceSql As String
    Private ms_uds_raceXML As String
    Private ms_uds_raceRestoreSQL As String

    ' sex
    Private ms_sexSql As String
    ''' <summary>
    ''' Sex, zip and risk level each get a full trio like the other demographic fields.
    ''' </summary>
    Private ms_sexXML As String
    Private ms_sexRestoreSQL As String


    ' zip
    Private ms_zipSql As String
    Private ms_zipXML As String
    Private ms_zipRestoreSQL As String

    ' risk level
    Private ms_risklevelSql As String
    Private ms_risklevelXML As String
    Private ms_risklevelRestoreSQL As String

    Private ms_uds_ethnicitySql As String
    Private ms_uds_ethnicityXML As String
    Private ms_uds_ethnicityRestoreSQL As String

    Private ms_uds_pub_hsng_pri_careSql As String
    Private ms_uds_pub_hsng_pri_careXML As String
    Private ms_uds_pub_hsng_pri_careRestoreSQL As String

    Private ms_uds_school_hlth_ctrSql As String
    Private ms_uds_school_hlth_ctrXML As String
    Private ms_uds_school_hlth_ctrRestoreSQL As String

    Private ms_uds_tribal_affiliationSql As String
    Private ms_uds_tribal_affiliationXML As String
    Private ms_uds_tribal_affiliationRestoreSQL As String

    Private ms_uds_blood_quantumSql As String
    Private ms_uds_blood_quantumXML As String
    Private ms_uds_blood_quantumRestoreSQL As String


    Private ms_uds_ihs_elig_statusSql As String
    Private ms_uds_ihs_elig_statusXML As String
    Private ms_uds_ihs_elig_statusRestoreSQL As String

    Private ms_uds_tribal_classSql As String
    Private ms_uds_tribal_classXML As String
    Private ms_uds_tribal_classRestoreSQL As String

    Private ms_uds_decendancySql As String
    Private ms_uds_decendancyXML As String
    Private ms_uds_decendancyRestoreSQL As String


    Private ms_uds_community_codeSql As String
    Private ms_uds_community_codeXML As String
    Private ms_uds_community_codeRestoreSQL As String


    Private ms_patient_statusSql As String
    Private ms_patient_statusXML As String
    Private ms_patient_statusRestoreSQL As String

    Private ms_uds_primary_med_coverageSql As String
    Private ms_uds_primary_med_coverageXML As String
    Private ms_uds_primary_med_coverageRestoreSQL As String


    ''' <summary>
    ''' Fourteen numbered user-defined demographic trios follow, ms_ud_demo1 through ms_ud_demo14,
    ''' each with its own Sql, XML and RestoreSQL string.
    ''' </summary>
    Private ms_ud_demo1Sql As String
    Private ms_ud_demo1XML As String
    Private ms_ud_demo1RestoreSQL As String

    Private ms_ud_demo2Sql As String
    Private ms_ud_demo2XML As String
    Private ms_ud_demo2RestoreSQL As String

    Private ms_ud_demo3Sql As String
    Private ms_ud_demo3XML As String
    Private ms_ud_demo3RestoreSQL As String

    Private ms_ud_demo4Sql As String
    Private ms_ud_demo4XML As String
    Private ms_ud_demo4RestoreSQL As String

    Private ms_ud_demo5Sql As String
    Private ms_ud_demo5XML As String
    Private ms_ud_demo5RestoreSQL As String


    Private ms_ud_demo6Sql As String
    Private ms_ud_demo6XML As String
    Private ms_ud_demo6RestoreSQL As String


    Private ms_ud_demo7Sql As String
    Private ms_ud_demo7XML As String
    Private ms_ud_demo7RestoreSQL As String


    Private ms_ud_demo8Sql As String
    Private ms_ud_demo8XML As String
    Private ms_ud_demo8RestoreSQL As String

    Private ms_ud_demo9Sql As String
    Private ms_ud_demo9XML As String
    Private ms_ud_demo9RestoreSQL As String

    Private ms_ud_demo10Sql As String
    Private ms_ud_demo10XML As String
    Private ms_ud_demo10RestoreSQL As String

    Private ms_ud_demo11Sql As String
    Private ms_ud_demo11XML As String
    Private ms_ud_demo11RestoreSQL As String

    Private ms_ud_demo12Sql As String
    Private ms_ud_demo12XML As String
    Private ms_ud_demo12RestoreSQL As String

    Private ms_ud_demo13Sql As String
    Private ms_ud_demo13XML As String
    Private ms_ud_demo13RestoreSQL As String

    Private ms_ud_demo14Sql As String
    Private ms_ud_demo14XML As String
    Private ms_ud_demo14RestoreSQL As String

    ''' <summary>
    ''' Family size, income and poverty percent ranges are held as String pairs, so they must be
    ''' converted before any numeric test: compared as text, "10" sorts before "9".
    ''' </summary>
    Private msPCFamilySizeFrom As String
    Private msPCFamilySizeTo As String
    Private msPCFamilyIncomeFrom As String
    Private msPCFamilyIncomeTo As String
    Private msPCPovertyPrcntFrom As String
    Private msPCPovertyPrcntTo As String

    ''' <summary>
    ''' The sliding fee and poverty trios spell their first field SQL in capitals, unlike the Sql
    ''' spelling in most other trios.
    ''' </summary>
    Private ms_sliding_fee_idSQL As String
    Private ms_sliding_fee_idXML As String
    Private ms_sliding_fee_idRestoreSQL As String

    Private ms_patient_pov_idSQL As String
    Private ms_patient_pov_idXML As String
    Private ms_patient_pov_idRestoreSQL As String

    Private msMdea_idSql As String
    Private msMdea_idXML As String
    Private msMdea_idRestoreSQL As String

    ''' <summary>
    ''' The contact preference and problem trios continue the same pattern; msProblemsXML is
    ''' declared before its SQL field, as the diagnosis trio is.
    ''' </summary>
    Private msPersonContactPrefSql As String
    Private msPersonContactPrefXML As String
    Private msPersonContactPrefRestoreSQL As String

    Private msProblemsXML As String
    Private msProblemsSQL As String
    Private msProblemsRestoreSQL As String

    Private msProbClinicalStatusSql As String
    Private msProbClinicalStatusXML As String
    Private msProbClinicalStatusRestoreSQL As String

    Private msProbResolvedBySql As String
    Private msProbResolvedByXML As String
    Private msProbResolvedByRestoreSQL As String
    '=========================================================================
    '= SUPPORTING OBJECTS= = = = = = = = = = = = = =
    '=========================================================================
    Private macTempTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo
    ''' <summary>
    ''' These arrays of report component objects are declared without bounds and stay Nothing until
    ''' a ReDim or an assignment sizes them.
    ''' </summary>
    Private macFilterFields() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
    'Report column current order - don't reorder when they cancel
    ' UPK-623 Compare Reordered Columns
    Private macColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
    'Report column new order - qsort doesn't order
    ' UPK-623 Compare Reordered Columns
    Private macReorderedColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
    ''' <summary>
    ''' Single component references start as Nothing; any member call on one before it is assigned
    ''' throws NullReferenceException.
    ''' </summary>
    Private mcReportMisc As GalraNo.Epm.Components.Reports.Misc.MITAREXReportMisc
    Private macAddendum() As GalraNo.Epm.Components.Reports.Addendum.MITAREXRptAddendum
    Private mcMainAppSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity
    Private mcReportProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties

    '=========================================================================
    '=== TOTALS VARIABLES ====================================================
    '=========================================================================
    Private mbCallBack As Boolean
    ''' <summary>
    ''' The totals section mixes behaviour flags such as mbCancelled and mbTotalsOnly with text
    ''' fields that hold the report total and subtotal labels.
    ''' </summary>
    Private mbCancelled As Boolean
    Private mbSubTotalCount As Boolean
    Private msReportTotal As String
    Private msSubTotal As String
    Private mbTotalsOnly As Boolean
    Private mbMultiPrac As Boolean
    Private mbSelfPay As Boolean
    Private mbReSaveReport As Boolean

    ''' <summary>
    ''' One flag for each of six record kinds: encounters, invoices, accounts, budgets, unposted
    ''' transactions and unapplied transactions.
    ''' </summary>
    Private mbEncounters As Boolean
    Private mbInvoices As Boolean
    Private mbAccounts As Boolean
    Private mbBudgets As Boolean
    Private mbUnpostedTrans As Boolean
    Private mbUnappliedTrans As Boolean
    Private mbSubTotalSum As Boolean

    ''' <summary>
    ''' Page and number layout settings are kept as a set of independent flags, plus two Short codes
    ''' for alignment and negative number display whose values are not fixed by any constant here.
    ''' </summary>
    Private mbLandscape As Boolean
    Private mbReportDoubleSpace As Boolean
    Private miReportAlign As Short
    Private miNegNumbers As Short
    Private mbNumbersNoZeros As Boolean
    Private mbNumbersNoCents As Boolean
    Private mbUpdateKBMReminders As Boolean
    Private mbTextWrapping As Boolean
    Private mbAlwaysPrintHdr As Boolean
    Private mbAlwaysPrintFoot As Boolean

    Private mbDisplayFilter As Boolean
    '=========================================================================
    '= VARIABLES FOR CHANGING DATE RANGES ====================================
    '=========================================================================
    Private msValueFrom As String
    ''' <summary>
    ''' A generic date range: From and To as strings with year, month and day offsets; the names
    ''' here have no Ago suffix, unlike several date groups below.
    ''' </summary>
    Private msValueTo As String
    Private miYears As Short
    Private miMonth As Short
    Private miDays As Short
    ''' <summary>
    ''' Typed with the DateType enumeration nested in MITAREXReportColumns, so only members of that
    ''' enumeration fit without a conversion, unlike miLabEntryDateType, which is a plain Short.
    ''' </summary>
    Private meDateType As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType
    ''' <summary>
    ''' Date of birth and age ranges both sit here: DOB as a From/To pair with day, month and year
    ''' offsets, age as a separate From/To pair with no offsets.
    ''' </summary>
    Private msPtDOBFrom As String
    Private msPtDOBTo As String
    Private miPtDOBDayAgo As Short
    Private miPtDOBMonthAgo As Short
    Private miPtDOBYearAgo As Short
    Private msPtAgeFrom As String
    Private msPtAgeTo As String

    ''' <summary>
    ''' From here each date filter has five fields: From and To strings plus day, month and year
    ''' offsets, with the offsets named either ...DayAgo, ...MonthAgo and ...YearAgo or ...Day,
    ''' ...Month and ...Year.
    ''' </summary>
    Private msADateOnsetFrom As String
    Private msADateOnsetTo As String
    Private miADateOnsetDayAgo As Short
    Private miADateOnsetMonthAgo As Short
    Private miADateOnsetYearAgo As Short

    Private msADateResolvedFrom As String
    Private msADateResolvedTo As String
    Private miADateResolvedDayAgo As Short
    Private miADateResolvedMonthAgo As Short
    Private miADateResolvedYearAgo As Short

    Private msACreateTimestampFrom As String
    Private msACreateTimestampTo As String
    Private miACreateTimestampDayAgo As Short
    Private miACreateTimestampMonthAgo As Short
    Private miACreateTimestampYearAgo As Short

    Private msLCollectDateFrom As String
    Private msLCollectDateTo As String
    Private miLCollectDateDayAgo As Short
    Private miLCollectDateMonthAgo As Short
    Private miLCollectDateYearAgo As Short

    Private msLImmCompletionDateFrom As String
    Private msLImmCompletionDateTo As String
    Private miLImmCompletionDateDayAgo As Short
    Private miLImmCompletionDateMonthAgo As Short
    Private miLImmCompletionDateYearAgo As Short

    Private msLTestResultDateFrom As String
    Private msLTestResultDateTo As String
    Private miLTestResultDateDayAgo As Short
    Private miLTestResultDateMonthAgo As Short
    Private miLTestResultDateYearAgo As Short

    ''' <summary>
    ''' Medication dates use Year, Month, Day order and names without Ago, while the create
    ''' timestamps use DayAgo, MonthAgo, YearAgo; both layouts hold the same three Short values.
    ''' </summary>
    Private msMStartDateFrom As String
    Private msMStartDateTo As String
    Private miMStartDateYear As Short
    Private miMStartDateMonth As Short
    Private miMStartDateDay As Short

    Private msMStopDateFrom As String
    Private msMStopDateTo As String
    Private miMStopDateYear As Short
    Private miMStopDateMonth As Short
    Private miMStopDateDay As Short

    Private msMRefilDateFrom As String
    Private msMRefilDateTo As String
    Private miMRefilDateYear As Short
    Private miMRefilDateMonth As Short
    Private miMRefilDateDay As Short

    Private msMExpirationDateFrom As String
    Private msMExpirationDateTo As String
    Private miMExpirationDateYear As Short
    Private miMExpirationDateMonth As Short
    Private miMExpirationDateDay As Short

    Private msMCreateTimestampFrom As String
    Private msMCreateTimestampTo As String
    Private miMCreateTimestampDayAgo As Short
    Private miMCreateTimestampMonthAgo As Short
    Private miMCreateTimestampYearAgo As Short

    Private msPServiceDateFrom As String
    Private msPServiceDateTo As String
    Private miPServiceDateYear As Short
    Private miPServiceDateMonth As Short
    Private miPServiceDateDay As Short

    Private msPDateResolvedFrom As String
    Private msPDateResolvedTo As String
    Private miPDateResolvedYear As Short
    Private miPDateResolvedMonth As Short
    Private miPDateResolvedDay As Short

    Private msPCreateTimestampFrom As String
    Private msPCreateTimestampTo As String
    Private miPCreateTimestampDayAgo As Short
    Private miPCreateTimestampMonthAgo As Short
    Private miPCreateTimestampYearAgo As Short

    Private msDDateOnsetFrom As String
    Private msDDateOnsetTo As String
    Private miDDateOnsetYear As Short
    Private miDDateOnsetMonth As Short
    Private miDDateOnsetDay As Short

    Private msDDateDiagnosedFrom As String
    Private msDDateDiagnosedTo As String
    Private miDDateDiagnosedYear As Short
    Private miDDateDiagnosedMonth As Short
    Private miDDateDiagnosedDay As Short

    Private msDDateResolvedFrom As String
    Private msDDateResolvedTo As String
    Private miDDateResolvedYear As Short
    Private miDDateResolvedMonth As Short
    Private miDDateResolvedDay As Short

    Private msDCreateTimestampFrom As String
    Private msDCreateTimestampTo As String
    Private miDCreateTimestampDayAgo As Short
    Private miDCreateTimestampMonthAgo As Short
    Private miDCreateTimestampYearAgo As Short

    ''' <summary>
    ''' Encounter timestamps follow the Year, Month, Day naming, not the Ago naming used by other
    ''' timestamp groups.
    ''' </summary>
    Private msPrEncTimestampFrom As String
    Private msPrEncTimestampTo As String
    Private miPrEncTimestampYear As Short
    Private miPrEncTimestampMonth As Short
    Private miPrEncTimestampDay As Short

    ''' <summary>
    ''' Lab entry dates keep offsets, a filter data string and a Short date type code instead of the
    ''' From/To pair the other date groups use.
    ''' </summary>
    Private miLabDay As Short
    Private miLabMonth As Short
    Private miLabYear As Short
    Private msLabEntryFilterData As String
    ''' <summary>
    ''' Declared as Short, not as the DateType enumeration used by meDateType, so any value between
    ''' -32768 and 32767 can be stored without a conversion.
    ''' </summary>
    Private miLabEntryDateType As Short
    '=========================================================================
    '=== CANCEL DIALOG FLAGS =================================================
    '=========================================================================

    Private mbReportListCancel As Boolean

    '=========================================================================
    '= VARIABLES FOR DEALING WITH RESULT VALUES ==============================
    '=========================================================================
    Private msResultWhere As String
    '=========================================================================
    '= CHECK TO SEE HOW MANY TIMES USER OPENS TEMPLATE TAB ===================
    '=========================================================================
    Private miTimesTemplateTabOpened As Short
    '=========================================================================
    '= FLAG TO DETERMINE IF REPORT IS PART OF A REPORT DEFINITION ============
    '=========================================================================
    Private mbReportDefinitions As Boolean
    '=========================================================================
    '= CHECK TO SEE HOW MANY TIMES USER OPENS STORED PROCEDURE TAB ===================
    '=========================================================================
    Private miTimesSPTabOpened As Short
    '=========================================================================
    '= FLAG TO DETERMINE IF STORED PROCEDURE TAB IS LOADED ===================
    '=========================================================================
    Private mbSPLoaded As Boolean
    '=========================================================================
    '= VARIABLES TO HANDLE NEGATIVE LOGIC VALUES FOR FILTER DIALOG ===========
    '=========================================================================
    Private msFilterNegativeFrom As String
    ''' <summary>
    ''' The negative logic range reuses the five-field date layout: From, To and year, month and day
    ''' offsets.
    ''' </summary>
    Private msFilterNegativeTo As String
    Private miFilterNegativeYear As Short
    Private miFilterNegativeMonth As Short
    Private miFilterNegativeDay As Short
    '=========================================================================
    '= VARIABLES TO HANDLE DATES FOR TEMPLATES ===============================
    '=========================================================================
    Private msTemplateEntryFrom As String
    ''' <summary>
    ''' Template entry dates follow the same five-field layout as the negative logic range.
    ''' </summary>
    Private msTemplateEntryTo As String
    Private miTemplateEntryYear As Short
    Private miTemplateEntryMonth As Short
    Private miTemplateEntryDay As Short
    '=========================================================================
    'UPK-60 To kow if the user clinck ok button
    Private mblnOKClick As Boolean

    '=========================================================================
    '= VARIABLES FOR DEALING WITH PROBLEM VALUES ==============================
    '=========================================================================

    Private msProbDateResolvedFrom As String
    ''' <summary>
    ''' Problem dates repeat the five-field layout; resolved and onset dates use Year, Month, Day
    ''' and the create timestamp uses the Ago names.
    ''' </summary>
    Private msProbDateResolvedTo As String
    Private miProbDateResolvedYear As Short
    Private miProbDateResolvedMonth As Short
    Private miProbDateResolvedDay As Short

    Private msProbDateOnsetFrom As String
    Private msProbDateOnsetTo As String
    Private miProbDateOnsetYear As Short
    Private miProbDateOnsetMonth As Short
    Private miProbDateOnsetDay As Short

    Private msProbCreateTimestampFrom As String
    Private msProbCreateTimestampTo As String
    Private miProbCreateTimestampDayAgo As Short
    Private miProbCreateTimestampMonthAgo As Short
    Private miProbCreateTimestampYearAgo As Short

    ''' <summary>
    ''' Holds a stored procedure name as text; like the other strings it is Nothing until assigned.
    ''' </summary>
    Private msSPName As String
    'UPK-514
    Private ColAdd As Boolean
End Class
