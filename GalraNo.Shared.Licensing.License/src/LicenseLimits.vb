' Declares enumerations for database kinds, license limits, products and limit kinds, plus two
' property-bag classes that carry one limit or one product through licensing code. ZENREROLimit
' holds a limit's identity, its value as text, a running count and two SQL strings, classed by a
' LimitType; ZENREROProduct holds a product's identity, limits text, key and validation flags,
' with ParentProduct pointing into the Product enum. Neither class does work of its own: callers
' set properties and read them back, and the constructors fix the starting state. Several enums
' hold aliases that share a value with an earlier member, so turning a value back into a name may
' give either name. Option Strict On bars implicit narrowing, so conversions between integers and
' these enums must be written out.
Option Strict On


''' <summary>
''' Implicit values, so ngSqlServer is 0 and ngOracle is 1.
''' </summary>
Public Enum DBMS
    ngSqlServer
    ngOracle
End Enum

''' <summary>
''' Members up to ngPOPHProvider take implicit values from 0, so ngPOPHProvider is 60; any insertion
''' above it renumbers everything after it.
''' </summary>
Public Enum Limit
    ngEPMEnterprise
    ngEPMPractice
    ngEPMProvider
    ngEPMUser
    ngEMREnterprise
    ngEMRPractice
    ngEMRProvider
    ngEMRUser
    ngMNEnterprise
    ngMNPractice
    ngMCConnection
    ngPDAProvider
    ngEPMPartTimeProvider
    ngEMRPartTimeProvider
    ngEASEnterprise
    ngEASPractice
    ngEASProvider
    ngEASUser
    ngEASPartTimeProvider
    ngEPMWorkstation
    ngEMRWorkstation
    ngEASWorkstation
    ngEPMMidLevelProvider
    ngEMRMidLevelProvider
    ngRTSEnterprise
    ngRTSPractice
    ngRTSProvider
    ngICSUser
    ngICSWorkstation
    ngOPTIKWorkstation
    ngNEXTMDProvider
    ngICSRemoteScanningWorkstation
    ngPDAEnterprise
    ngPDAPractice
    ngPDAUser
    ngEMRExpressEnterprise
    ngEMRExpressPractice
    ngEMRExpressProvider
    ngEMRExpressUser
    ngEMRExpressPartTimeProvider
    ngEMRExpressWorkstation
    ngEMRExpressMidLevelProvider
    ngPATEDProvider
    ngFORMProvider
    ngRTFFMProvider
    ngICSBar
    ngPatientSyncProvider
    ngDashboardUser
    ngExternalEditsPractice
    ngICSBarcodeWorkstation
    ngICSOCRUser
    ngICSOCRWorkstation
    ngNEXTMDRTSProvider
    ngDashboardProvider
    ngMobileUser
    ngHWPatInstProvider
    ngDashboardPartTimeProvider
    ngDashboardMidLevelProvider
    ngEMDPedsProvider
    ngRTAPractice
    ngPOPHProvider
    ' Another version's names (100 EligibilityReferral): the RTS provider limit; the products limit has
    ' no counterpart here.
    RtsProviders = ngRTSProvider
    ''' <summary>
    ''' Far above the implicit range, so it cannot clash with any member counted from 0.
    ''' </summary>
    PRODUCTS = 9601
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    AdvisorStations = 200001
    BarcodeEngineStations = 200002
    Enable = 200003
    Print_Letter = 200004
End Enum

''' <summary>
''' ngUndefined is -1, so ngEPM is 0 and the implicit values run up to ngNextPenPrint = 47. Inserting
''' a member above ngNextPenPrint shifts every implicit value after it.
''' </summary>
Public Enum Product
    ngUndefined = -1
    ngEPM
    ngEMR
    ngPDA
    ngMedicalNecessity
    ngManagedCareServer
    ngPatientEducation
    ngEAS
    ngZENDAVOConversionUtil
    ngNextMD
    ngChangeOfAddressUpdate
    ngCCIEdits
    ngICS
    ngBasicChartTracking
    ngAdvancedChartTracking
    ngOptik
    ngICSRemoteScanning
    ngGalraNoEMRExpress
    ngDocumentFormat
    ngDocumentImportExport
    ngTemplateEditor
    ngTemplateImportExport
    ngFaxing
    ngFormularies
    ngACPPIER
    ngRTFFileMonitor
    ngImaging
    ngRegionEditor
    ngNoteMonitor
    ngICSBarcode
    ngICSOCR
    ngVisionWeb
    ngPatientSync
    ngExternal3MEditsLevel1
    ngDashboard
    ngAuditReportingTool
    ngNextMDRTScheduling
    ngMobile
    ngHWPatientInstructions
    ngEMDPeds
    ngRTA
    ngRHI
    ngEDR
    ngNPD
    ngNPP
    ngPopHealth
    ngPatReg
    ngNextPenDesktop
    ngNextPenPrint

    ''' <summary>
    ''' Explicit jump: values 48 to 90 are unused, and ngFinancials through ngReportSvr follow
    ''' on as 92 to 98.
    ''' </summary>
    ngRosettaMgmt = 91

    ngFinancials
    ngClinicals
    ngRosettaHolding
    ngFileMaintenance
    NGSystemAdmin
    ngBBPManager
    ngReportSvr
    ' Other versions' names (113 BusinessModel): the practice-management, clinical and managed-care
    ' products.
    EPM = ngEPM
    EMR = ngEMR
    mmProductManCare = ngManagedCareServer
    ''' <summary>
    ''' Explicit 100 restarts counting, so ART becomes 101 and GalraNoFamilyHealthDx 121.
    ''' </summary>
    ngKBMUpgradeUtility = 100

    ' Products the sign-on (110) names that have no ng member: 101 onward
    ART
    Galrano
    NGA
    PP
    EO
    Terminaltrack
    Voice
    Prelude
    EOLite
    ADMN
    ADTR
    SCAN
    GalraNoPLSR
    GalraNoDX
    MobileNG1stEndeavor
    Enterprise
    EnterpriseAdmin
    GalraNoEnterpriseDx
    GalraNoFamilyHealthMaintenance
    GalraNoFamilyHealthMobile
    GalraNoFamilyHealthDx
    ' The ambulatory product that appointment confirmation checks (137 SchedulingMisc).
    AMB
    ' The product the Rosetta management console (190) logs in to.
    NGEnterprise
    ' Real-time eligibility and referral as 100 EligibilityReferral names it; no counterpart here.
    Rts = 9601
    ' The in-patient clinical product, checked beside the clinical one (113 BusinessModel).
    InPatientEMR
    ' Person lookup (094): names its screens use.
    Insurance_Node = 9401
    ngCharting = 9402
    ngDocuSys = 9403
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    ElectronicHealthRecord = ngEMR
    ''' <summary>
    ''' ngImaging sits 25 places after ngEPM, so Imaging is 25; OCR follows the same way as 29.
    ''' </summary>
    Imaging = ngImaging
    OCR = ngICSOCR
    PracticeManagement = ngEPM
    ''' <summary>
    ''' Account to pPTEVB run 200001 to 200014; the Limit enum uses the same numbers for different
    ''' names, but the two enums never compare directly.
    ''' </summary>
    Account = 200001
    AdministrativeForms = 200002
    EOB_ImageRedact_Pkg = 200003
    EPM_BARCODE = 200004
    Inventory = 200005
    MIL = 200006
    ModifyV3Search = 200007
    NGEScanning = 200008
    Security = 200009
    Template_Design = 200010
    ngEPMAdvisor = 200011
    ngICSBarcodeEngine = 200012
    pImaging2 = 200013
    pPTEVB = 200014
    ' Another version's names (010 ReportDesigner): no product above stands for it; a new value.
    MaintenanceUtilities = 10001
    ' The Rosetta holding tank (146) signs on as the meaningful-use stage 2 product; no source numbers it,
    ' so a new value.
    MU2 = 14601
End Enum

''' <summary>
''' ngLimitTypeUndefined is 0, so the named kinds run 1 (ngEnterprise) to 7 (ngMidLevelProvider).
''' </summary>
Public Enum LimitType
    ngLimitTypeUndefined = 0
    ngEnterprise
    ngPractice
    ngUser
    ngProvider
    ngPartTimeProvider
    ngWorkstation
    ngMidLevelProvider
    ' Another version's names (010 ReportDesigner): the provider limit; the others have no source and take new values.
    ProviderID = ngProvider
    ProviderIDGalraNo = 10001
    LookupValueGalraNo = 10002
End Enum

''' <summary>
''' Property bag for one license limit; setters store values as given, with no checks on range,
''' format or null.
''' </summary>
Public Class ZENREROLimit

    Private msLimitID As String = String.Empty
    Private msLimitName As String = String.Empty
    ''' <summary>
    ''' Kept as text, not a number; callers must convert it themselves before comparing it with
    ''' CurrentCountValue.
    ''' </summary>
    Private msLimitValue As String = String.Empty
    Private mbLimitUsed As Boolean
    Private mbShowIfZero As Boolean
    Private msValidateNewEntrySQL As String = String.Empty
    Private msValidateID As String = String.Empty
    Private meLimitType As LimitType
    ''' <summary>
    ''' Int32 count; nothing here ties it to LimitValue or stops it passing the limit.
    ''' </summary>
    Private mlCurrentCountValue As Int32
    Private msShortDescription As String = String.Empty
    Private msNameSQL As String = String.Empty

    ''' <summary>
    ''' ShowIfZero is the only field that starts True; the other values set here repeat their
    ''' initializers, while LimitID, LimitName, ValidateID and ShortDescription keep their initial
    ''' empty strings.
    ''' </summary>
    Public Sub New()
        Me.mbLimitUsed = False
        Me.msLimitValue = String.Empty
        Me.mlCurrentCountValue = 0
        Me.mbShowIfZero = True
        Me.msValidateNewEntrySQL = String.Empty
        Me.meLimitType = LimitType.ngLimitTypeUndefined
        Me.msNameSQL = String.Empty
    End Sub


    ''' <summary>
    ''' The string properties start empty but accept Nothing, so after a caller sets Nothing the
    ''' getter returns Nothing, not an empty string.
    ''' </summary>
    Public Property LimitID() As String
        Get
            Return Me.msLimitID
        End Get
        Set(ByVal Value As String)
            Me.msLimitID = Value
        End Set
    End Property

    Public Property LimitName() As String
        Get
            Return Me.msLimitName
        End Get
        Set(ByVal Value As String)
            Me.msLimitName = Value
        End Set
    End Property


    Public Property LimitValue() As String
        Get
            Return Me.msLimitValue
        End Get
        Set(ByVal Value As String)
            Me.msLimitValue = Value
        End Set
    End Property

    Public Property LimitUsed() As Boolean
        Get
            Return Me.mbLimitUsed
        End Get
        Set(ByVal Value As Boolean)
            Me.mbLimitUsed = Value
        End Set
    End Property

    Public Property ShowIfZero() As Boolean
        Get
            Return Me.mbShowIfZero
        End Get
        Set(ByVal Value As Boolean)
            Me.mbShowIfZero = Value
        End Set
    End Property


    ''' <summary>
    ''' Holds SQL as plain text; this class never runs it.
    ''' </summary>
    Public Property ValidateNewEntrySQL() As String
        Get
            Return Me.msValidateNewEntrySQL
        End Get
        Set(ByVal Value As String)
            Me.msValidateNewEntrySQL = Value
        End Set
    End Property

    Public Property ValidateID() As String
        Get
            Return Me.msValidateID
        End Get
        Set(ByVal Value As String)
            Me.msValidateID = Value
        End Set
    End Property

    ''' <summary>
    ''' The property shares its name with the LimitType enum; inside this class,
    ''' LimitType.ngLimitTypeUndefined still resolves to the enum member.
    ''' </summary>
    Public Property LimitType() As LimitType
        Get
            Return Me.meLimitType
        End Get
        Set(ByVal Value As LimitType)
            Me.meLimitType = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain storage; negative values are accepted as well.
    ''' </summary>
    Public Property CurrentCountValue() As Int32
        Get
            Return Me.mlCurrentCountValue
        End Get
        Set(ByVal Value As Int32)
            Me.mlCurrentCountValue = Value
        End Set
    End Property

    Public Property ShortDescription() As String
        Get
            Return Me.msShortDescription
        End Get
        Set(ByVal Value As String)
            Me.msShortDescription = Value
        End Set
    End Property

    Public Property NameSQL() As String
        Get
            Return Me.msNameSQL
        End Get
        Set(ByVal Value As String)
            Me.msNameSQL = Value
        End Set
    End Property

End Class

''' <summary>
''' Property bag for one licensed product; its state starts empty, unvalidated and parentless.
''' </summary>
Public Class ZENREROProduct

    Public Sub New()
        msProductID = String.Empty
        msProductName = String.Empty
        msProductLimits = String.Empty
        msLicenseKey = String.Empty
        mbHide = False
        ' ngUndefined is -1, so a product with no parent reads -1 when converted to an integer.
        meParentProduct = Product.ngUndefined
        mbValidated = False
        mbValidLicense = False
    End Sub

    Private msProductID As String
    Public Property ProductID() As String
        Get
            Return Me.msProductID
        End Get
        Set(ByVal Value As String)
            Me.msProductID = Value
        End Set
    End Property
    Private msProductName As String
    Public Property ProductName() As String
        Get
            Return Me.msProductName
        End Get
        Set(ByVal Value As String)
            Me.msProductName = Value
        End Set
    End Property
    Private msProductLimits As String
    Public Property ProductLimits() As String
        Get
            Return Me.msProductLimits
        End Get
        Set(ByVal Value As String)
            Me.msProductLimits = Value
        End Set
    End Property
    Private msLicenseKey As String
    Public Property LicenseKey() As String
        Get
            Return Me.msLicenseKey
        End Get
        Set(ByVal Value As String)
            Me.msLicenseKey = Value
        End Set
    End Property
    Private mbHide As Boolean
    Public Property Hide() As Boolean
        Get
            Return Me.mbHide
        End Get
        Set(ByVal Value As Boolean)
            Me.mbHide = Value
        End Set
    End Property

    ''' <summary>
    ''' Validated and ValidLicense are separate flags, both False at first; neither setter changes
    ''' the other, so callers must keep them consistent.
    ''' </summary>
    Private mbValidated As Boolean
    Public Property Validated() As Boolean
        Get
            Return Me.mbValidated
        End Get
        Set(ByVal Value As Boolean)
            Me.mbValidated = Value
        End Set
    End Property

    Private mbValidLicense As Boolean
    Public Property ValidLicense() As Boolean
        Get
            Return Me.mbValidLicense
        End Get
        Set(ByVal Value As Boolean)
            Me.mbValidLicense = Value
        End Set
    End Property

    Private meParentProduct As Product
    ''' <summary>
    ''' Holds a Product value; no check ensures it names a declared member or differs from this
    ''' product's own identity.
    ''' </summary>
    Public Property ParentProduct() As Product
        Get
            Return Me.meParentProduct
        End Get
        Set(ByVal Value As Product)
            Me.meParentProduct = Value
        End Set
    End Property

End Class
