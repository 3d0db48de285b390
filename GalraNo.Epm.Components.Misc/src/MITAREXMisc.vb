' Holds one shared bag of application and session settings for a COM-visible object. Most members
' are a private field paired with a public property, so values live only as long as this instance.
' Some setters also pass the trimmed value to IniHelper.WriteString under a fixed section and key
' in the file that IniFileName resolves. Other setters keep the value in memory only, and no
' getter here reads anything back from the INI file. Two lookup properties turn claim and
' insurance enums into short codes, and ExceptionLogfile derives a log path from other fields and
' caches it. SendStatusInfo lets outside code raise SendStatusInfoEvent through this instance.
Imports System.Drawing.Printing
Imports GalraNo.Epm.Utilities.CacheManager
Imports GalraNo.Epm.Utilities
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Imports System.IO

<Microsoft.VisualBasic.ComClass("567C9E72-29EF-4246-8299-77C08EEDBCF3", "1DABFE38-09B2-4efa-A0A0-BC7CE77FAB93", "E3881EEE-5FBF-4b37-A117-19004DF88368")> _
Partial Public Class MITAREXMisc
    Inherits MarshalByRefObject

#Region " COM GUIDs "
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no  longer be able to access the class.
    Public Const ClassId As String = "567C9E72-29EF-4246-8299-77C08EEDBCF3"
    ''' <summary>
    ''' Must stay equal to the second GUID argument of the ComClass attribute above; ClassId matches
    ''' the first.
    ''' </summary>
    Public Const InterfaceId As String = "1DABFE38-09B2-4efa-A0A0-BC7CE77FAB93"
    ''' <summary>
    ''' Matches the third ComClass argument, which identifies the COM source interface that
    ''' SendStatusInfoEvent is exposed through.
    ''' </summary>
    Public Const EventsId As String = "E3881EEE-5FBF-4b37-A117-19004DF88368"
#End Region

    ''' <summary>
    ''' Field initializers run before this body, so msMessageBoxTitle is first String.Empty and
    ''' then "GALRANO". COM creation needs this public constructor without parameters. Because
    ''' the class inherits MarshalByRefObject, callers in another application domain reach one
    ''' instance through a proxy and share its state.
    ''' </summary>
    Public Sub New()
        ' The Boolean fields already start False, so this and the mbIsReportServer line restate
        ' that default rather than change it; mbSuppressMessageBox and the other flags are left at
        ' their field defaults.
        mbSilentMode = False
        msMessageBoxTitle = "GALRANO"
        mbIsReportServer = False
    End Sub

#Region " Class Level Declarations "

    'Virtual Property
    '********************************************************************************
    ' Property : RequiredPath
    ' Purpose  : 
    '********************************************************************************
    Dim msRequiredPath As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : Version
    ' Purpose  : 
    '********************************************************************************
    Dim msVersion As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : CountryKey
    ' Purpose  : 
    '********************************************************************************
    Dim msCountryKey As String = String.Empty

    ''' <summary>
    ''' An empty or Nothing value makes IniFileName fall back to IniHelper.GetNgConfigIniFileName on
    ''' every read, so every INI-writing setter targets that default file until a name is set here.
    ''' </summary>
    Dim msIniFileName As String = String.Empty

#End Region

    ''' <summary>
    ''' Handlers attach to this event, and SendStatusInfo is the shown way it gets raised. Through
    ''' the EventsId interface, COM clients can also sink it.
    ''' </summary>
    Public Event SendStatusInfoEvent As SendStatusInfoEventDelegate

    ''' <summary>
    ''' A Visual Basic event can only be raised from inside its declaring class, so this public
    ''' method lets other components raise SendStatusInfoEvent. The sender is forwarded unchanged,
    ''' so the caller chooses which object appears as the source. If no handler is attached,
    ''' RaiseEvent does nothing.
    ''' </summary>
    Public Sub SendStatusInfo(ByVal sender As Object, ByVal oStatusInfo As MITAREXStatusInfo)
        RaiseEvent SendStatusInfoEvent(sender, oStatusInfo)
    End Sub

    'Virtual Property
    '********************************************************************************
    ' Property : msPracticeID
    ' Purpose  : 
    '********************************************************************************
    Dim msPracticeID As String = String.Empty

    ''' <summary>
    ''' Backs EnterpriseID, which keeps the value in memory only. It starts empty until a caller
    ''' sets it.
    ''' </summary>
    Dim msEnterpriseID As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : SiteID
    ' Purpose  : Unique Site ID
    '********************************************************************************
    Dim msSiteID As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : RepRole
    ' Purpose  : Role of the Currently Logged In user - used to determine the 
    '            permissions allowed to the Currently Logged In user.
    ' Note     : Current values:
    '               PO = Practice Owner (Not yet implemented)
    '               PA = Practice Administrator
    '               EA = Enterprise Administrator (Not yet implemented)
    '               LA = Location Administrator (Not yet implemented)
    '               MM = Marketing Manager (Not yet implemented)
    '               PR = Provider
    '               DR = Data Entry Representative
    ' Notes    : ngSysManRoleOwner        As String = "PO"
    '          : ngSysManRolePracMan      As String = "PA"
    '          : ngSysManRoleEnterMan     As String = "EA"
    '          : ngSysManRoleLocMan       As String = "LA"
    '          : ngSysManRoleMarkMan      As String = "MM"
    '          : ngSysManRoleProvider     As String = "PR"
    '          : ngSysManRoleRepresentive As String = "DR"
    '********************************************************************************
    Dim msRepRole As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : SessionSettingSiteID
    ' Purpose  : 
    '********************************************************************************
    Dim msSessionSettingSiteID As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : PracticeName
    ' Purpose  : 
    '********************************************************************************
    Dim msPracticeName As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : LocationID
    ' Purpose  : 
    '********************************************************************************
    Dim msLocationID As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : FirstName
    ' Purpose  : 
    '********************************************************************************
    Dim msUser As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ConvertImage
    ' Purpose  : 
    '********************************************************************************
    'UPGRADE_WARNING: 'UNTYPED' was generated to preserve Visual Basic 6.0 semantics. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0EB69990-2C62-4CEA-B8C6-23A1E98D9313"'
    Dim moConvertImage As Object
    'Virtual Property
    '********************************************************************************
    ' Property : Date
    ' Purpose  : 
    '********************************************************************************
    Dim msDate As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : SilentMode
    ' Purpose  :
    '********************************************************************************
    Dim mbSilentMode As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property Name     : LastSQL
    ' Property Purpose  : 
    '********************************************************************************
    Dim msLastSQL As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property Name     : LastSQLError
    ' Property Purpose  : 
    '********************************************************************************
    Dim msLastSQLError As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property Name     : SessionSettings
    ' Property Purpose  : 
    '********************************************************************************
    Dim mbSessionSettings As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : PLServiceDate
    ' Purpose  : Payroll transaction date for current commission period
    '********************************************************************************
    Dim msServiceDate As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : AssociationID
    ' Purpose  : 
    '********************************************************************************
    Dim msAssociationID As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : UnlimitedLicense
    ' Purpose  : 
    '********************************************************************************
    Dim mbUnlimitedLicense As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : DefaultPrinter
    ' Purpose  : 
    '********************************************************************************
    Dim msDefaultPrinter As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ActivePrintDocument
    ' Purpose  : 
    '********************************************************************************
    Private _ActivePrintDocument As New PrintDocument

    'Virtual Property
    '********************************************************************************
    ' Property : IsBBPEnabled
    ' Purpose  : Boolean value for determining if site currently uses Bill By Provider
    '********************************************************************************
    Dim mbIsBBPEnabled As Boolean

    ''' <summary>
    ''' Backs IsEDRActive. It stays False until a caller sets it, because neither the initializer
    ''' nor the constructor touches it.
    ''' </summary>
    Dim mbIsEDRActive As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : IsDebugMode
    ' Purpose  : Boolean value for exception/error procces 
    '********************************************************************************
    Dim mbIsDebugMode As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : IsReportServer
    ' Purpose  : Boolean value for determining if were viewing Reports from a Report Server 
    '********************************************************************************
    Dim mbIsReportServer As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : MessageBoxTitle
    ' Purpose  : Text for msgbox title bar that replaces the word "CARIN"
    '********************************************************************************
    Dim msMessageBoxTitle As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : SuppressMessageBox
    ' Purpose  : Boolean value for suppressing message boxes
    '********************************************************************************
    Dim mbSuppressMessageBox As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : SecondaryAdj
    ' Purpose  : 
    '********************************************************************************
    Dim mbDLLFormLoaded As Boolean

    ''' <summary>
    ''' Starts as String.Empty like most string fields in this class. The header just above it names
    ''' SecondaryAdj, but that header sits over mbDLLFormLoaded, which backs DLLFormLoaded.
    ''' </summary>
    Dim msSecondaryAdj As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ComputerName
    ' Purpose  : 
    '********************************************************************************
    Dim msComputerName As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : PayEntryAcctLimit
    ' Purpose  : Maximum accounts that can be opened in Payroll
    '********************************************************************************
    Dim mlPayEntryAcctLimit As Integer

    ''' <summary>
    ''' Backs ReportReadUncInd. It is held as free text, so no values are checked or limited here.
    ''' </summary>
    Dim msReportReadUncInd As String = String.Empty

    Dim msSingleSignOnParms As String = String.Empty

    ''' <summary>
    ''' Backs ReportFirstQtr. An Integer field without an initializer starts at 0 until a caller
    ''' sets it.
    ''' </summary>
    Dim miReportFirstQtr As Integer

    Dim msLastScanTemplate As String = String.Empty

    Dim msPackageVersion As String = String.Empty

    ''' <summary>
    ''' Backs EPMEASProduct, declared right below, and is one of the few fields whose property sits
    ''' next to it.
    ''' </summary>
    Dim msEPMEASProduct As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : EPMEASProduct
    ' Purpose  : 
    '********************************************************************************
    Public Property EPMEASProduct() As String
        Get
            ' Assigning to the property name sets the Get's return value, which is the pattern the
            ' accessors throughout this class follow.
            EPMEASProduct = msEPMEASProduct
        End Get
        Set(ByVal value As String)
            ' Stored as given, with no trimming and no INI write, unlike the ERA posting setters
            ' further down.
            msEPMEASProduct = value
        End Set
    End Property

    ''' <summary>
    ''' Private constants numbered 1 through 12 with no gaps or repeats, so each name maps to one
    ''' distinct Short code. Being Const, they are substituted where used and take no storage in the
    ''' instance.
    ''' </summary>
    Const mmTodaysDate As Short = 1
    Const mmCurBeginMonth As Short = 2
    Const mmCurEndMonth As Short = 3
    Const mmCurBeginYear As Short = 4
    Const mmCurEndYear As Short = 5
    ''' <summary>
    ''' QuarterEnd (6) falls between the month and year pairs (2 to 5) and the week codes (7 to 10),
    ''' so the numbering does not group the period kinds in a tidy order.
    ''' </summary>
    Const mmQuarterEnd As Short = 6
    Const mmLastWeek As Short = 7
    Const mmNextWeek As Short = 8
    Const mmNextWeekDay As Short = 9
    Const mmLastWeekDay As Short = 10
    ''' <summary>
    ''' The fiscal pair takes 11 and 12 after the week codes, separate from the calendar year pair
    ''' at 4 and 5.
    ''' </summary>
    Const mmFiscalBeginYear As Short = 11
    Const mmFiscalEndYear As Short = 12

    'Virtual Property
    '********************************************************************************
    ' Property : SearchAheadDelay
    ' Purpose  : 
    '********************************************************************************
    Private miSearchAheadDelay As Short

    'Virtual Property
    '********************************************************************************
    ' Property : ErrorLogfile
    ' Purpose  : 
    '********************************************************************************
    Dim msErrorLogfile As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ExceptionLogfile
    ' Purpose  : 
    '********************************************************************************
    Dim msExceptionLogfile As String = String.Empty
    'string needs to match the value in ngcfactory.adminsitesettings
    Dim msODBCINISectionName As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ReportServerSite
    ' Purpose  : 
    '********************************************************************************
    Dim mbReportServerSite As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : ReportServerDSN
    ' Purpose  : 
    '********************************************************************************
    Dim msReportServerDSN As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : LocalDirectory
    ' Purpose  : "i.e.  In Windows 95...: "C:\WIN95" or "C:\SHOPPER"
    '********************************************************************************
    Dim msLocalDirectory As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : msSystemStable -> SystemStable
    ' Purpose  : 
    '********************************************************************************
    Dim mbSystemStable As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : SiteName
    ' Purpose  : 
    '********************************************************************************
    Dim msSiteName As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : SendDirectory
    ' Purpose  : 
    '********************************************************************************
    Dim msSendDirectory As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : SendFile
    ' Purpose  : 
    '********************************************************************************
    Dim msSendFile As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ArchivedClaimsLog
    ' Purpose  : 
    '********************************************************************************
    Dim msArchivedClaimsLog As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : HCFA1500[X & Y]OffSet
    ' Purpose  : 
    '********************************************************************************
    Dim msHCFA1500XOffSet As String = String.Empty
    ''' <summary>
    ''' The X and Y offsets for this form are kept as strings, not numbers. Their setters write them
    ''' under section "1500Settings" with the keys "XOffSet" and "YOffSet".
    ''' </summary>
    Dim msHCFA1500YOffSet As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : UB92[X & Y]OffSet
    ' Purpose  : 
    '********************************************************************************
    Dim msUB92XOffSet As String = String.Empty
    ''' <summary>
    ''' The UB92 offsets use the same "XOffSet" and "YOffSet" key names as the other forms, so only
    ''' the section "UB92Settings" tells the forms apart in the INI file.
    ''' </summary>
    Dim msUB92YOffSet As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ADA[X & Y]OffSet
    ' Purpose  : 
    '********************************************************************************
    Dim msADAXOffSet As String = String.Empty
    ''' <summary>
    ''' The ADA offsets are written under section "ADASettings". Both this field and the X field
    ''' start as String.Empty.
    ''' </summary>
    Dim msADAYOffSet As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : UB04[X & Y]OffSet
    ' Purpose  : 
    '********************************************************************************
    Dim msUB04XOffSet As String
    ''' <summary>
    ''' The UB04 offset fields have no initializer, so they start as Nothing rather than
    ''' String.Empty. Readers should test them with String.IsNullOrEmpty, which treats both the
    ''' same.
    ''' </summary>
    Dim msUB04YOffSet As String

    'Virtual Property
    '********************************************************************************
    ' Property : 2006ADA[X & Y]OffSet
    ' Purpose  : ADA Form was changed in 2006
    '********************************************************************************
    Dim msADA06XOffSet As String
    ''' <summary>
    ''' Like the UB04 fields, the ADA06 offsets start as Nothing because no initializer or
    ''' constructor line sets them.
    ''' </summary>
    Dim msADA06YOffSet As String

    'Virtual Property
    '********************************************************************************
    ' Property : CMS1500[X & Y]OffSet
    ' Purpose  : 
    '********************************************************************************
    Dim msCMS1500XOffSet As String
    ''' <summary>
    ''' The CMS1500 offsets also start as Nothing, unlike the HCFA1500 pair, which starts as
    ''' String.Empty.
    ''' </summary>
    Dim msCMS1500YOffSet As String

    'Virtual Property
    '********************************************************************************
    ' Property : SuppressAnimation
    ' Purpose  : 
    '********************************************************************************
    Dim mbSuppressAnimation As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : ExportDefaultFolder
    ' Purpose  : 
    '********************************************************************************
    Dim msExportDefaultFolder As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : LogonOverride
    ' Purpose  : 
    '********************************************************************************
    Dim mbLogonOverride As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : LastOperator
    ' Purpose  : 
    '********************************************************************************
    Dim msLastOperator As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : LastProvider
    ' Purpose  : 
    '********************************************************************************
    Dim msLastProvider As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : LastEnterprise
    ' Purpose  : 
    '********************************************************************************
    Dim msLastEnterprise As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ERAFileName
    ' Purpose  : 
    '********************************************************************************
    Dim msERAFileName As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : CreditBal
    ' Purpose  : 
    '********************************************************************************
    Dim mbCreditBal As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : NoZero
    ' Purpose  : 
    '********************************************************************************
    Dim mbNoZero As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : TrackingDesc
    ' Purpose  : 
    '********************************************************************************
    Dim msTrackingDesc As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : TransDate
    ' Purpose  : 
    '********************************************************************************
    Dim msTransDate As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : PosCapitation
    ' Purpose  : 
    '********************************************************************************
    Dim msPosCapitation As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : NegCapitation
    ' Purpose  : 
    '********************************************************************************
    Dim msNegCapitation As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : TransStatusOption
    ' Purpose  : 
    '********************************************************************************
    Dim msTransStatusOption As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : TransStatusCode
    ' Purpose  : 
    '********************************************************************************
    Dim msTransStatusCode As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : UnloadChart
    ' Purpose  : 
    '********************************************************************************
    Dim mbUnloadChart As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : SplashBitmap
    ' Purpose  : 
    '********************************************************************************
    Dim msSplashBitmap As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ManagedCareServerPath
    ' Purpose  : 
    '********************************************************************************
    Dim msManagedCareServerPath As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ManagedCareClientPath
    ' Purpose  : 
    '********************************************************************************
    Dim msManagedCareClientPath As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ManagedCareDemoMode
    ' Purpose  : 
    '********************************************************************************
    Dim msManagedCareDemoMode As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : OLEPollInt
    ' Purpose  : 
    '********************************************************************************
    Dim msOLEPollInt As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : DisableHook
    ' Purpose  : Allows the user to temporarily diable the OLEKeyboardHook
    '********************************************************************************
    Dim mbDisableHook As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : AlternateIns
    ' Purpose  : Allows the user to toggle the screen movement after the first key
    '********************************************************************************
    Dim mbAlternateIns As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : OverrideMemorizedDB
    ' Purpose  : Used to override using the last selected DB
    '********************************************************************************
    Dim mbOverrideMemorizedDB As Boolean

    ''' <summary>
    ''' Backs EPMActiveInfoFileLocation. Its setter also records the trimmed value under section
    ''' "ENVIRONMENT".
    ''' </summary>
    Dim msEPMActiveInfoFileLocation As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : StationID
    ' Purpose  : 
    '********************************************************************************
    Dim msStationID As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ClaimWriteSize
    ' Purpose  : 
    '********************************************************************************
    Dim miClaimWriteSize As Short

    'Virtual Property
    '********************************************************************************
    ' Property : AckFileName
    ' Purpose  : 
    '********************************************************************************
    Dim msAckFileName As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : LastSelectedDirectory
    ' Purpose  : 
    '********************************************************************************
    Dim msLastSelectedDirectory As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : LastAquireProfile
    ' Purpose  : 
    '********************************************************************************
    Dim msLastAquireProfile As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : LastImageState
    ' Purpose  : 
    '********************************************************************************
    Dim msLastImageState As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ScaleToGray
    ' Purpose  : 
    '********************************************************************************
    Dim mbScaleToGray As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : NonPersonSearch
    ' Purpose  : 
    '********************************************************************************
    Dim mbNonPersonSearch As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : DebugBizModel
    ' Purpose  : 
    '********************************************************************************
    Dim mbDebugBizModel As Boolean

    'Virtual Property
    '********************************************************************************
    ' Property : DashReportDirectory
    ' Purpose  : Store dashboard report directory from config
    '********************************************************************************
    Dim msDashReportDirectory As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : FormTemplateID
    ' Purpose  : Store the form templated being used for when completing a
    '            Mail Merge
    '********************************************************************************
    Dim msFormTemplateID As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : LabelTemplateID
    ' Purpose  : Store the label templated being used for when completing a
    '            Mail Merge
    '********************************************************************************
    Dim msLabelTemplateID As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : MobileCharges
    ' Purpose  : Store if the or not we should bill mobile charges
    '********************************************************************************
    Dim mbMobileCharges As Boolean = False

    'Virtual Property
    '********************************************************************************
    ' Property : PrintScreenInProfile
    ' Purpose  : Store if the print screen in teh profile is set or not
    '********************************************************************************
    Dim mbPrintScreenInProfile As Boolean = False

    'Virtual Property
    '********************************************************************************
    ' Property : ICSPracticeChangeFlag
    ' Purpose  : Boolean value for when the user has just switched their ICS password.
    '********************************************************************************
    Dim mbICSPracticeChangeFlag As Boolean = False

    ''' <summary>
    ''' Contrast, brightness, gamma and gray threshold are Doubles with no initializer, so each
    ''' starts at 0.0 until assigned.
    ''' </summary>
    Dim mdContrast As Double
    Dim mdBrightness As Double
    Dim mdGamma As Double
    Dim mdGrayThreshold As Double

    'Virtual Property
    '********************************************************************************
    ' Property : ErrorDescription
    ' Purpose  : 
    '********************************************************************************
    Dim msErrorDescription As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : ErrorHelpContext
    ' Purpose  : 
    '********************************************************************************
    Dim mlErrorHelpContext As Integer

    'Virtual Property
    '********************************************************************************
    ' Property : ErrorHelpfile
    ' Purpose  : 
    '********************************************************************************
    Dim msErrorHelpfile As String = String.Empty

    ''' <summary>
    ''' An Integer error number that starts at 0. It sits with the other error fields: description,
    ''' help context, help file and source.
    ''' </summary>
    Dim mlErrorNumber As Integer

    'Virtual Property
    '********************************************************************************
    ' Property : ErrorSource
    ' Purpose  : 
    '********************************************************************************
    Dim msErrorSource As String = String.Empty

    'Virtual Property
    '********************************************************************************
    ' Property : LowRes
    ' Purpose  : 
    '********************************************************************************
    Dim mbLowRes As Boolean

    ''' <summary>
    ''' Starts False. The initializer states this explicitly, although a Boolean field would default
    ''' to False anyway.
    ''' </summary>
    Dim mbOptikRetailFormula As Boolean = False

#Region "Default Font Settings"

    ''' <summary>
    ''' Starts as String.Empty, so a reader gets an empty name rather than Nothing before any value
    ''' is set.
    ''' </summary>
    Private _PrinterClientName As String = String.Empty

    ''' <summary>
    ''' A private constant of 8 in the default font region. Being Const, it cannot change at run
    ''' time, and it has no unit attached in the code.
    ''' </summary>
    Const constDefaultFontSize As Integer = 8

#End Region

    ''' <summary>
    ''' Declares the Win32 GDI GetBkColor entry point, which returns the current background color of
    ''' a device context as a COLORREF. Being Private, only code of this class can call it.
    ''' </summary>
    Private Declare Function GetBkColor Lib "gdi32" (ByVal hDC As Integer) As Integer

    ''' <summary>
    ''' Kept in memory only. A caller has to clear it after a practice change has been handled,
    ''' because nothing in this class resets it.
    ''' </summary>
    Public Property ICSPracticeChangeFlag() As Boolean
        Get
            ICSPracticeChangeFlag = mbICSPracticeChangeFlag
        End Get
        Set(ByVal value As Boolean)
            mbICSPracticeChangeFlag = value
        End Set
    End Property

    ''' <summary>
    ''' Kept in memory only, with no INI write, so the value has to be set again for each new
    ''' instance.
    ''' </summary>
    Public Property IsBBPEnabled() As Boolean
        Get
            IsBBPEnabled = mbIsBBPEnabled
        End Get
        Set(ByVal value As Boolean)
            mbIsBBPEnabled = value
        End Set
    End Property

    Public Property IsEDRActive() As Boolean
        Get
            IsEDRActive = mbIsEDRActive
        End Get
        Set(ByVal value As Boolean)
            mbIsEDRActive = value
        End Set
    End Property

    ''' <summary>
    ''' A plain in-memory flag. Nothing in this class reads it, so any effect it has comes from the
    ''' code that checks it.
    ''' </summary>
    Public Property IsDebugMode() As Boolean
        Get
            IsDebugMode = mbIsDebugMode
        End Get
        Set(ByVal value As Boolean)
            mbIsDebugMode = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only. The message-box helpers decide whether to honor it; this property itself shows
    ''' or hides nothing.
    ''' </summary>
    Public Property SuppressMessageBox() As Boolean
        Get
            SuppressMessageBox = mbSuppressMessageBox
        End Get
        Set(ByVal value As Boolean)
            mbSuppressMessageBox = value
        End Set
    End Property

    Public Property MobileCharges() As Boolean
        Get
            MobileCharges = mbMobileCharges
        End Get
        Set(ByVal value As Boolean)
            mbMobileCharges = value
        End Set
    End Property

    ''' <summary>
    ''' The constructor sets a default title, so this returns that title until a caller replaces it.
    ''' Setting an empty string is allowed and stored as given.
    ''' </summary>
    Public Property MessageBoxTitle() As String
        Get
            MessageBoxTitle = msMessageBoxTitle
        End Get
        Set(ByVal value As String)
            msMessageBoxTitle = value
        End Set
    End Property

    ''' <summary>
    ''' A plain flag. It starts False because its field has no initializer and the constructor does
    ''' not set it.
    ''' </summary>
    Public Property DLLFormLoaded() As Boolean
        Get
            DLLFormLoaded = mbDLLFormLoaded
        End Get
        Set(ByVal value As Boolean)
            mbDLLFormLoaded = value
        End Set
    End Property

    ''' <summary>
    ''' Only mmNotePadYellow is mapped. For any other enum value no branch assigns the result, so
    ''' the property returns the default Color, which is Color.Empty, and shows no message.
    ''' </summary>
    Public ReadOnly Property GetCustomColor(ByVal eValue As ControlBackColors) As Color
        Get
            Select Case eValue
                Case ControlBackColors.mmNotePadYellow
                    ' Builds an opaque color from red 255, green 255 and blue 192. FromArgb with
                    ' three arguments sets alpha to 255.
                    GetCustomColor = Color.FromArgb(255, 255, 192)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Maps each ClaimTypeEnum member to a fixed two-character code. The numeric codes keep their
    ''' leading zero as text, for example ngClaimTypeSelfpay gives "09" rather than 9.
    ''' </summary>
    Public ReadOnly Property ClaimType(ByVal eValue As ClaimTypeEnum) As String
        Get
            Select Case eValue
                Case ClaimTypeEnum.ngClaimTypeSelfpay
                    ' Kept as a two-character string so fixed-width output keeps the zero.
                    ' Returned as a number it would lose the zero and become 9.
                    ClaimType = "09"
                Case ClaimTypeEnum.ngClaimTypeCentralCertification
                    ClaimType = "10"
                Case ClaimTypeEnum.ngClaimTypeOtherNonFederal
                    ClaimType = "11"
                Case ClaimTypeEnum.ngClaimTypePreferredProviderOrg
                    ClaimType = "12"
                Case ClaimTypeEnum.ngClaimTypePointofService
                    ClaimType = "13"
                Case ClaimTypeEnum.ngClaimTypeExclusiveProviderOrg
                    ClaimType = "14"
                Case ClaimTypeEnum.ngClaimTypeIndemnityInsurance
                    ClaimType = "15"
                Case ClaimTypeEnum.ngClaimTypeHMOMedicareRisk
                    ClaimType = "16"
                Case ClaimTypeEnum.ngClaimTypeAutomobileMedical
                    ' From AutomobileMedical on, the codes are two letters rather than digits,
                    ' such as "AM" and "BL", while the first eight members map to "09" through
                    ' "16".
                    ClaimType = "AM"
                Case ClaimTypeEnum.ngClaimTypeBlueCrossBlueShield
                    ClaimType = "BL"
                Case ClaimTypeEnum.ngClaimTypeChampus
                    ClaimType = "CH"
                Case ClaimTypeEnum.ngClaimTypeCommercialInsurance
                    ClaimType = "CI"
                Case ClaimTypeEnum.ngClaimTypeDisability
                    ClaimType = "DS"
                Case ClaimTypeEnum.ngClaimTypeHMO
                    ClaimType = "HM"
                Case ClaimTypeEnum.ngClaimTypeLiability
                    ClaimType = "LI"
                Case ClaimTypeEnum.ngClaimTypeLiabilityMedical
                    ClaimType = "LM"
                Case ClaimTypeEnum.ngClaimTypeMedicarePartB
                    ClaimType = "MB"
                Case ClaimTypeEnum.ngClaimTypeMedicaid
                    ClaimType = "MC"
                Case ClaimTypeEnum.ngClaimTypeOtherFederalProgram
                    ClaimType = "OF"
                Case ClaimTypeEnum.ngClaimTypeTitleV
                    ClaimType = "TV"
                Case ClaimTypeEnum.ngClaimTypeVeteranAdministrationPlan
                    ClaimType = "VA"
                Case ClaimTypeEnum.ngClaimTypeWorkersCompHealthClaim
                    ClaimType = "WC"
                Case ClaimTypeEnum.ngClaimTypeMutuallyDefined
                    ClaimType = "ZZ"
                ' Reached for any enum value without a case above, including an integer cast to
                ' the enum that matches no member.
                Case Else
                    ClaimType = String.Empty
                    ' The caller still gets String.Empty after this message, so code using the
                    ' result has to handle an empty code itself. TypeName(Me) puts this class's
                    ' run-time type name into the message text.
                    ShowMessageBox("Internal coding error! [in " & TypeName(Me) & ".ClaimType (Property Get)]", MsgBoxStyle.Exclamation, "")
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Maps each InsuranceTypeEnum member to a short code. Some codes overlap with ClaimType, such
    ''' as "MB" for Medicare Part B, "MC" for Medicaid and "HM" for HMO, so the same string can come
    ''' from either property.
    ''' </summary>
    Public ReadOnly Property InsuranceType(ByVal eValue As InsuranceTypeEnum) As String
        Get
            Select Case eValue
                Case InsuranceTypeEnum.ngInsTypeMedigapPartB
                    InsuranceType = "MI"
                Case InsuranceTypeEnum.ngInsTypeAutoInsurancePolicy
                    InsuranceType = "AP"
                Case InsuranceTypeEnum.ngInsTypeCommercial
                    InsuranceType = "C1"
                Case InsuranceTypeEnum.ngInsTypeMedicareConditionalPrimary
                    InsuranceType = "CP"
                Case InsuranceTypeEnum.ngInsTypeGroupPolicy
                    InsuranceType = "GP"
                Case InsuranceTypeEnum.ngInsTypeHMO
                    InsuranceType = "HM"
                Case InsuranceTypeEnum.ngInsTypeIndividualPolicy
                    InsuranceType = "IP"
                Case InsuranceTypeEnum.ngInsTypeLongTermPolicy
                    InsuranceType = "LD"
                Case InsuranceTypeEnum.ngInsTypeLitigation
                    InsuranceType = "LT"
                Case InsuranceTypeEnum.ngInsTypeMedicarePartB
                    InsuranceType = "MB"
                Case InsuranceTypeEnum.ngInsTypeMedicaid
                    InsuranceType = "MC"
                Case InsuranceTypeEnum.ngInsTypeMedicarePrimary
                    InsuranceType = "MP"
                Case InsuranceTypeEnum.ngInsTypeOther
                    InsuranceType = "OT"
                Case InsuranceTypeEnum.ngInsTypePersonalPayemnt
                    InsuranceType = "PP"
                Case InsuranceTypeEnum.ngInsTypeSupplementalPolicy
                    InsuranceType = "SP"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecWorkingAgeBeneficiary
                    ' The Medicare secondary members take numeric codes 12 to 16, then 41, 42, 43
                    ' and 47. The numbers are not consecutive after 16, so the code cannot be
                    ' computed from the enum's position.
                    InsuranceType = "12"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecEndStageRenal
                    InsuranceType = "13"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecNoFault
                    InsuranceType = "14"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecWorkersComp
                    InsuranceType = "15"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecPublicHealth
                    InsuranceType = "16"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecBlackLung
                    InsuranceType = "41"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecVeteransAdmin
                    InsuranceType = "42"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecDisabledBene
                    InsuranceType = "43"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecOtherLiability
                    InsuranceType = "47"
                ' Unmapped values follow the same path as in ClaimType: an empty result plus a
                ' ShowMessageBox call naming this property.
                Case Else
                    InsuranceType = String.Empty
                    ShowMessageBox("Internal coding error! [in " & TypeName(Me) & ".InsuranceType (Property Get)]", MsgBoxStyle.Exclamation, "")
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Held only in memory. It is not persisted, so it starts False in each new instance.
    ''' </summary>
    Public Property AlternateIns() As Boolean
        Get
            AlternateIns = mbAlternateIns
        End Get
        Set(ByVal value As Boolean)
            mbAlternateIns = value
        End Set
    End Property

    ''' <summary>
    ''' A plain in-memory flag that starts False. Toggling it affects only code that reads this
    ''' property.
    ''' </summary>
    Public Property DisableHook() As Boolean
        Get
            DisableHook = mbDisableHook
        End Get
        Set(ByVal value As Boolean)
            mbDisableHook = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a string, so no numeric check or range limit applies here. A caller that needs a
    ''' number must convert it.
    ''' </summary>
    Public Property OLEPollInt() As String
        Get
            OLEPollInt = msOLEPollInt
        End Get
        Set(ByVal value As String)
            msOLEPollInt = value
        End Set
    End Property

    Public Property ManagedCareServerPath() As String
        Get
            ManagedCareServerPath = msManagedCareServerPath
        End Get
        Set(ByVal value As String)
            msManagedCareServerPath = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as String rather than Boolean, so whatever text is set comes back unchanged and
    ''' unchecked.
    ''' </summary>
    Public Property ManagedCareDemoMode() As String
        Get
            ManagedCareDemoMode = msManagedCareDemoMode
        End Get
        Set(ByVal value As String)
            msManagedCareDemoMode = value
        End Set
    End Property

    Public Property ManagedCareClientPath() As String
        Get
            ManagedCareClientPath = msManagedCareClientPath
        End Get
        Set(ByVal value As String)
            msManagedCareClientPath = value
        End Set
    End Property

    ''' <summary>
    ''' Stores a path or name as given. No file check is made here.
    ''' </summary>
    Public Property SplashBitmap() As String
        Get
            SplashBitmap = msSplashBitmap
        End Get
        Set(ByVal value As String)
            msSplashBitmap = value
        End Set
    End Property

    Public Property UnloadChart() As Boolean
        Get
            UnloadChart = mbUnloadChart
        End Get
        Set(ByVal value As Boolean)
            mbUnloadChart = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns exactly what was set, but the INI copy is trimmed. Setting "  ABC " keeps
    ''' "  ABC " in memory and records "ABC" under ERA_PostING/TrackingDesc. Visual Basic's Trim
    ''' turns Nothing into an empty string, so a Nothing value is written as empty.
    ''' </summary>
    Public Property TrackingDesc() As String
        Get
            TrackingDesc = msTrackingDesc
        End Get
        Set(ByVal value As String)
            msTrackingDesc = value
            ' IniFileName is read on each set, so a change to IniFileName between sets sends later
            ' values to the new file.
            IniHelper.WriteString("ERA_PostING", "TrackingDesc", Trim(value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' Boolean.ToString gives "True" or "False", and ToUpper makes them "TRUE" or "FALSE"; the Trim
    ''' call changes nothing for these two values. Setting True writes "TRUE" under
    ''' ERA_PostING/NoZero.
    ''' </summary>
    Public Property NoZero() As Boolean
        Get
            NoZero = mbNoZero
        End Get
        Set(ByVal value As Boolean)
            mbNoZero = value
            IniHelper.WriteString("ERA_PostING", "NoZero", value.ToString().Trim().ToUpper(), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' Written the same way as NoZero: True goes to the INI as "TRUE" and False as "FALSE", under
    ''' key "CreditBal".
    ''' </summary>
    Public Property CreditBal() As Boolean
        Get
            CreditBal = mbCreditBal
        End Get
        Set(ByVal value As Boolean)
            mbCreditBal = value
            IniHelper.WriteString("ERA_PostING", "CreditBal", value.ToString().Trim().ToUpper(), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' Held as a string, so any text is accepted and written. Nothing here checks that it parses as
    ''' a date.
    ''' </summary>
    Public Property TransDate() As String
        Get
            TransDate = msTransDate
        End Get
        Set(ByVal value As String)
            msTransDate = value
            IniHelper.WriteString("ERA_PostING", "TransDate", Trim(value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' This and the NegCapitation and TransStatus setters below follow one pattern: keep the raw
    ''' value in the field, then write the trimmed value under the ERA_PostING section with a key
    ''' equal to the property name.
    ''' </summary>
    Public Property PosCapitation() As String
        Get
            PosCapitation = msPosCapitation
        End Get
        Set(ByVal value As String)
            msPosCapitation = value
            IniHelper.WriteString("ERA_PostING", "PosCapitation", Trim(value), IniFileName)
        End Set
    End Property

    Public Property NegCapitation() As String
        Get
            NegCapitation = msNegCapitation
        End Get
        Set(ByVal value As String)
            msNegCapitation = value
            IniHelper.WriteString("ERA_PostING", "NegCapitation", Trim(value), IniFileName)
        End Set
    End Property

    Public Property TransStatusOption() As String
        Get
            TransStatusOption = msTransStatusOption
        End Get
        Set(ByVal value As String)
            msTransStatusOption = value
            IniHelper.WriteString("ERA_PostING", "TransStatusOption", Trim(value), IniFileName)
        End Set
    End Property

    Public Property TransStatusCode() As String
        Get
            TransStatusCode = msTransStatusCode
        End Get
        Set(ByVal value As String)
            msTransStatusCode = value
            IniHelper.WriteString("ERA_PostING", "TransStatusCode", Trim(value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' The INI key is "ReportDirectory" under section "DASHBOARD", not the property name, so the
    ''' key has to be looked up here rather than inferred.
    ''' </summary>
    Public Property DashReportDirectory() As String
        Get
            DashReportDirectory = msDashReportDirectory
        End Get
        Set(ByVal value As String)
            msDashReportDirectory = value
            IniHelper.WriteString("DASHBOARD", "ReportDirectory", Trim(value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' Written under key "EraFilename", whose casing differs from the property name.
    ''' </summary>
    Public Property ERAFileName() As String
        Get
            ERAFileName = msERAFileName
        End Get
        Set(ByVal value As String)
            msERAFileName = value
            IniHelper.WriteString("ERA_PostING", "EraFilename", Trim(value), IniFileName)
        End Set
    End Property

    Public Property EPMActiveInfoFileLocation() As String
        Get
            EPMActiveInfoFileLocation = msEPMActiveInfoFileLocation
        End Get
        Set(ByVal value As String)
            msEPMActiveInfoFileLocation = value
            IniHelper.WriteString("ENVIRONMENT", "EPMActiveInfoFileLocation", Trim(value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' Uses section "TEMPLATE_PRINTING" with key "FormTemplate_Id"; LabelTemplateID below writes to
    ''' the same section under "LabelTemplate_Id".
    ''' </summary>
    Public Property FormTemplateID() As String
        Get
            FormTemplateID = msFormTemplateID
        End Get
        Set(ByVal value As String)
            msFormTemplateID = value
            IniHelper.WriteString("TEMPLATE_PRINTING", "FormTemplate_Id", Trim(value), IniFileName)
        End Set
    End Property

    Public Property LabelTemplateID() As String
        Get
            LabelTemplateID = msLabelTemplateID
        End Get
        Set(ByVal value As String)
            msLabelTemplateID = value
            IniHelper.WriteString("TEMPLATE_PRINTING", "LabelTemplate_Id", Trim(value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' The LOGON section holds Last_Enterprise, Last_Provider and Last_Operator. Each setter writes
    ''' its own key at once, so setting all three means three separate writes.
    ''' </summary>
    Public Property LastEnterprise() As String
        Get
            LastEnterprise = msLastEnterprise
        End Get
        Set(ByVal value As String)
            msLastEnterprise = value
            IniHelper.WriteString("LOGON", "Last_Enterprise", Trim(value), IniFileName)
        End Set
    End Property

    Public Property LastProvider() As String
        Get
            LastProvider = msLastProvider
        End Get
        Set(ByVal value As String)
            msLastProvider = value
            IniHelper.WriteString("LOGON", "Last_Provider", Trim(value), IniFileName)
        End Set
    End Property

    Public Property LastOperator() As String
        Get
            LastOperator = msLastOperator
        End Get
        Set(ByVal value As String)
            msLastOperator = value
            IniHelper.WriteString("LOGON", "Last_Operator", Trim(value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the LOGON values above it, this flag is not written to the INI file, so it lasts only
    ''' for this instance.
    ''' </summary>
    Public Property LogonOverride() As Boolean
        Get
            LogonOverride = mbLogonOverride
        End Get
        Set(ByVal value As Boolean)
            mbLogonOverride = value
        End Set
    End Property

    ''' <summary>
    ''' Written under section "Export", key "DefaultFolder". The path is trimmed for the INI copy
    ''' only.
    ''' </summary>
    Public Property ExportDefaultFolder() As String
        Get
            ExportDefaultFolder = msExportDefaultFolder
        End Get
        Set(ByVal value As String)
            msExportDefaultFolder = value
            IniHelper.WriteString("Export", "DefaultFolder", Trim(value), IniFileName)
        End Set
    End Property

    Public Property SuppressAnimation() As Boolean
        Get
            SuppressAnimation = mbSuppressAnimation
        End Get
        Set(ByVal value As Boolean)
            mbSuppressAnimation = value
        End Set
    End Property

    ''' <summary>
    ''' Each form's Y offset is written to the same key name, "YOffSet", in a section per form:
    ''' UB92Settings here, then 1500Settings and ADASettings below.
    ''' </summary>
    Public Property UB92YOffSet() As String
        Get
            UB92YOffSet = msUB92YOffSet
        End Get
        Set(ByVal value As String)
            msUB92YOffSet = value
            IniHelper.WriteString("UB92Settings", "YOffSet", Trim(value), IniFileName)
        End Set
    End Property

    Public Property UB92XOffSet() As String
        Get
            UB92XOffSet = msUB92XOffSet
        End Get
        Set(ByVal value As String)
            msUB92XOffSet = value
            IniHelper.WriteString("UB92Settings", "XOffSet", Trim(value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' "1500Settings" is the section for the HCFA1500 offsets. Values are stored as text, so a
    ''' non-numeric offset is written without complaint.
    ''' </summary>
    Public Property HCFA1500YOffSet() As String
        Get
            HCFA1500YOffSet = msHCFA1500YOffSet
        End Get
        Set(ByVal value As String)
            msHCFA1500YOffSet = value
            IniHelper.WriteString("1500Settings", "YOffSet", Trim(value), IniFileName)
        End Set
    End Property

    Public Property HCFA1500XOffSet() As String
        Get
            HCFA1500XOffSet = msHCFA1500XOffSet
        End Get
        Set(ByVal value As String)
            msHCFA1500XOffSet = value
            IniHelper.WriteString("1500Settings", "XOffSet", Trim(value), IniFileName)
        End Set
    End Property

    Public Property ADAYOffSet() As String
        Get
            ADAYOffSet = msADAYOffSet
        End Get
        Set(ByVal value As String)
            msADAYOffSet = value
            IniHelper.WriteString("ADASettings", "YOffSet", Trim(value), IniFileName)
        End Set
    End Property

    Public Property ADAXOffSet() As String
        Get
            ADAXOffSet = msADAXOffSet
        End Get
        Set(ByVal value As String)
            msADAXOffSet = value
            IniHelper.WriteString("ADASettings", "XOffSet", Trim(value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' Stored in memory only, while its neighbor SendDirectory also writes to the INI file.
    ''' </summary>
    Public Property ArchivedClaimsLog() As String
        Get
            ArchivedClaimsLog = msArchivedClaimsLog
        End Get
        Set(ByVal value As String)
            msArchivedClaimsLog = value
        End Set
    End Property

    ''' <summary>
    ''' Written under section "ClaimS" with key "Send_Directory".
    ''' </summary>
    Public Property SendDirectory() As String
        Get
            SendDirectory = msSendDirectory
        End Get
        Set(ByVal value As String)
            msSendDirectory = value
            IniHelper.WriteString("ClaimS", "Send_Directory", Trim(value), IniFileName)
        End Set
    End Property

    Public Property SiteName() As String
        Get
            SiteName = msSiteName
        End Get
        Set(ByVal value As String)
            msSiteName = value
        End Set
    End Property

    ''' <summary>
    ''' A plain in-memory flag that starts False. It stays False until a caller sets it.
    ''' </summary>
    Public Property SystemStable() As Boolean
        Get
            SystemStable = mbSystemStable
        End Get
        Set(ByVal value As Boolean)
            mbSystemStable = value
        End Set
    End Property

    ''' <summary>
    ''' ExceptionLogfile uses this as its fallback directory when neither an exception log nor an
    ''' error log is known. Set it before the first read of ExceptionLogfile for the fallback to
    ''' pick it up.
    ''' </summary>
    Public Property LocalDirectory() As String
        Get
            LocalDirectory = msLocalDirectory
        End Get
        Set(ByVal value As String)
            msLocalDirectory = value
        End Set
    End Property

    Public Property ReportServerDSN() As String
        Get
            ReportServerDSN = msReportServerDSN
        End Get
        Set(ByVal value As String)
            msReportServerDSN = value
        End Set
    End Property

    Public Property ReportServerSite() As Boolean
        Get
            ReportServerSite = mbReportServerSite
        End Get
        Set(ByVal value As Boolean)
            mbReportServerSite = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given. The field comment ties its value to an external setting, and nothing here
    ''' checks that.
    ''' </summary>
    Public Property ODBCINISectionName() As String
        Get
            ODBCINISectionName = msODBCINISectionName
        End Get
        Set(ByVal value As String)
            msODBCINISectionName = value
        End Set
    End Property

    ''' <summary>
    ''' ExceptionLogfile derives its folder from this path only on its first read after
    ''' msExceptionLogfile is still empty. A later change here does not move an exception log path
    ''' that has already been derived.
    ''' </summary>
    Public Property ErrorLogfile() As String
        Get
            ErrorLogfile = msErrorLogfile
        End Get
        Set(ByVal value As String)
            msErrorLogfile = value
        End Set
    End Property

    ''' <summary>
    ''' Computes the exception log path lazily and caches it in msExceptionLogfile. A cached value
    ''' wins; otherwise the folder of ErrorLogfile is used; otherwise LocalDirectory is used. Once
    ''' computed, it stays fixed for the life of the instance.
    ''' </summary>
    Public ReadOnly Property ExceptionLogfile() As String
        Get
            ' Returns the cached path as is, which is why later changes to ErrorLogfile or
            ' LocalDirectory have no effect after the first derivation.
            If Not String.IsNullOrEmpty(msExceptionLogfile) Then
                ExceptionLogfile = msExceptionLogfile
            Else
                If Not String.IsNullOrEmpty(msErrorLogfile) Then
                    ' This keeps everything before the last backslash of ErrorLogfile. For
                    ' "C:\Logs\Error.log" it gives "C:\Logs", so the exception log becomes
                    ' "C:\Logs\NGExceptions.log". When ErrorLogfile has no backslash, the
                    ' exception log is a bare file name in the same relative location.
                    Dim iLastSlash As Integer = msErrorLogfile.LastIndexOf("\")
                    If iLastSlash >= 0 Then
                        Dim sErrorLogPath As String = msErrorLogfile.Substring(0, iLastSlash)
                        msExceptionLogfile = sErrorLogPath & "\NGExceptions.log"
                    Else
                        msExceptionLogfile = "NGExceptions.log"
                    End If
                Else
                    ' With no error log known, the name goes under LocalDirectory. For example,
                    ' "C:\App" gives "C:\App\NGExceptions.log". A trailing backslash on
                    ' LocalDirectory would produce a doubled separator, since nothing trims it.
                    msExceptionLogfile = msLocalDirectory & "\NGExceptions.log"
                End If
                ' Returns the value just stored, so this read and every later read give the same
                ' path.
                ExceptionLogfile = msExceptionLogfile
            End If
        End Get
    End Property

    Public Property StationID() As String
        Get
            StationID = msStationID
        End Get
        Set(ByVal value As String)
            msStationID = value
        End Set
    End Property

    Public Property ComputerName() As String
        Get
            ComputerName = msComputerName
        End Get
        Set(ByVal value As String)
            msComputerName = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer with no range check, so any value, including 0 or a negative number, is stored.
    ''' </summary>
    Public Property ReportFirstQtr() As Integer
        Get
            ReportFirstQtr = miReportFirstQtr
        End Get
        Set(ByVal value As Integer)
            miReportFirstQtr = value
        End Set
    End Property

    Public Property ReportReadUncInd() As String
        Get
            ReportReadUncInd = msReportReadUncInd
        End Get
        Set(ByVal value As String)
            msReportReadUncInd = value
        End Set
    End Property

    Public Property RequiredPath() As String
        Get
            RequiredPath = msRequiredPath
        End Get
        Set(ByVal value As String)
            msRequiredPath = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of ProductVersion below, which always returns its fixed text no matter what is
    ''' set here.
    ''' </summary>
    Public Property Version() As String
        Get
            Version = msVersion
        End Get
        Set(ByVal value As String)
            msVersion = value
        End Set
    End Property

    Public Property CountryKey() As String
        Get
            CountryKey = msCountryKey
        End Get
        Set(ByVal value As String)
            msCountryKey = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a color name, not a Color. Color.Black.Name is "Black", so callers must turn it back
    ''' into a color, for example with Color.FromName.
    ''' </summary>
    Public ReadOnly Property mmDisabledText() As String
        Get
            mmDisabledText = Color.Black.Name
        End Get
    End Property

    ''' <summary>
    ''' SystemColors.WindowText.Name gives the known-color name "WindowText", so the text tracks the
    ''' system color by name rather than by a fixed RGB value.
    ''' </summary>
    Public ReadOnly Property mmEnabledText() As String
        Get
            mmEnabledText = SystemColors.WindowText.Name
        End Get
    End Property

    ''' <summary>
    ''' Returns "Control", the known-color name of SystemColors.Control, as a string.
    ''' </summary>
    Public ReadOnly Property mmDisabledBackground() As String
        Get
            mmDisabledBackground = SystemColors.Control.Name
        End Get
    End Property

    Public ReadOnly Property mmEnabledBackground() As String
        Get
            mmEnabledBackground = SystemColors.Window.Name
        End Get
    End Property

    ''' <summary>
    ''' CStr(20) produces the string "20". Callers that need a number must convert it back.
    ''' </summary>
    Public ReadOnly Property mmListBoxPictureWidth() As String
        Get
            mmListBoxPictureWidth = CStr(20)
        End Get
    End Property

    ''' <summary>
    ''' Returns "32" as text, in the same way the list box width returns "20".
    ''' </summary>
    Public ReadOnly Property mmGrouchoPictureWidth() As String
        Get
            mmGrouchoPictureWidth = CStr(32)
        End Get
    End Property

    ''' <summary>
    ''' The fallback is not cached: while no name is set, each read calls
    ''' IniHelper.GetNgConfigIniFileName again. Setting an empty string or Nothing brings the
    ''' fallback back.
    ''' </summary>
    Public Property IniFileName() As String
        Get
            If String.IsNullOrEmpty(msIniFileName) Then
                IniFileName = IniHelper.GetNgConfigIniFileName()
            Else
                IniFileName = msIniFileName
            End If
        End Get
        Set(ByVal value As String)
            msIniFileName = value
        End Set
    End Property

    Public Property LocationID() As String
        Get
            LocationID = msLocationID
        End Get
        Set(ByVal value As String)
            msLocationID = value
        End Set
    End Property

    ''' <summary>
    ''' A Short, so values are limited to -32768 through 32767. A larger Integer passed from a
    ''' caller fails when converted.
    ''' </summary>
    Public Property SearchAheadDelay() As Short
        Get
            SearchAheadDelay = miSearchAheadDelay
        End Get
        Set(ByVal value As Short)
            miSearchAheadDelay = value
        End Set
    End Property

    Public Property DebugBizModel() As Boolean
        Get
            DebugBizModel = mbDebugBizModel
        End Get
        Set(ByVal value As Boolean)
            mbDebugBizModel = value
        End Set
    End Property

    ''' <summary>
    ''' Always returns the same fixed text. It does not read the Version property or its field.
    ''' </summary>
    Public ReadOnly Property ProductVersion() As String
        Get
            ProductVersion = "5.0.0"
        End Get
    End Property

    ''' <summary>
    ''' The identity values below (practice, association, enterprise, site and session site) are
    ''' plain in-memory properties with no INI write.
    ''' </summary>
    Public Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get
        Set(ByVal value As String)
            msPracticeID = value
        End Set
    End Property

    Public Property AssociationID() As String
        Get
            AssociationID = msAssociationID
        End Get
        Set(ByVal value As String)
            msAssociationID = value
        End Set
    End Property

    Public Property EnterpriseID() As String
        Get
            EnterpriseID = msEnterpriseID
        End Get
        Set(ByVal value As String)
            msEnterpriseID = value
        End Set
    End Property

    ''' <summary>
    ''' Backs SiteID. SessionSettingSiteID below is a separate field, so setting one does not change
    ''' the other.
    ''' </summary>
    Public Property SiteID() As String
        Get
            SiteID = msSiteID
        End Get
        Set(ByVal value As String)
            msSiteID = value
        End Set
    End Property

    Public Property SessionSettingSiteID() As String
        Get
            SessionSettingSiteID = msSessionSettingSiteID
        End Get
        Set(ByVal value As String)
            msSessionSettingSiteID = value
        End Set
    End Property

End Class
