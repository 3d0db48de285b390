Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Search.SearchAddRemove

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdHeader As System.Windows.Forms.Button
	Public WithEvents cmdOptions As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
	''' <summary>
	''' Each control named _name_N is element N of the control array of the same name declared
	''' below, so the suffix and the array must stay in step when controls are added or removed.
	''' </summary>
	Private WithEvents _cboCustomFilterExp_0 As UI.MITAREXComboEx
	Private WithEvents _txtCustomDate_0 As UI.MITAREXDateCombo
	Private WithEvents _txtCustomChar_0 As UI.MITAREXMaskedTextBoxEx
	Private WithEvents _txtCustomInt_0 As UI.MITAREXMaskedNumericBoxEx
	Private WithEvents _txtCustomMoney_0 As UI.MITAREXMaskedCurrencyBoxEx
	Private WithEvents _txtCustomBool_0 As UI.MITAREXMaskedTextBoxEx
	Private WithEvents _txtCustomDecimal_0 As UI.MITAREXMaskedNumericBoxEx
	Private WithEvents _txtCustomDateTo_0 As UI.MITAREXDateCombo
	Private WithEvents _txtCustomCharTo_0 As UI.MITAREXMaskedTextBoxEx
	Private WithEvents _txtCustomIntTo_0 As UI.MITAREXMaskedNumericBoxEx
	Private WithEvents _txtCustomMoneyTo_0 As UI.MITAREXMaskedCurrencyBoxEx
	Private WithEvents _txtCustomDecimalTo_0 As UI.MITAREXMaskedNumericBoxEx
	Private WithEvents _txtCustomDateTimeTo_0 As UI.MITAREXDateCombo
	Private WithEvents _txtCustomDateTime_0 As UI.MITAREXDateCombo
	Private WithEvents _lblCustomFilter_0 As System.Windows.Forms.Label
	Private WithEvents _lblCustomField_0 As System.Windows.Forms.Label
	Private WithEvents _vseTab_2 As UI.MITAREXTabPage
    Public WithEvents lstColumns As ListBox.MITAREXListBox
    Public WithEvents cmdPromoteColsTop As UI.MITAREXFpBtn
    Public WithEvents cmdPromoteCols As UI.MITAREXFpBtn
    Public WithEvents cmdDemoteCols As UI.MITAREXFpBtn
    Public WithEvents cmdDemoteColsBottom As UI.MITAREXFpBtn
    Public WithEvents lblColumns As System.Windows.Forms.Label
	Private WithEvents _vseTab_0 As UI.MITAREXTabPage
    Public WithEvents cboClaimStatusCodeDesc As UI.MITAREXComboEx
    Public WithEvents cboClaimStatusCatDesc As UI.MITAREXComboEx
    Public WithEvents cboClaimStatusCode As UI.MITAREXComboEx
    Public WithEvents cboClaimStatusCategoryCode As UI.MITAREXComboEx
    Private WithEvents _chkPayerType_1 As System.Windows.Forms.CheckBox
	Private WithEvents _chkPayerType_0 As System.Windows.Forms.CheckBox
	Private WithEvents pnlPayerType As UI.MITAREXPanel
    Public WithEvents cboAgingDatesInvoice As UI.MITAREXComboEx
    Private WithEvents _chkCOB_0 As System.Windows.Forms.CheckBox
    Private WithEvents _chkCOB_1 As System.Windows.Forms.CheckBox
    Private WithEvents _chkCOB_2 As System.Windows.Forms.CheckBox
    Private WithEvents pnlCOB As UI.MITAREXPanel
    Private WithEvents _chkMediaType_0 As System.Windows.Forms.CheckBox
    Private WithEvents _chkMediaType_1 As System.Windows.Forms.CheckBox
    Private WithEvents pnlMediaType As UI.MITAREXPanel
    Private WithEvents _chkRqStatus_0 As System.Windows.Forms.CheckBox
	Private WithEvents _chkRqStatus_1 As System.Windows.Forms.CheckBox
    Private WithEvents pnlRqStatus As UI.MITAREXPanel
	Private WithEvents _optStmt_0 As System.Windows.Forms.RadioButton
	Private WithEvents _optStmt_1 As System.Windows.Forms.RadioButton
	Private WithEvents _optStmt_2 As System.Windows.Forms.RadioButton
	Private WithEvents pnlStmt As UI.MITAREXPanel
    Private WithEvents _txtNameRange_1 As System.Windows.Forms.TextBox
	Private WithEvents _txtNameRange_0 As System.Windows.Forms.TextBox
	Private WithEvents lblNameRangeTo As System.Windows.Forms.Label
	Private WithEvents pnlNameRange As UI.MITAREXPanel
    Public WithEvents ssScrollFilter2 As System.Windows.Forms.Panel
    Public WithEvents cboContract As UI.MITAREXComboEx
    Public WithEvents lblUseContract As System.Windows.Forms.Label
    Public WithEvents lstTabs As ListBox.MITAREXListBox
    Public WithEvents pnlPatientInsurance As UI.MITAREXPanel
    Public WithEvents chkPatientInsurance As System.Windows.Forms.CheckBox
    Public WithEvents cmdFindColumns As UI.MITAREXFpBtn
    Public WithEvents cmdFindNext As UI.MITAREXFpBtn
    Public WithEvents CmdFindNextSorting As UI.MITAREXFpBtn
    Public WithEvents CmdFindSorting As UI.MITAREXFpBtn
    Public WithEvents CmdFilter2FindNexttext As UI.MITAREXFpBtn
    Public WithEvents CmdFilter2Findtext As UI.MITAREXFpBtn
    Public WithEvents pnlExcIncludeAll As UI.MITAREXPanel
    Public WithEvents optExcIncAll2 As RadioButton
    Public WithEvents optExcIncAll3 As RadioButton
    Public WithEvents optExcIncAll1 As RadioButton
    Public WithEvents PrefLocationsFilterHelp As UI.TALBETRAHelp
    Public WithEvents pnlSecurityItem As UI.MITAREXPanel
    Private WithEvents _chkSecurityItem_0 As CheckBox
    Private WithEvents _chkSecurityItem_1 As CheckBox
    Private WithEvents _chkSecurityItem_2 As CheckBox
#End Region

#Region "Constants"

	'Message constants common to all classes
	Const mmMsgNoSort As String = "Cannot sort report on this many columns." & vbNewLine & "Please uncheck a different column before selecting this one."
	Const mmMsgFilterTableError As String = "Internal error - unable to setup temp table for Filter Dialog!"
	Const mmMsgReportFilterError As String = "Internal error - invalid filter data type passed to Filter Dialog!"
    ''' <summary>
    ''' This is the rule the dialog applies: a page-break column must also be one of the group-by
    ''' columns.
    ''' </summary>
    Const mmMsgNoPageBreak As String = "Cannot page break on a column unless it is also part of the group by."

	'Modal/Zero Index command constants
	Const mmEncounter As Short = 0
	''' <summary>
	''' These are index values 0 to 3. Invoice is 1 and Account is 2, which is the reverse of the
	''' order in the comment on mbZeroIndexEnabled, so go by these values, not that comment.
	''' </summary>
	Const mmInvoice As Short = 1
	Const mmAccount As Short = 2
	Const mmBudget As Short = 3

	'Report Types
	Const mmPending As Short = 0
	''' <summary>
	''' Pending is 0 and Archived is 1. They pair with the mbPending and mbArchived flags.
	''' </summary>
	Const mmArchived As Short = 1

	'Payer Option
	Const mmPrimary As Short = 0
	Const mmSecondary As Short = 1
    ''' <summary>
    ''' Tertiary is 2, which gives three payer options, indexed 0 to 2.
    ''' </summary>
    Const mmTertiary As Short = 2

    'Media Types
    Const mmPaper As Short = 0
    ''' <summary>
    ''' Paper is 0 and Electronic is 1, the same range as the two _chkMediaType elements.
    ''' </summary>
    Const mmElectronic As Short = 1

    'Misc

    'Tab pages for Setup Toolbar
    Const mmTabColumns As Short = 0
    ''' <summary>
    ''' The tab values run in sequence with no gaps, so inserting a tab means renumbering every
    ''' constant after it.
    ''' </summary>
    Const mmTabRptFilter As Short = 1
    Const mmTabColFilter As Short = 2
    Const mmTabSorting As Short = 3
    Const mmTabTotals As Short = 4

    ''' <summary>
    ''' The six temp-table tabs run from 5 to 10, so a tab's offset from mmTabTemp1 gives its
    ''' 0-based temp number. For example, mmTabTemp4 (8) - mmTabTemp1 (5) = 3.
    ''' </summary>
    Const mmTabTemp1 As Short = 5
    Const mmTabTemp2 As Short = 6
    Const mmTabTemp3 As Short = 7
    Const mmTabTemp4 As Short = 8
    Const mmTabTemp5 As Short = 9
    Const mmTabTemp6 As Short = 10

#End Region

#Region "CONFIGURED APPOINTMENT STATUSES"
    'constants for event status
    Const mmRetained As String = "Retained"
    Const mmDeleted As String = "Deleted"
    Const mmConfirmed As String = "Confirmed"
    'constants for recall status statuses
    Const mmVoidCharges As String = "Void Charges"
    Const mmRecallActivePlan As String = "Active Plans"
    Const mmOutsourceCharges As String = "Outsource"
    Const mmWaitlistInterimAppt As String = "Interim Appt"
    Const mmWaitlistFinalAppt As String = "Final Appt"
    Const mmExpiredPatients As String = "Expired Patients"
    Const mmLinkedAppt As String = "Linked Appt"
    Const mmBookedInNextMD As String = "NextMD Booking"
    Const mmCaseMgmt As String = "Case"
    Const mmQualEnc As String = "Qual Enc"

#End Region

#Region "Member Variables"

    'Indicates that the frame has been modified
    Private mbDirty As Boolean

    'Indicates that the report has filters
    Private mbFilter As Boolean

    'Indicates that the report has totals
    Private mbTotal As Boolean

    'Indicates that the report has sorts
    Private mbSort As Boolean

    'Indicates that the report has locations
    Private mbLocations As Boolean

    'Indicates that the frame is loading into memory
    Private mbLoading As Boolean

    'Number of columns selected
    Private miColumns As Short
    ''' <summary>
    ''' These counts are Short, so they cannot go above 32767.
    ''' </summary>
    Private miFields As Short
    Private miCustomFields As Short

	'Where date filter boxes changing format
	Private mbDateChange As Boolean

    'Currently selected practice in Location tab of filter
    Private miPracIndex As Short

    'column in CountRows()
    Private myAggregateCountCol As Byte

	'Shows if any date filters have been selected
	Private mbFilterDates As Boolean
	''' <summary>
	''' This is the single-date counterpart of mbFilterDates and covers the _cboFilterSingleDate and
	''' _txtSingleDate controls.
	''' </summary>
	Private mbFilterSingleDates As Boolean

	'Holds current custom filter list box info
	Private masCustomFilter(,) As String

	'flags to determine if 0 index is available... for Enc, Acct, Invc, Budgets
	Private mbZeroIndexEnabled As Boolean
	''' <summary>
	''' This works like mbZeroIndexEnabled, but for the index-0 custom filter controls.
	''' </summary>
	Private mbZeroCustomIndexEnabled As Boolean

	'flags to determine if ordering of columns change within the filter(new)screen
	Private mbReorderedColumns As Boolean

	'Variables used to store text for Report List (used when selected settings are copied)
    Private msReportFilters As String 'Filters
    ''' <summary>
    ''' The count is kept apart from the optIndicator array, which has elements 0 to 2 declared.
    ''' </summary>
    Private miOptIndicatorCnt As Short

    'True if report definitions can be modified
    Private mbReportDefinitions As Boolean

	'Index for "SearchText" method.
	Private SearchColIndex As Short

	'String to search with.
	Private msSearchString As String

	'Boolean for match case.
	Private msMatchCaseBool As Boolean

	'Temp Table Array
	Private macTempTbls() As BelraVo

	'Temp Filter Fields array: Holds filters for each Object/ReportLayout
	Private macFilterFields() As MITAREXRptFilterFields

	'Columns Array
	Private macColumns() As MITAREXReportColumns
	''' <summary>
	''' These arrays, like the other unbounded arrays here, are Nothing until ReDim. Assigning one
	''' array to another shares a single array, so filling this one by assignment from macColumns
	''' would reorder macColumns as well.
	''' </summary>
	Private macReorderedColumns() As MITAREXReportColumns

	'Property for picture on the OM tree

	'List Boxes
    Private mclstColumns As ListBox.MITAREXListBox 'Columns
    ''' <summary>
    ''' There are 38 separate fields, numbered 0 to 37, not an array, so code that picks a
    ''' temp-table list by number has to name each field itself.
    ''' </summary>
    Private mclstTempTable0 As ListBox.MITAREXListBox 'Temp Table 0
    Private mclstTempTable1 As ListBox.MITAREXListBox 'Temp Table 1
    Private mclstTempTable2 As ListBox.MITAREXListBox 'Temp Table 2
    Private mclstTempTable3 As ListBox.MITAREXListBox 'Temp Table 3
    Private mclstTempTable4 As ListBox.MITAREXListBox 'Temp Table 4
    Private mclstTempTable5 As ListBox.MITAREXListBox 'Temp Table 5
    Private mclstTempTable6 As ListBox.MITAREXListBox 'Temp Table 6
    Private mclstTempTable7 As ListBox.MITAREXListBox 'Temp Table 7
    Private mclstTempTable8 As ListBox.MITAREXListBox 'Temp Table 8
    Private mclstTempTable9 As ListBox.MITAREXListBox 'Temp Table 9
    Private mclstTempTable10 As ListBox.MITAREXListBox 'Temp Table 10
    Private mclstTempTable11 As ListBox.MITAREXListBox 'Temp Table 11
    Private mclstTempTable12 As ListBox.MITAREXListBox 'Temp Table 12
    Private mclstTempTable13 As ListBox.MITAREXListBox 'Temp Table 13
    Private mclstTempTable14 As ListBox.MITAREXListBox 'Temp Table 14
    Private mclstTempTable15 As ListBox.MITAREXListBox 'Temp Table 15
    Private mclstTempTable16 As ListBox.MITAREXListBox 'Temp Table 16
    Private mclstTempTable17 As ListBox.MITAREXListBox 'Temp Table 17
    Private mclstTempTable18 As ListBox.MITAREXListBox 'Temp Table 18
    Private mclstTempTable19 As ListBox.MITAREXListBox 'Temp Table 19
    Private mclstTempTable20 As ListBox.MITAREXListBox 'Temp Table 20
    Private mclstTempTable21 As ListBox.MITAREXListBox 'Temp Table 21
    Private mclstTempTable22 As ListBox.MITAREXListBox 'Temp Table 22
    Private mclstTempTable23 As ListBox.MITAREXListBox 'Temp Table 23
    Private mclstTempTable24 As ListBox.MITAREXListBox 'Temp Table 24
    Private mclstTempTable25 As ListBox.MITAREXListBox 'Temp Table 25
    Private mclstTempTable26 As ListBox.MITAREXListBox 'Temp Table 26
    Private mclstTempTable27 As ListBox.MITAREXListBox 'Temp Table 27
    Private mclstTempTable28 As ListBox.MITAREXListBox 'Temp Table 28
    Private mclstTempTable29 As ListBox.MITAREXListBox 'Temp Table 29
    Private mclstTempTable30 As ListBox.MITAREXListBox 'Temp Table 30
    Private mclstTempTable31 As ListBox.MITAREXListBox 'Temp Table 31
    Private mclstTempTable32 As ListBox.MITAREXListBox 'Temp Table 32
    Private mclstTempTable33 As ListBox.MITAREXListBox 'Temp Table 33
    Private mclstTempTable34 As ListBox.MITAREXListBox 'Temp Table 34
    Private mclstTempTable35 As ListBox.MITAREXListBox 'Temp Table 35
    Private mclstTempTable36 As ListBox.MITAREXListBox 'Temp Table 36
    Private mclstTempTable37 As ListBox.MITAREXListBox 'Temp Table 37
    Private mclstSort As ListBox.MITAREXListBox 'Sorting

    ''' <summary>
    ''' This is the list box for the Totals tab, alongside mclstSort for sorting.
    ''' </summary>
    Private mclstTotals As ListBox.MITAREXListBox 'Totals

	'Misc Components

	'Functions Components

	'Header object for report layout

	'Footer object for report layout

    'Addendum object for report layout
    'Moved from FrmReportLayout.
    Private macAddendum() As MITAREXRptAddendum

    'Security object for this form
    Private mcMainAppSecurity As MITAREXSecurity

    'Report Properties object
    Private mcReportProperties As MITAREXRptProperties

    'Contains miscellaneous functions
    Public gcODBC As NGEPMCDB
    ''' <summary>
    ''' These are Public fields, so code outside the form can replace them after the form is
    ''' created.
    ''' </summary>
    Public gcEventSettings As MITAREXEventSettings
    Public gcMisc As MITAREXMisc
    Public gcPlaybook As MITAREXPlayBook
    Public gcSecurity As MITAREXSecurity

    'Monitor the refresh of the results window
    Private mbCallBack As Boolean

    'Monitors if the total lbox has been altered
    Private mbCancelled As Boolean

    'Indicates if subtotal count has been selected
    Private mbSubTotalCount As Boolean
    ''' <summary>
    ''' These hold the report total and subtotal texts. They are String fields, so they are Nothing
    ''' until something assigns them.
    ''' </summary>
    Private msReportTotal As String
    Private msSubTotal As String

    'Flag indicates whether or not total lbox is totals only
    Private mbTotalsOnly As Boolean

    'Minor adjustment for double byte character sets
    Private miDBIncrement As Short

    'Store info with Multiple Practice Enabled
    Private mbMultiPrac As Boolean

	'Store info with SelfPay
	Private mbSelfPay As Boolean

    'Store if report pulls Assigned To info
    Private mbAssignedTo As Boolean

    'Show whether tbe report is being re saved
    Private mbReSaveReport As Boolean

    'Switches to toggle filtering options
    Private mbEncounters As Boolean
    Private mbInvoices As Boolean
    Private mbAccounts As Boolean
    Private mbBudgets As Boolean

    'Show whether the unposted charges should be included
    Private mbUnpostedTrans As Boolean

    'Holds saved statement options for unapplied Cr/Dr
    Private msUnappliedTrans As String

    'Indicates if subtotal sum has been selected
    Private mbSubTotalSum As Boolean

    ''' <summary>
    ''' This is kept with the layout settings around it.
    ''' </summary>
    Private mbLandscape As Boolean

    'Generic settings constant
    Private miReportAlign As Short
    'Holds value for negative numbers
    Private miNegNumbers As Short
    'Holds value for numbers with no zero
    Private mbNumbersNoZeros As Boolean
    'Holds value for numbers with no cents amounts
    Private mbNumbersNoCents As Boolean
    'store if user wants to update Reminder dates info
    Private mbUpdateKBMReminders As Boolean
    'Indicates if we allow text wrapping columns
    Private mbTextWrapping As Boolean
    'Store if we want double spaced layout
    Private mbDoubleSpace As Boolean
    'Indicates if we always print hdr
    Private mbAlwaysPrintHdr As Boolean
    'Indicates if we always print footer
    Private mbAlwaysPrintFoot As Boolean
    'Shows if this report is from memory
    Private mbMemorized As Boolean
    'Show whether status is Pending/Archived
    Private mbPending As Boolean
    ''' <summary>
    ''' Pending and Archived are separate flags, so both can be set at the same time.
    ''' </summary>
    Private mbArchived As Boolean
    'show which payer type checkboxes were checked
    Private mbPrimary As Boolean
    ''' <summary>
    ''' There is one flag for each payer option (mmPrimary, mmSecondary, mmTertiary) and for each
    ''' media type (mmPaper, mmElectronic).
    ''' </summary>
    Private mbSecondary As Boolean
    Private mbTertiary As Boolean
    Private mbPaper As Boolean
    Private mbElectronic As Boolean
    'Indicates whether the filter dialog should be displayed
    Private mbDisplayFilter As Boolean
    'Indicates whether the aging set as max days old are overridden
    Private mbOverrideMaxAgeNbr As Boolean
    'shows if user is running a snap shot from last report run

    'True when running from the Windows or Web server

    'Determines if the report should be saved to the report viewer screen

#End Region

    ''' <summary>
    ''' This connection field is private and separate from the public gcODBC, so assigning one does
    ''' not change the other.
    ''' </summary>
    Private lcODBC As NGEPMCDB

    ''' <summary>
    ''' Dim at class level declares a Private field.
    ''' </summary>
    Dim mbHideExcludeFilter As Boolean
End Class
