' Declares the state for a preferences form, which is built on NGEPMBaseForm: tab bookkeeping,
' database transaction handles, tabular string arrays and references to list and grid controls.
' Tabs are addressed by the mmTab constants 0 through 38, with mmMaxTabs marking the top index,
' and each tab has a slot in the loaded and dirty Boolean arrays. Database requests are identified
' by the mmSQL constants and carried through a transaction object and an Object array. Spin
' controls are indexed by the mmSpin constants. The two-dimensional string arrays hold rows by
' columns.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmPracticePrefs
    Inherits Base.NGEPMBaseForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Public, unlike every other control field here, so code outside the form can reach the
    ''' tooltip directly.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Declared WithEvents so its events can be handled with Handles clauses; assigning a new Label
    ''' to this field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents lblFutureRecurringOrderExpiresAfter As Label

    'Declare variables ************************************************************

    'Signifant Events
    Friend gcSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents

    'For transaction processing
    Private mcTrans As Odbc.MITAREXTransType
    ''' <summary>
    ''' Late-bound Object array, so element types are not checked at compile time and each element
    ''' must be cast when read.
    ''' </summary>
    Private moTrans() As Object

    '** for standard tab load, load, save,update, etc. **
    Private miNumCols As Short
    ''' <summary>
    ''' The row count is an Integer but the column count above is a Short, so columns are capped at
    ''' 32767 while rows go much higher.
    ''' </summary>
    Private mlNumRows As Integer

    '** for standard tab, resizing and changing **
    Private mbDirty As Boolean
    Private mbLoading As Boolean
    Private mbAutoClosing As Boolean
    ''' <summary>
    ''' With ReDim to mmMaxTabs as the upper bound, this array and mabTabDirty each get 39 flags,
    ''' indices 0 through 38, because VB array upper bounds are inclusive. Each flag starts False,
    ''' the default for Boolean.
    ''' </summary>
    Private mabTabLoaded() As Boolean
    Private mabTabDirty() As Boolean
    ''' <summary>
    ''' Two Short fields declared in one statement; both start at 0 until assigned.
    ''' </summary>
    Private miPracPrefInd, miSavedPracPrefInd As Short

    'Transaction Spread Sourc options
    Private masTransSpreadOptions(,) As String

    Private msASDefaultIncrement As String
    Private mbASAllowIntervalOverrides As Boolean

    Private mbForceUnload As Boolean

    Private mlChargeEntryMinRange As Int32
    Private mlChargeEntryMaxRange As Int32

    'ODBC Connection
    Private msDSN As String
    Private msDbUser As String
    Private msDbPassword As String

    Private miSpreadSourceIndex As Short

    '** for the AutoFlow tab **
    Private masAutoFlowLocations(,) As String
    Private masAutoFlowSequences(,) As String

    '** for HC access restore functionality **
    Private msDeleteID As String
    Private masUsers() As String

    Private msServiceCodes As String
    Private mbBHRoundingDirty As Boolean

    Private msCDCStartEndAgeSex(,) As String
    Private msOMOldCategoryName As String

    Private mbPreventBadDebtInd As Boolean
    Private mbPreventBadDebtIndDirty As Boolean

    Private masContactMethod(,) As String
    Private masNotificationPrefName(,) As String
    Private masEmail(,) As String
    Private masPortal(,) As String
    Private masContactPrefName(,) As String

    Private mbValidateContactMethod As Boolean

    ''' <summary>
    ''' All three flags start False, the VB default for Boolean fields, and stay so until code sets
    ''' them.
    ''' </summary>
    Private invalidMinStmtDollarAmount As Boolean
    Private invalidMinStmtPercentAmount As Boolean
    Private percentAmountTooLarge As Boolean

    Private mclstAutoFlow As ListBox.MITAREXListBox
    Private mclstHolidays As ListBox.MITAREXListBox
    Private mclstRptSvrRpts As ListBox.MITAREXListBox
    Private mclstTestsListing As ListBox.MITAREXListBox
    Private mclstChrgSubDef As ListBox.MITAREXListBox
    Private mclstDefaultReports As ListBox.MITAREXListBox
    Private mclstChgSeq As ListBox.MITAREXListBox
    Private mclstOMVacFavorites As ListBox.MITAREXListBox
    Private mclstOMLabPerfEnt As ListBox.MITAREXListBox
    Private mclstOMRadPerfEnt As ListBox.MITAREXListBox
    Private mclstOMCDCSchedule As ListBox.MITAREXListBox
    Private mclsMN As Galrano.Shared.MedNecAPI.MMCS_MN

    Private mclstMultipleRHIOs As ListBox.MITAREXListBox

    'Modifiers checkbox
    Private pCheck As Image
    Private pHide As Image
    Private mpHide As Image

    Private mdsResourcesHistory As System.Data.DataSet

#Region "Constants"

    'Constants used in CHARGES tab.
    Private Const mmChargeMidLevelRendering As String = "R"
    Private Const mmChargeMidLevelAllProv As String = "A"
    ''' <summary>
    ''' Aliases the rendering constant, so the default is "R" and follows any change made to
    ''' mmChargeMidLevelRendering.
    ''' </summary>
    Private Const mmChargeMidLevelDefault As String = mmChargeMidLevelRendering

    Private Const mmTabGeneral As Short = 0
    Private Const mmTabChart As Short = 1
    Private Const mmTabApptSched As Short = 2
    Private Const mmTabState As Short = 3
    Private Const mmTabInvoice As Short = 4
    Private Const mmTabBill As Short = 5
    Private Const mmTabBudget As Short = 6
    Private Const mmTabForms As Short = 7
    Private Const mmTabTranCodes As Short = 8
    Private Const mmTabReport As Short = 9
    Private Const mmTabEncounter As Short = 10
    Private Const mmTabAutoFlow As Short = 11
    Private Const mmTabAlerts As Short = 12
    Private Const mmTabData As Short = 13
    Private Const mmTabTasks As Short = 14
    Private Const mmTabPatient As Short = 15
    Private Const mmTabContractEdits As Short = 16
    Private Const mmTabERA As Short = 17
    Private Const mmTabLibraries As Short = 18
    Private Const mmTabPrinting As Short = 19
    Private Const mmTabClaims As Short = 20
    Private Const mmTabImaging As Short = 21
    Private Const mmTabExternal As Short = 22
    Private Const mmTabWaitList As Short = 23
    Private Const mmTabHolidays As Short = 24
    Private Const mmTabSlidingFee As Short = 25
    Private Const mmTabChargeEntry As Short = 26
    Private Const mmTabTrans As Short = 27
    Private Const mmTabETProcessing As Short = 28
    Private Const mmTabGalraNoEDI As Short = 29
    Private Const mmTabEMR As Short = 30
    Private Const mmTabMedications As Short = 31
    Private Const mmTabOrderModule As Short = 32
    Private Const mmTabTax As Short = 33
    Private Const mmTabPatientInfoBar As Short = 34
    Private Const mmTabRTS As Short = 35
    Private Const mmTabResources As Short = 36
    Private Const mmTabXchange As Short = 37
    Private Const mmTabPatientNotification As Short = 38
    ''' <summary>
    ''' Tied to the last tab constant, so it equals 38. A tab added after PatientNotification needs
    ''' this pointed at the new constant, or anything bounded by mmMaxTabs stops one tab short.
    ''' </summary>
    Private Const mmMaxTabs As Short = mmTabPatientNotification

    'Constants for SQL transactions
    Private Const mmSQLSaveBudgetInfo As Short = 2
    Private Const mmSQLSaveStateInfo As Short = 4
    Private Const mmSQLLoadBillInfo As Short = 5
    Private Const mmSQLSaveBillInfo As Short = 6
    Private Const mmSQLLoadTransInfo As Short = 7
    Private Const mmSQLSaveTransInfo As Short = 8
    Private Const mmSQLLoadInvInfo As Short = 9
    Private Const mmSQLSaveInvInfo As Short = 10
    Private Const mmSQLLoadFormsInfo As Short = 11
    Private Const mmSQLSaveFormsInfo As Short = 12
    Private Const mmSQLLoadReportInfo As Short = 13
    Private Const mmSQLSaveReportInfo As Short = 14

    ' Generic Identifiers
    Private Const mmSQLUpdate As Short = 15
    Private Const mmSQLLoad As Short = 16
    Private Const mmSQLSelect As Short = 17

    Private Const mmSQLLoadAlertsInfo As Short = 18
    Private Const mmSQLSaveAlertsInfo As Short = 19
    Private Const mmSQLLoadDataInfo As Short = 20
    Private Const mmSQLSaveDataInfo As Short = 21
    Private Const mmSQLSaveTasksInfo As Short = 23
    Private Const mmSQLLoadERAInfo As Short = 24
    Private Const mmSQLSaveASRequireInfo As Short = 26
    Private Const mmSQLSaveChartRequireInfo As Short = 27
    Private Const mmSQLDeleteFQHCAssociations As Short = 28
    Private Const mmSQLSaveRelationRequireInfo As Short = 29
    Private Const mmSQLSaveEDIInfo As Short = 30
    Private Const mmSQLSaveEMRInfo As Short = 31
    Private Const mmSQLLoadEMRInfo As Short = 32
    Private Const mmSQLSaveMedicationInfo As Short = 33
    Private Const mmSQLLoadMedicationInfo As Short = 34
    Private Const mmSQLLoadOrderModuleInfo As Short = 35
    Private Const mmSQLSaveOrderModuleInfo As Short = 36
    Private Const mmSQLSaveTaxInfo As Short = 37
    Private Const mmSQLSaveResourcesInfo As Short = 38
    Private Const mmSQLLoadResourcesInfo As Short = 39
    Private Const mmSQLLoadRHIOs As Short = 40
    Private Const mmSQLSaveRHIOs As Short = 41

    Private Const mmSpinLogout As Short = 0
    Private Const mmSpinApptRemind As Short = 1
    Private Const mmSpinBudgetLead As Short = 2
    Private Const mmSpinBudgetGrace As Short = 3
    Private Const mmSpinFormsCheckTop As Short = 4
    Private Const mmSpinFormsCheckLeft As Short = 5
    Private Const mmSpinFormsAddTop As Short = 6
    Private Const mmSpinFormsAddLeft As Short = 7
    Private Const mmSpinFormsRemitTop As Short = 8
    Private Const mmSpinFormsRemitLeft As Short = 9
    Private Const mmSpinBillHold As Short = 10
    Private Const mmSpinApptNotify As Short = 11
    Private Const mmSpinStmtDaysBetExist As Short = 12
    Private Const mmSpinStmtDaysBetNew As Short = 13
    Private Const mmSpinMinimize As Short = 14
    Private Const mmSpinWaitlistLeadTime As Short = 15
    ''' <summary>
    ''' Equals 15, the waitlist lead time index. The spin constants 16 through 19 below lie above
    ''' it, so a loop or array bounded by mmSpinMaxIndex leaves those four out.
    ''' </summary>
    Private Const mmSpinMaxIndex As Short = mmSpinWaitlistLeadTime

    Private Const mmSpinBudgetDefunct As Short = 16
    Private Const mmSpinBudgetMaxMon As Short = 17
    Private Const mmSpinBudgetTerminate As Short = 18

    Private Const mmSpinEhrLogoutMinutes As Short = 19

    ''' <summary>
    ''' Three distinct ordinals, 0, 1 and 2, so each of the three kinds gets its own index.
    ''' </summary>
    Private Const mmCheckBox As Short = 0
    Private Const mmQualifier As Short = 1
    Private Const mmDescription As Short = 2

#End Region

    'Globals used to identify the prefix of the practice preferences list view control.
    Private msPrefLabEntity As String
    Private msPrefRadEntity As String

    Private mbSortedAscending As Boolean

    'Context Actions
    Private mclstListing As GalraNo.Epm.Components.ListBox.MITAREXListBox
    ''' <summary>
    ''' Typed as the shared grid list view, unlike the MITAREXListBox fields above, so a different
    ''' set of members applies to it.
    ''' </summary>
    Private mclstview As GalraNo.Controls.Grids.NGListView

    'Globals for Behavioral Health
    Dim asSQLDataBHMin(,) As String
    ''' <summary>
    ''' Row count kept beside asSQLDataBHMin instead of being read from the array's bounds. An
    ''' Integer that starts at 0.
    ''' </summary>
    Dim lNumRowsBHMin As Integer

    ''' <summary>
    ''' Same array and row-count pairing as the fields above, for a second result set.
    ''' </summary>
    Dim asSQLDataBHRound(,) As String
    Dim lNumRowsBHRound As Integer

    'Globals for Wellsoft
    Dim mgExternal_id As String
    Dim mgEMPIUrl As String

End Class
