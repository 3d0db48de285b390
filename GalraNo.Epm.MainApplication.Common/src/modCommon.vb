' Holds the main application's shared state and routes requests for forms to feature assemblies
' that are loaded at run time. modCommon exposes service objects, licensing and session flags, and
' several helpers that are created on first read and then cached. Two of those helpers, gcBizModel
' and gcSigEvents, are built from other globals, so those globals must be assigned before the
' helpers are first read. Each form property answers a read by calling NGEPMObjectFactory. The
' factory's shared constructor loads the financial, printing and scheduling assemblies by name,
' creates one IEPMModule from each, and every Check function asks one of these modules for a form
' by its name string.
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Shared.PersonLookup
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.Tasks.Misc

''' <summary>
''' Members of a Module are implicitly Shared, so every global here is a single copy for the whole
''' process and can be used without qualifying it by the module name.
''' </summary>
Public Module modCommon
    ''' <summary>
    ''' Typed as Object, so calls made on it are resolved at run time rather than checked at compile
    ''' time.
    ''' </summary>
    Public gcSysInfo As Object
    ''' <summary>
    ''' This field and the ones down to gcBBPSupport are plain fields with no lazy creation. They
    ''' stay Nothing until other code assigns them. gcMisc, gcODBC, gcPlayBook, gcLicense and
    ''' gcAppHelper are also passed into the constructors of gcBizModel and gcSigEvents below.
    ''' </summary>
    Public gcLicense As ZENREROLicense
    Public gcMisc As MITAREXMisc
    Public gcODBC As NGEPMCDB
    Public gcAppHelper As MITAREXAppHelper
    Public gcPlayBook As MITAREXPlayBook
    Public gcEventSettings As MITAREXEventSettings
    Public gcTransMisc As MITAREXTransMisc
    Public gcBBPSupport As NGCBBPSupport
    ''' <summary>
    ''' Boolean globals start as False and change only when other code sets them.
    ''' </summary>
    Public gbMainAppLoading As Boolean

    Public gbPreventSync As Boolean
    Public gbSplitting As Boolean

    Public gbLowRes As Boolean
    Public gbLoggedOut As Boolean
    Public gbMetaFrame As Boolean

    Public gbICSLicensed As Boolean
    Public gbEMRLicensed As Boolean
    Public gbMedNecLicensed As Boolean

    Private _gcPersonLookup As ZENREROPersonLookup = Nothing
    Private _gcActivePatient As ZENREROActiveObject = Nothing
    Private _gcActiveAccount As ZENREROActiveObject = Nothing
    Private _gcPreviousPatients As ZENREROActiveObjects = Nothing
    Private _gcPreviousAccounts As ZENREROActiveObjects = Nothing
    Public gbCCOWInstalled As Boolean
    Public gbUseCCOW As Boolean

    ''' <summary>
    ''' Has the same type as gcODBC but is a separate slot. It is not created on demand, so it stays
    ''' Nothing until something assigns it.
    ''' </summary>
    Public gcODBCRS As NGEPMCDB = Nothing

    '-----------------------------------------------------------

#Region "Property MITAREXSecurity"
    ''' <summary>
    ''' Nothing here means the object has not been created yet; the getter below uses that to decide
    ''' when to build it.
    ''' </summary>
    Private _gcSecurity As MITAREXSecurity = Nothing

    ''' <summary>
    ''' Created on first read and cached after that. The setter replaces the cached object, and
    ''' assigning Nothing makes the next read build a fresh instance. gcCCOWMisc and gcTaskMisc
    ''' follow the same pattern.
    ''' </summary>
    Public Property gcSecurity() As MITAREXSecurity
        Get
            If _gcSecurity Is Nothing Then
                _gcSecurity = New MITAREXSecurity
            End If
            Return _gcSecurity
        End Get
        Set(ByVal value As MITAREXSecurity)
            _gcSecurity = value
        End Set
    End Property
#End Region

#Region "Property NGEPMCCCOWMisc"
    Private _gcCCOWMisc As NGEPMCCCOWMisc = Nothing

    Public Property gcCCOWMisc() As NGEPMCCCOWMisc
        Get
            If _gcCCOWMisc Is Nothing Then
                _gcCCOWMisc = New NGEPMCCCOWMisc
            End If
            Return _gcCCOWMisc
        End Get
        Set(ByVal value As NGEPMCCCOWMisc)
            _gcCCOWMisc = value
        End Set
    End Property
#End Region

#Region "Property MITAREXBizModel"
    Private _gcBizModel As MITAREXBizModel = Nothing

    ''' <summary>
    ''' The object is built once, from whatever the seven globals hold at the moment of the first
    ''' read. If gcMisc, gcODBC, gcPlayBook, gcLicense or gcAppHelper is still Nothing then, Nothing
    ''' is passed in. It remains in the cached object until gcBizModel is reassigned.
    ''' </summary>
    Public Property gcBizModel() As MITAREXBizModel
        Get
            If _gcBizModel Is Nothing Then
                ' Evaluating the arguments reads gcSecurity and gcSigEvents, so either of them is
                ' created here if it does not exist yet. gcSigEvents in turn captures the current
                ' gcMisc and gcODBC.
                _gcBizModel = New MITAREXBizModel(gcMisc, gcODBC, gcPlayBook, gcSecurity, gcLicense, gcSigEvents, gcAppHelper)
            End If
            Return _gcBizModel
        End Get
        Set(ByVal value As MITAREXBizModel)
            _gcBizModel = value
        End Set
    End Property
#End Region

#Region "Property MITAREXTaskMisc"
    Private _gcTaskMisc As MITAREXTaskMisc = Nothing

    Public Property gcTaskMisc() As MITAREXTaskMisc
        Get
            If _gcTaskMisc Is Nothing Then
                _gcTaskMisc = New MITAREXTaskMisc
            End If
            Return _gcTaskMisc
        End Get
        Set(ByVal value As MITAREXTaskMisc)
            _gcTaskMisc = value
        End Set
    End Property
#End Region

#Region "Property MITAREXSigEvents"
    Private _gcSigEvents As MITAREXSigEvents = Nothing

    ''' <summary>
    ''' Has the same ordering rule as gcBizModel: gcMisc and gcODBC are captured when this is first
    ''' read, and later changes to those globals do not reach the cached instance.
    ''' </summary>
    Public Property gcSigEvents() As MITAREXSigEvents
        Get
            If _gcSigEvents Is Nothing Then
                _gcSigEvents = New MITAREXSigEvents(gcMisc, gcODBC)
            End If
            Return _gcSigEvents
        End Get
        Set(ByVal value As MITAREXSigEvents)
            _gcSigEvents = value
        End Set
    End Property
#End Region

    Private _gSourceApplication As String

    ''' <summary>
    ''' Never returns Nothing. For example, after gSourceApplication = Nothing, the next read stores
    ''' String.Empty and returns it, so callers can use string members on the result without a null
    ''' check.
    ''' </summary>
    Public Property gSourceApplication() As String
        Get
            If _gSourceApplication Is Nothing Then
                _gSourceApplication = String.Empty
            End If
            Return _gSourceApplication
        End Get
        Set(ByVal value As String)
            _gSourceApplication = value
        End Set
    End Property

    '-----------------------------------------------------------

#Region "Common Forms (to prevent multiple instances of the same form)"
    ''' <summary>
    ''' These fields are Public because their matching properties below are WriteOnly, so other code
    ''' reads the stored form reference straight from the field.
    ''' </summary>
    Public _frmImageMaint As Object
    Public _frmImageMaintView As Object
    Public _frmGamma As Object
    Public _frmICSImageProps As Object
    Public _frmICSTwainScan As Object
    Public _frmViewer As Object
    Public _frmIndex As Object
    Public _frmBatchLedger As Object
    Public _frmBatchPosting As Object
    Public _frmAMBatches As Object
    Public _frmAMBatchGroupings As Object
    Public _frmPracBatchChange As Object
    Public _frmBatchLetters As Object
    Public _frmAutoFlow As Object
    ''' <summary>
    ''' From here down the fields are Private, and the matching properties are readable. Their
    ''' getters do not return these fields.
    ''' </summary>
    Private _frmPaymentEntry As Object
    Private _frmPatientDiscount As Object
    Private _frmItemizedBill As Object
    Private _frmAccountListNonModal As Object
    Private _frmWaitListPatient As Object
    Private _frmRentalInfoList As Object
    Private _frmStatementOptions As Object
    Private _frmBudgetStatements As Object
    Private _frmBalanceControl As Object
    Private _frmAccount As Object
    Private _frmAccountList As Object
    Private _frmChart As Object
    Private _frmInvoiceOptions As Object
    Private _frmChargeEntry As Object
    Private _frmBudgetPrepayDetail As Object
    Private _frmAdvisor As Object
    Private _frmBudgetLetters As Object
    Private _frmWaitListLookup As Object
    Private _frmWaitListItem As Object
    Private _frmApptConflicts As Object
    Private _frmScheduler As Object
    Private _frmApptReminders As Object
    Private _frmApptList As Object
    Private _frmApptRecur As Object
    Private _frmApptSearch As Object
    Private _frmApptDtl As Object
    Private _frmApptConfirmation As Object
    Private _frmSchAdmin As Object
    Private _frmFeeTicketDlg As Object
    Private _frmFormCriteria As Object
    Private _frmFormList As Object
    Private _frmLabelPrint As Object
    Private _frmLabelDesignSort As Object
    Private _frmLabelDialog As Object
    Private _frmFeeTicket As Object
    Private _frmPrintOptions As Object
    Private _frmReceiptDialog As Object

    ''' <summary>
    ''' Assigning stores the reference in _frmImageMaint. Reading it back goes through that public
    ''' field, since this property has no getter. The next six properties work the same way.
    ''' </summary>
    Public WriteOnly Property frmImageMaint() As Object
        Set(ByVal Value As Object)
            _frmImageMaint = Value
        End Set
    End Property
    Public WriteOnly Property frmImageMaintView() As Object
        Set(ByVal Value As Object)
            _frmImageMaintView = Value
        End Set
    End Property
    Public WriteOnly Property frmGamma() As Object
        Set(ByVal Value As Object)
            _frmGamma = Value
        End Set
    End Property
    Public WriteOnly Property frmICSImageProps() As Object
        Set(ByVal Value As Object)
            _frmICSImageProps = Value
        End Set
    End Property
    Public WriteOnly Property frmICSTwainScan() As Object
        Set(ByVal Value As Object)
            _frmICSTwainScan = Value
        End Set
    End Property
    Public WriteOnly Property frmViewer() As Object
        Set(ByVal Value As Object)
            _frmViewer = Value
        End Set
    End Property
    Public WriteOnly Property frmIndex() As Object
        Set(ByVal Value As Object)
            _frmIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Each read calls the factory, which asks the loaded financial module for the form by name. A
    ''' write only updates _frmBatchLedger, which the getter does not consult. The first read of any
    ''' such property runs NGEPMObjectFactory's shared constructor, which loads the three feature
    ''' assemblies.
    ''' </summary>
    Public Property frmBatchLedger() As Object
        Get
            Return NGEPMObjectFactory.CheckBatchLedger()
        End Get
        Set(ByVal Value As Object)
            _frmBatchLedger = Value
        End Set
    End Property
    Public Property frmBatchPosting() As Object
        Get
            Return NGEPMObjectFactory.CheckBatchPosting()
        End Get
        Set(ByVal Value As Object)
            _frmBatchPosting = Value
        End Set
    End Property
    ''' <summary>
    ''' This auto-implemented property is both readable and writable, and it is the storage that the
    ''' frmAMQuickBatch setter writes to.
    ''' </summary>
    Public Property _frmAMQuickBatch As Object
    Public Property frmAMQuickBatch() As Object
        Get
            ' The factory function has a plural name, but it asks the financial module for the
            ' form named "frmAMQuickBatch".
            Return NGEPMObjectFactory.CheckAMQuickBatches()
        End Get
        Set(ByVal Value As Object)
            _frmAMQuickBatch = Value
        End Set
    End Property
    Public Property frmAMBatches() As Object
        Get
            Return NGEPMObjectFactory.CheckAMBatches()
        End Get
        Set(ByVal Value As Object)
            _frmAMBatches = Value
        End Set
    End Property
    Public Property frmAMBatchGroupings() As Object
        Get
            Return NGEPMObjectFactory.CheckAMBatchGroupings()
        End Get
        Set(ByVal Value As Object)
            _frmAMBatchGroupings = Value
        End Set
    End Property
    Public Property frmPracBatchChange() As Object
        Get
            ' This is the one form property whose read ends in CreateForm rather than GetForm.
            Return NGEPMObjectFactory.CheckPracBatchChange()
        End Get
        Set(ByVal Value As Object)
            _frmPracBatchChange = Value
        End Set
    End Property
    Public Property frmBatchLetters() As Object
        Get
            Return NGEPMObjectFactory.CheckBatchLetters()
        End Get
        Set(ByVal Value As Object)
            _frmBatchLetters = Value
        End Set
    End Property
    Public Property frmAutoFlow() As Object
        Get
            Return NGEPMObjectFactory.CheckAutoFlow()
        End Get
        Set(ByVal Value As Object)
            _frmAutoFlow = Value
        End Set
    End Property
    ''' <summary>
    ''' Properties from here through frmAdvisor and frmBudgetLetters are answered by the financial
    ''' module. Scheduling and printing forms follow further down.
    ''' </summary>
    Public Property frmPaymentEntry() As Object
        Get
            Return NGEPMObjectFactory.CheckPaymentEntry()
        End Get
        Set(ByVal Value As Object)
            _frmPaymentEntry = Value
        End Set
    End Property
    Public Property frmPatientDiscount() As Object
        Get
            Return NGEPMObjectFactory.CheckPatientDiscount()
        End Get
        Set(ByVal Value As Object)
            _frmPatientDiscount = Value
        End Set
    End Property
    Public Property frmItemizedBill() As Object
        Get
            Return NGEPMObjectFactory.CheckItemizedBill()
        End Get
        Set(ByVal Value As Object)
            _frmItemizedBill = Value
        End Set
    End Property
    Public Property frmAccountListNonModal() As Object
        Get
            Return NGEPMObjectFactory.CheckAccountListNonModal()
        End Get
        Set(ByVal Value As Object)
            _frmAccountListNonModal = Value
        End Set
    End Property
    Public Property frmWaitListPatient() As Object
        Get
            Return NGEPMObjectFactory.CheckWaitlistPatient()
        End Get
        Set(ByVal Value As Object)
            _frmWaitListPatient = Value
        End Set
    End Property
    Public Property frmRentalInfoList() As Object
        Get
            Return NGEPMObjectFactory.CheckRentalInfoList()
        End Get
        Set(ByVal Value As Object)
            _frmRentalInfoList = Value
        End Set
    End Property
    Public Property frmStatementOptions() As Object
        Get
            Return NGEPMObjectFactory.CheckStatementOptions()
        End Get
        Set(ByVal Value As Object)
            _frmStatementOptions = Value
        End Set
    End Property
    Public Property frmBudgetStatements() As Object
        Get
            Return NGEPMObjectFactory.CheckBudgetStatements()
        End Get
        Set(ByVal Value As Object)
            _frmBudgetStatements = Value
        End Set
    End Property
    Public Property frmBalanceControl() As Object
        Get
            Return NGEPMObjectFactory.CheckBalanceControl()
        End Get
        Set(ByVal Value As Object)
            _frmBalanceControl = Value
        End Set
    End Property
    ''' <summary>
    ''' CheckAccount is Friend, so code outside this assembly reaches the account form only through
    ''' this public property. frmBudgetPrepayDetail, frmBudgetLetters and frmItemizedBill work the
    ''' same way.
    ''' </summary>
    Public Property frmAccount() As Object
        Get
            Return NGEPMObjectFactory.CheckAccount()
        End Get
        Set(ByVal Value As Object)
            _frmAccount = Value
        End Set
    End Property
    Public Property frmAccountList() As Object
        Get
            Return NGEPMObjectFactory.CheckAccountList()
        End Get
        Set(ByVal Value As Object)
            _frmAccountList = Value
        End Set
    End Property
    Public Property frmChart() As Object
        Get
            Return NGEPMObjectFactory.CheckChart()
        End Get
        Set(ByVal Value As Object)
            _frmChart = Value
        End Set
    End Property
    Public Property frmInvoiceOptions() As Object
        Get
            Return NGEPMObjectFactory.CheckInvoiceOptions()
        End Get
        Set(ByVal Value As Object)
            _frmInvoiceOptions = Value
        End Set
    End Property
    Public Property frmChargeEntry() As Object
        Get
            Return NGEPMObjectFactory.CheckChargeEntry()
        End Get
        Set(ByVal Value As Object)
            _frmChargeEntry = Value
        End Set
    End Property
    Public Property frmBudgetPrepayDetail() As Object
        Get
            Return NGEPMObjectFactory.CheckBudgetPrepayDetail()
        End Get
        Set(ByVal Value As Object)
            _frmBudgetPrepayDetail = Value
        End Set
    End Property
    Public Property frmAdvisor() As Object
        Get
            Return NGEPMObjectFactory.CheckAdvisor()
        End Get
        Set(ByVal Value As Object)
            _frmAdvisor = Value
        End Set
    End Property
    Public Property frmBudgetLetters() As Object
        Get
            Return NGEPMObjectFactory.CheckBudgetLetters()
        End Get
        Set(ByVal Value As Object)
            _frmBudgetLetters = Value
        End Set
    End Property
    Public Property frmWaitListLookup() As Object
        Get
            Return NGEPMObjectFactory.CheckWaitlistLookup()
        End Get
        Set(ByVal Value As Object)
            _frmWaitListLookup = Value
        End Set
    End Property
    Public Property frmWaitListItem() As Object
        Get
            Return NGEPMObjectFactory.CheckWaitlistItem()
        End Get
        Set(ByVal Value As Object)
            _frmWaitListItem = Value
        End Set
    End Property
    ''' <summary>
    ''' Appointment, wait-list and scheduler forms are answered by the scheduling module.
    ''' </summary>
    Public Property frmApptConflicts() As Object
        Get
            Return NGEPMObjectFactory.CheckApptConflicts()
        End Get
        Set(ByVal Value As Object)
            _frmApptConflicts = Value
        End Set
    End Property
    Public Property frmScheduler() As Object
        Get
            Return NGEPMObjectFactory.CheckScheduler()
        End Get
        Set(ByVal Value As Object)
            _frmScheduler = Value
        End Set
    End Property
    Public Property frmApptReminders() As Object
        Get
            Return NGEPMObjectFactory.CheckApptReminders()
        End Get
        Set(ByVal Value As Object)
            _frmApptReminders = Value
        End Set
    End Property
    Public Property frmApptList() As Object
        Get
            Return NGEPMObjectFactory.CheckApptList()
        End Get
        Set(ByVal Value As Object)
            _frmApptList = Value
        End Set
    End Property
    Public Property frmApptRecur() As Object
        Get
            Return NGEPMObjectFactory.CheckApptRecur()
        End Get
        Set(ByVal Value As Object)
            _frmApptRecur = Value
        End Set
    End Property
    Public Property frmApptSearch() As Object
        Get
            Return NGEPMObjectFactory.CheckApptSearch()
        End Get
        Set(ByVal Value As Object)
            _frmApptSearch = Value
        End Set
    End Property
    Public Property frmApptDtl() As Object
        Get
            Return NGEPMObjectFactory.CheckApptDtl()
        End Get
        Set(ByVal Value As Object)
            _frmApptDtl = Value
        End Set
    End Property
    Public Property frmApptConfirmation() As Object
        Get
            Return NGEPMObjectFactory.CheckApptConfirmation()
        End Get
        Set(ByVal Value As Object)
            _frmApptConfirmation = Value
        End Set
    End Property
    Public Property frmSchAdmin() As Object
        Get
            Return NGEPMObjectFactory.CheckSchAdmin()
        End Get
        Set(ByVal Value As Object)
            _frmSchAdmin = Value
        End Set
    End Property
    ''' <summary>
    ''' Fee ticket, form, label, print option, statement and receipt forms are answered by the
    ''' printing module.
    ''' </summary>
    Public Property frmFeeTicketDlg() As Object
        Get
            Return NGEPMObjectFactory.CheckFeeTicketDlg()
        End Get
        Set(ByVal Value As Object)
            _frmFeeTicketDlg = Value
        End Set
    End Property
    Public Property frmFormCriteria() As Object
        Get
            Return NGEPMObjectFactory.CheckFormCriteria()
        End Get
        Set(ByVal Value As Object)
            _frmFormCriteria = Value
        End Set
    End Property
    Public Property frmFormList() As Object
        Get
            Return NGEPMObjectFactory.CheckFormList()
        End Get
        Set(ByVal Value As Object)
            _frmFormList = Value
        End Set
    End Property
    Public Property frmLabelPrint() As Object
        Get
            Return NGEPMObjectFactory.CheckLabelPrint()
        End Get
        Set(ByVal Value As Object)
            _frmLabelPrint = Value
        End Set
    End Property
    Public Property frmLabelDesignSort() As Object
        Get
            Return NGEPMObjectFactory.CheckLabelDesignSort()
        End Get
        Set(ByVal Value As Object)
            _frmLabelDesignSort = Value
        End Set
    End Property
    Public Property frmLabelDialog() As Object
        Get
            Return NGEPMObjectFactory.CheckLabelDialog()
        End Get
        Set(ByVal Value As Object)
            _frmLabelDialog = Value
        End Set
    End Property
    Public Property frmFeeTicket() As Object
        Get
            Return NGEPMObjectFactory.CheckFeeTicket()
        End Get
        Set(ByVal Value As Object)
            _frmFeeTicket = Value
        End Set
    End Property
    Public Property frmPrintOptions() As Object
        Get
            Return NGEPMObjectFactory.CheckPrintOptions()
        End Get
        Set(ByVal Value As Object)
            _frmPrintOptions = Value
        End Set
    End Property
    Public Property frmReceiptDialog() As Object
        Get
            Return NGEPMObjectFactory.CheckReceiptDialog()
        End Get
        Set(ByVal Value As Object)
            _frmReceiptDialog = Value
        End Set
    End Property

#End Region



End Module

''' <summary>
''' This is the contract that each dynamically created feature object must meet. Both members take a
''' form name string such as "frmChart" and return the form as Object, so callers work with it
''' late-bound.
''' </summary>
Public Interface IEPMModule
    Function GetForm(ByVal sName As String) As Object
    Function CreateForm(ByVal sName As String) As Object

End Interface

''' <summary>
''' Maps each form to the feature module that owns it. It holds no form state of its own; every call
''' forwards a fixed name string to one of the three modules.
''' </summary>
Public Class NGEPMObjectFactory
    ''' <summary>
    ''' These fields are public and writable, so other code can replace a module after
    ''' initialization. Every Check function dereferences its field directly, so a module left as
    ''' Nothing raises a NullReferenceException when that Check function is called.
    ''' </summary>
    Public Shared moFinancial As IEPMModule = Nothing
    Public Shared moPrinting As IEPMModule = Nothing
    Public Shared moScheduling As IEPMModule = Nothing
    ''' <summary>
    ''' The shared constructor runs once, before the first access to any shared member. If loading
    ''' or creating a module throws here, later uses of the class fail with a
    ''' TypeInitializationException for the rest of the process.
    ''' </summary>
    Shared Sub New()
        Dim asm As System.Reflection.Assembly
        If moFinancial Is Nothing Then
            ' Loads the assembly by its display name. Assembly.Load throws if that assembly cannot
            ' be found.
            asm = System.Reflection.Assembly.Load("GalraNo.Epm.MainApplication.Financial")
            ' CreateInstance returns Nothing when the type name is not found in the assembly. The
            ' created object is converted to IEPMModule on assignment, so it must implement that
            ' interface.
            moFinancial = asm.CreateInstance("GalraNo.Epm.MainApplication.Financial.NGEPMFinancialObjects")
        End If

        If moPrinting Is Nothing Then
            asm = System.Reflection.Assembly.Load("GalraNo.Epm.MainApplication.Printing")
            moPrinting = asm.CreateInstance("GalraNo.Epm.MainApplication.Printing.NGEPMPrintingObjects")

        End If

        If moScheduling Is Nothing Then
            asm = System.Reflection.Assembly.Load("GalraNo.Epm.MainApplication.Scheduling")
            moScheduling = asm.CreateInstance("GalraNo.Epm.MainApplication.Scheduling.NGEPMSchedulingObjects")
        End If

    End Sub

    ''' <summary>
    ''' Each Check function is a single lookup by exact form name. The string must match a name that
    ''' the target module recognizes, because nothing here validates it.
    ''' </summary>
    Public Shared Function CheckRentalInfoList() As Object
        Return moFinancial.GetForm("frmRentalInfoList")
    End Function

    Public Shared Function CheckPaymentEntry() As Object
        Return moFinancial.GetForm("frmPaymentEntry")
    End Function

    Public Shared Function CheckPatientDiscount() As Object
        Return moFinancial.GetForm("frmPatientDiscount")
    End Function

    Public Shared Function CheckChart() As Object
        Return moFinancial.GetForm("frmChart")
    End Function

    Public Shared Function CheckBalanceControl() As Object
        Return moFinancial.GetForm("frmBalanceControl")
    End Function

    Public Shared Function CheckAccountList() As Object
        Return moFinancial.GetForm("frmAccountList")
    End Function

    Public Shared Function CheckInvoiceOptions() As Object
        Return moFinancial.GetForm("frmInvoiceOptions")
    End Function

    ''' <summary>
    ''' Friend scope limits direct callers to this assembly. The matching modCommon properties are
    ''' public, so they expose the form to outside code.
    ''' </summary>
    Friend Shared Function CheckAccount() As Object
        Return moFinancial.GetForm("frmAccount")
    End Function

    Friend Shared Function CheckBudgetPrepayDetail() As Object
        Return moFinancial.GetForm("frmBudgetPrepayDetail")
    End Function

    Public Shared Function CheckAccountListNonModal() As Object
        Return moFinancial.GetForm("frmAccountListNonModal")
    End Function

    Friend Shared Function CheckBudgetLetters() As Object
        Return moFinancial.GetForm("frmBudgetLetters")
    End Function

    Friend Shared Function CheckItemizedBill() As Object
        Return moFinancial.GetForm("frmItemizedBill")
    End Function

    Public Shared Function CheckAdvisor() As Object
        Return moFinancial.GetForm("frmAdvisor")
    End Function

    Public Shared Function CheckChargeEntry() As Object
        Return moFinancial.GetForm("frmChargeEntry")

    End Function
    Public Shared Function CheckBatchLedger() As Object
        Return moFinancial.GetForm("frmBatchLedger")

    End Function
    Public Shared Function CheckBatchLetters() As Object
        Return moFinancial.GetForm("frmBatchLetters")

    End Function
    Public Shared Function CheckBatchPosting() As Object
        Return moFinancial.GetForm("frmBatchPosting")

    End Function
    Public Shared Function CheckAutoFlow() As Object
        Return moFinancial.GetForm("frmAutoFlow")

    End Function
    ''' <summary>
    ''' The name passed is singular, unlike this function's name, and it matches the field
    ''' _frmAMQuickBatch.
    ''' </summary>
    Public Shared Function CheckAMQuickBatches() As Object
        Return moFinancial.GetForm("frmAMQuickBatch")

    End Function
    Public Shared Function CheckAMBatches() As Object
        Return moFinancial.GetForm("frmAMBatches")

    End Function

    Public Shared Function CheckAMBatchGroupings() As Object
        Return moFinancial.GetForm("frmAMBatchGroupings")

    End Function
    Public Shared Function CheckPracBatchChange() As Object
        ' Calls CreateForm instead of GetForm, so this form goes through a different member of the
        ' financial module's IEPMModule than every other financial lookup.
        Return moFinancial.CreateForm("frmPracBatchChange")

    End Function


    ''' <summary>
    ''' The scheduling lookups that follow all use GetForm on moScheduling.
    ''' </summary>
    Public Shared Function CheckScheduler() As Object
        Return moScheduling.GetForm("frmScheduler")
    End Function

    Public Shared Function CheckWaitlistItem() As Object
        Return moScheduling.GetForm("frmWaitListItem")
    End Function

    Public Shared Function CheckWaitlistPatient() As Object
        Return moScheduling.GetForm("frmWaitListPatient")
    End Function

    Public Shared Function CheckWaitlistLookup() As Object
        Return moScheduling.GetForm("frmWaitListLookup")
    End Function

    Public Shared Function CheckApptSearch() As Object
        Return moScheduling.GetForm("frmApptSearch")
    End Function

    Public Shared Function CheckSchAdmin() As Object
        Return moScheduling.GetForm("frmSchAdmin")
    End Function

    Public Shared Function CheckApptList() As Object
        Return moScheduling.GetForm("frmApptList")
    End Function

    Public Shared Function CheckApptConflicts() As Object
        Return moScheduling.GetForm("frmApptConflicts")
    End Function

    Public Shared Function CheckApptReminders() As Object
        Return moScheduling.GetForm("frmApptReminders")
    End Function

    Public Shared Function CheckApptRecur() As Object
        Return moScheduling.GetForm("frmApptRecur")
    End Function

    Public Shared Function CheckApptDtl() As Object
        Return moScheduling.GetForm("frmApptDtl")
    End Function

    Public Shared Function CheckApptConfirmation() As Object
        Return moScheduling.GetForm("frmApptConfirmation")
    End Function

    ''' <summary>
    ''' The printing lookups that follow all use GetForm on moPrinting, except CheckTestNextMDjm,
    ''' which goes to moScheduling.
    ''' </summary>
    Public Shared Function CheckFormCriteria() As Object
        Return moPrinting.GetForm("frmFormCriteria")
    End Function

    Public Shared Function CheckFormList() As Object
        Return moPrinting.GetForm("frmFormList")
    End Function

    Public Shared Function CheckLabelDialog() As Object
        Return moPrinting.GetForm("frmLabelDialog")
    End Function

    Public Shared Function CheckFeeTicket() As Object
        Return moPrinting.GetForm("frmFeeTicket")
    End Function

    Public Shared Function CheckFeeTicketDlg() As Object
        Return moPrinting.GetForm("frmFeeTicketDlg")
    End Function

    Public Shared Function CheckLabelPrint() As Object
        Return moPrinting.GetForm("frmLabelPrint")
    End Function

    Public Shared Function CheckLabelDesignSort() As Object
        Return moPrinting.GetForm("frmLabelDesignSort")
    End Function

    Public Shared Function CheckPrintOptions() As Object
        Return moPrinting.GetForm("frmPrintOptions")
    End Function

    ''' <summary>
    ''' Asks the scheduling module for "frmTestNextMDjm", even though it sits among the printing
    ''' lookups.
    ''' </summary>
    Public Shared Function CheckTestNextMDjm() As Object
        Return moScheduling.GetForm("frmTestNextMDjm")
    End Function

    ''' <summary>
    ''' Statement options and budget statements come from the printing module, while the related
    ''' frmBudgetLetters comes from the financial module.
    ''' </summary>
    Public Shared Function CheckStatementOptions() As Object
        Return moPrinting.GetForm("frmStatementOptions")
    End Function

    Public Shared Function CheckBudgetStatements() As Object
        Return moPrinting.GetForm("frmBudgetStatements")
    End Function

    Public Shared Function CheckReceiptDialog() As Object
        Return moPrinting.GetForm("frmReceiptDialog")
    End Function

End Class

#Region "Common Enums"
''' <summary>
''' Because this is a Module, the enum can be used as AutoFlowMode without qualification wherever
''' this namespace is imported.
''' </summary>
Public Module NGEPMFinancialCommon
    ''' <summary>
    ''' With no explicit values, mmAFCheckInMode is 0 and mmAFCheckOutMode is 1. Code that stores or
    ''' compares these as integers relies on that order.
    ''' </summary>
    Public Enum AutoFlowMode
        mmAFCheckInMode
        mmAFCheckOutMode
    End Enum
End Module
#End Region

#Region "Common Classes"

#End Region
