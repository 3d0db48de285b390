' Part of the report filter form, covering how it is built, a set of pass-through properties, and
' temp-table cleanup. The constructor hands its dependencies to the base form, builds the designer
' controls, and then calls InitControls. InitControls groups numbered designer controls into
' indexed arrays. It also initialises the column, sort, totals and temp-table list boxes against
' the same ODBC connection. Most properties only read or write a module-level flag that the caller
' sets before showing the form or reads afterwards. DropTempTable removes a temporary table from
' the main database and, when it lives on another server, from the report database too.
Imports System.Windows.Forms
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

#Region "Module level variable declarations"

    ''' <summary>
    ''' Built from the helper objects the base form holds; the constructor replaces it with a fresh
    ''' instance built from the same base fields.
    ''' </summary>
    Private mcReportMisc As New MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)

    Private mcReportFunctions As New MITAREXReportFunctions
    Private maDefaultSort(,) As Object
    Private mcHeader As New MITAREXReportHeader
    Private mcFooter As New MITAREXReportFooter

    Private msTempTable1 As String
    Private msTempTable2 As String
    Private msTempTable3 As String

    Private WithEvents mtmrLstClick As New Timer

    Private pCheck As New System.Drawing.Bitmap(1, 1)
    Private pHide As New System.Drawing.Bitmap(1, 1)

#End Region

    ''' <summary>
    ''' Only the misc and ODBC objects are required; the remaining dependencies default to Nothing
    ''' and pass straight through to the base constructor with two further Nothing arguments.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc,
                   ByVal oODBC As NGEPMCDB,
                   Optional ByVal oODBCRS As NGEPMCDB = Nothing,
                   Optional ByVal oPlaybook As MITAREXPlayBook = Nothing,
                   Optional ByVal oEventSettings As MITAREXEventSettings = Nothing,
                   Optional ByVal oSecurity As MITAREXSecurity = Nothing)
        MyBase.new(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)

        ' mbLoading stays True while the designer controls and list boxes are created and
        ' initialised. It is cleared only after positioning, so code that checks it can tell
        ' construction apart from user actions.
        mbLoading = True

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Must follow InitializeComponent, because InitControls registers designer-created
        ' controls such as _cboCustomFilterExp_0 into their arrays.
        InitControls()

        ' Only four of the arguments are copied into the gc fields; oODBCRS and oEventSettings
        ' reach this form only through the base constructor.
        gcMisc = oMisc
        gcODBC = oODBC
        gcPlaybook = oPlaybook
        gcSecurity = oSecurity

        ' Uses the m-prefixed fields filled by the base constructor, not the arguments directly.
        mcReportMisc = New MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)

        tabFilter.SizeMode = TabSizeMode.FillToRight

        _lstTempTable_0.Init(oMisc, oODBC)

        ' The mclst fields alias the designer list boxes, so Init below configures the visible
        ' controls themselves.
        mclstColumns = lstColumns
        mclstSort = lstSort
        mclstTotals = lstTotals

        mclstColumns.Init(oMisc, oODBC)
        mclstSort.Init(oMisc, oODBC)
        mclstTotals.Init(oMisc, oODBC)

        ' Manual start position is what lets the Left of -9999 take effect, so the window starts
        ' far off the visible desktop instead of centred.
        Me.StartPosition = FormStartPosition.Manual
        Me.Left = -9999

        lcODBC = oODBC

        mbLoading = False

        ' The find-next buttons on the filter, second-filter and sorting pages all start disabled
        ' once loading ends.
        cmdFindNext.Enabled = False
        CmdFilter2FindNexttext.Enabled = False
        CmdFindNextSorting.Enabled = False

    End Sub

    ''' <summary>
    ''' On Error Resume Next skips any failing line and runs the rest, so a control that fails to
    ''' register leaves only its own array entry unset, with no error raised.
    ''' </summary>
    Private Sub InitControls()
        On Error Resume Next
        cboCustomFilterExp = New MITAREXComboExArray()
        cboFilterDate = New MITAREXComboExArray()
        cboFilterSingleDate = New MITAREXComboExArray()
        cmdDemote = New MITAREXFpBtnArray()
        cmdDrill = New MITAREXFpBtnArray()
        cmdPromote = New MITAREXFpBtnArray()
        lstTempTable = New GalraNo.Epm.Components.ListBox.MITAREXListBoxArray()
        txtCustomBool = New MITAREXMaskedTextBoxExArray()
        txtCustomChar = New MITAREXMaskedTextBoxExArray()
        txtCustomDate = New MITAREXDateComboArray()
        txtCustomDecimal = New MITAREXMaskedNumericBoxExArray()
        txtCustomInt = New MITAREXMaskedNumericBoxExArray()
        txtCustomMoney = New MITAREXMaskedCurrencyBoxExArray()
        txtCustomCharTo = New MITAREXMaskedTextBoxExArray()
        txtCustomDateTo = New MITAREXDateComboArray()
        txtCustomDecimalTo = New MITAREXMaskedNumericBoxExArray()
        txtCustomIntTo = New MITAREXMaskedNumericBoxExArray()
        txtCustomMoneyTo = New MITAREXMaskedCurrencyBoxExArray()
        txtCustomDateTime = New MITAREXDateComboArray()
        txtCustomDateTimeTo = New MITAREXDateComboArray()
        txtFilterEndDate = New MITAREXDateComboArray()
        txtFilterStartDate = New MITAREXDateComboArray()
        txtSingleDate = New MITAREXDateComboArray()
        vseTab = New MITAREXTabPageArray()
        pnlIndicator = New MITAREXPanelArray()
        spnAge = New MITAREXSpinnerArray()

        ' Each SetIndex call places one numbered designer control at the given Short index.
        ' Callers can then reach, for example, cmdDemote(1) through the array instead of the
        ' individual control.
        cboCustomFilterExp.SetIndex(_cboCustomFilterExp_0, CType(0, Short))
        cboFilterDate.SetIndex(_cboFilterDate_0, CType(0, Short))
        cboFilterSingleDate.SetIndex(_cboFilterSingleDate_0, CType(0, Short))
        cmdDemote.SetIndex(_cmdDemote_0, CType(0, Short))
        cmdDemote.SetIndex(_cmdDemote_1, CType(1, Short))
        cmdDrill.SetIndex(_cmdDrill_0, CType(0, Short))
        cmdPromote.SetIndex(_cmdPromote_0, CType(0, Short))
        cmdPromote.SetIndex(_cmdPromote_1, CType(1, Short))
        lstTempTable.SetIndex(_lstTempTable_0, CType(0, Short))
        pnlIndicator.SetIndex(_pnlIndicator_0, CType(0, Short))
        spnAge.SetIndex(_spnAge_0, CType(0, Short))
        spnAge.SetIndex(_spnAge_1, CType(1, Short))
        txtCustomBool.SetIndex(_txtCustomBool_0, CType(0, Short))
        txtCustomChar.SetIndex(_txtCustomChar_0, CType(0, Short))
        txtCustomDate.SetIndex(_txtCustomDate_0, CType(0, Short))
        txtCustomDateTime.SetIndex(_txtCustomDateTime_0, CType(0, Short))
        txtCustomDateTimeTo.SetIndex(_txtCustomDateTimeTo_0, CType(0, Short))
        txtCustomDecimal.SetIndex(_txtCustomDecimal_0, CType(0, Short))
        txtCustomInt.SetIndex(_txtCustomInt_0, CType(0, Short))
        txtCustomMoney.SetIndex(_txtCustomMoney_0, CType(0, Short))
        txtCustomCharTo.SetIndex(_txtCustomCharTo_0, CType(0, Short))
        txtCustomDateTo.SetIndex(_txtCustomDateTo_0, CType(0, Short))
        txtCustomDecimalTo.SetIndex(_txtCustomDecimalTo_0, CType(0, Short))
        txtCustomIntTo.SetIndex(_txtCustomIntTo_0, CType(0, Short))
        txtCustomMoneyTo.SetIndex(_txtCustomMoneyTo_0, CType(0, Short))
        txtFilterEndDate.SetIndex(_txtFilterEndDate_0, CType(0, Short))
        txtFilterStartDate.SetIndex(_txtFilterStartDate_0, CType(0, Short))
        txtNumber.SetIndex(_txtNumber_0, CType(0, Short))
        txtNumber.SetIndex(_txtNumber_1, CType(1, Short))
        txtSingleDate.SetIndex(_txtSingleDate_0, CType(0, Short))
        ' Tab pages are registered out of order, but each position comes from the index argument,
        ' so pages 0 to 5 still land in their own slots.
        vseTab.SetIndex(_vseTab_2, CType(2, Short))
        vseTab.SetIndex(_vseTab_0, CType(0, Short))
        vseTab.SetIndex(_vseTab_1, CType(1, Short))
        vseTab.SetIndex(_vseTab_3, CType(3, Short))
        vseTab.SetIndex(_vseTab_4, CType(4, Short))
        vseTab.SetIndex(_vseTab_5, CType(5, Short))
        ' Runs only after every array has its members, so anything it sets up can address controls
        ' by index.
        Call InitCMUIControls()

    End Sub


#Region "Properties"
    ''' <summary>
    ''' Write-only. The caller sets it before use, and the form keeps it in mbIsReportSnapshot.
    ''' </summary>
    Public WriteOnly Property IsReportSnapshot() As Boolean
        Set(ByVal value As Boolean)
            mbIsReportSnapshot = value
        End Set
    End Property


    ''' <summary>
    ''' Exposed as Object, so callers must cast msReportFilters to whatever type they expect.
    ''' </summary>
    Public ReadOnly Property ReportFilters() As Object
        Get
            Return msReportFilters
        End Get
    End Property


    Public WriteOnly Property DisplayFilter() As Boolean
        Set(ByVal Value As Boolean)
            mbDisplayFilter = Value
        End Set
    End Property

    Public WriteOnly Property HideExcludeFilter() As Boolean
        Set(ByVal Value As Boolean)
            mbHideExcludeFilter = Value
        End Set
    End Property

    Public WriteOnly Property OverrideMaxAgeNbr() As Boolean
        Set(ByVal value As Boolean)
            mbOverrideMaxAgeNbr = value
        End Set
    End Property

    ''' <summary>
    ''' Reports mbFilter, which tells the caller whether the filter was changed.
    ''' </summary>
    Public ReadOnly Property FilterUpdated() As Boolean
        Get
            Return mbFilter
        End Get
    End Property

    ''' <summary>
    ''' Kept in mcMainAppSecurity, separate from the mcSecurity instance passed to the constructor.
    ''' </summary>
    Public WriteOnly Property MMSecurity() As MITAREXSecurity
        Set(ByVal value As MITAREXSecurity)
            mcMainAppSecurity = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the footer created at field declaration; the header setter below does the same for
    ''' mcHeader.
    ''' </summary>
    Public WriteOnly Property ReportFooter() As MITAREXReportFooter
        Set(ByVal value As MITAREXReportFooter)
            mcFooter = value
        End Set
    End Property

    Public WriteOnly Property ReportHeader() As MITAREXReportHeader
        Set(ByVal value As MITAREXReportHeader)
            mcHeader = value
        End Set
    End Property

    Public WriteOnly Property ReportProperties() As MITAREXRptProperties
        Set(ByVal value As MITAREXRptProperties)
            mcReportProperties = value
        End Set
    End Property

    ''' <summary>
    ''' Always returns False whatever the form's state.
    ''' </summary>
    Public ReadOnly Property ReportCancelledAppts() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Backed by mbReSaveReport and readable after the form closes.
    ''' </summary>
    Public Property ReportReMemorize() As Boolean
        Get
            Return mbReSaveReport
        End Get
        Set(ByVal value As Boolean)
            mbReSaveReport = value
        End Set
    End Property

    Public Property Cancelled() As Boolean
        Get
            Return mbCancelled
        End Get
        Set(ByVal value As Boolean)
            mbCancelled = value
        End Set
    End Property

    Public Property RunFromReportServer() As Boolean
        Get
            Return mbRunFromReportServer
        End Get
        Set(ByVal value As Boolean)
            mbRunFromReportServer = value
        End Set
    End Property

    Public Property Dirty() As Boolean
        Get
            Return mbDirty
        End Get
        Set(ByVal value As Boolean)
            mbDirty = value
        End Set
    End Property

    Public Property ReportCallBack() As Boolean
        Get
            Return mbCallBack
        End Get
        Set(ByVal value As Boolean)
            mbCallBack = value
        End Set
    End Property

    Public Property ReportDefinitions() As Boolean
        Get
            Return mbReportDefinitions
        End Get
        Set(ByVal value As Boolean)
            mbReportDefinitions = value
        End Set
    End Property

#End Region

#Region "Subs"


    ''' <summary>
    ''' Always drops the table on the main connection. The report connection gets a second drop only
    ''' if it exists, points at a different server, and has a database name. VB string comparison
    ''' treats Nothing and an empty string as equal, so an empty DBName also skips it. For example,
    ''' two connections on the same server lead to exactly one drop.
    ''' </summary>
    Private Sub DropTempTable(ByRef sTableName As String)
        mcODBC.DBDropTempTable(sTableName)
        If mcODBCRS IsNot Nothing Then
            If mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> Nothing Then
                mcODBCRS.DBDropTempTable(sTableName)
            End If
        End If
    End Sub

#End Region

End Class
