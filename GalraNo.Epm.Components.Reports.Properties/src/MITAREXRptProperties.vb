''' <summary>
''' A new MITAREXRptProperties leaves its level at 0 (NotApplicable) until ReportLevel is
''' assigned.
''' </summary>
Public Enum ReportLevelOfDetail
    ''' <summary>
    ''' RptLineItemDetail to RptUnappliedAmtDetail hold the values 1 to 7. The alias members below
    ''' refer to these names instead of repeating the numbers, so changing one of these values also
    ''' moves every alias built on it.
    ''' </summary>
    RptLineItemDetail = 1
    RptEncounterDetail = 2
    RptAccountDetail = 3
    RptAppointmentDetail = 4
    RptChartDetail = 5
    RptClaimImportDetail = 6
    RptUnappliedAmtDetail = 7
    ' Another version's levels (184 ReportLibrary): none set yet, and a patient report.
    NotApplicable = 0
    ''' <summary>
    ''' levPatient, near the end of the enum, is defined as Patient, so both names compare equal to
    ''' 18401.
    ''' </summary>
    Patient = 18401
    ' The report designer's (010) names: the number in the name, or the level that 129 sets on the same
    ' report; the others have no source and take new values (only uniqueness matters).
    Level1 = RptLineItemDetail
    Level2 = RptEncounterDetail
    Level3 = RptAccountDetail
    Level5 = RptChartDetail
    lvlCharge = RptLineItemDetail
    lvlEncounter = RptEncounterDetail
    ''' <summary>
    ''' mkLevelDetail, Level2, lvlEncounter and Encounter are all 2. In a Select Case on
    ''' ReportLevel, a later Case that names one of them after an earlier Case named another can
    ''' never match, because both test the same number.
    ''' </summary>
    mkLevelDetail = RptEncounterDetail      ' 129: Aging Analysis By Encounter
    mkLevelTransaction = RptAccountDetail   ' 129: Account Summary
    mkLevelOneUp = RptAppointmentDetail     ' 129: Kept Appointments w/ No Charges
    ''' <summary>
    ''' From here the values are new numbers that only have to stay distinct. A member added with a
    ''' number already in use does not fail to compile; it silently becomes an alias and compares
    ''' equal to the older name.
    ''' </summary>
    mkLevelSummary = 10001
    Detail = 10002
    Summary = 10003
    Both = 10004
    ngeRptDetailTransaction = 10005
    ngeRptDetailPracticeTransaction = 10006
    ngeRptDetailScheduler = 10007
    ngeRptDetailSchedulerPractice = 10008
    ''' <summary>
    ''' Transaction, further down, is defined through this member and resolves in two steps:
    ''' Transaction to ngReportLevelTransaction to RptLineItemDetail, which is 1.
    ''' </summary>
    ngReportLevelTransaction = RptLineItemDetail    ' the transaction level (129: Payments)
    ' Other names (129 report listings): the level that the same kind of listing sets by number, or
    ' the level its name gives; the others have no source and take new values (only uniqueness matters).
    Encounter = RptEncounterDetail
    DetailLine = RptLineItemDetail
    eLineItems = RptLineItemDetail
    ''' <summary>
    ''' eAllRecords and mkLevelOneUp both resolve to RptAppointmentDetail, so each holds 4.
    ''' </summary>
    eAllRecords = RptAppointmentDetail
    levPatient = Patient
    ''' <summary>
    ''' The run from 12904 to 12914 leaves out 12909. Transaction, which sits in that run, takes 1
    ''' through ngReportLevelTransaction instead.
    ''' </summary>
    Billing = 12904
    General = 12905
    Secondary = 12906
    Header = 12907
    OneToSeven = 12908
    Transaction = ngReportLevelTransaction
    levelDetail = 12910
    pnMMRptTransactionMiscandOverrideLOD = 12911
    pnMMRptPatientInsuranceLOD = 12912
    pnMMRptPatientRecallLOD = 12913
    rlParentRpt = 12914
End Enum

''' <summary>
''' Holds the settings for one report run as plain get/set pairs with no validation and no link
''' between one property and another. The constructor supplies the starting values. Because the
''' class is marked Serializable, binary serialization writes every private field by its name, so
''' renaming or retyping a field changes the serialized form.
''' </summary>
<Serializable()> Public Class MITAREXRptProperties

    ''' <summary>
    ''' The field prefixes follow the type: mb for Boolean, ms for String, my for Byte. mi is used
    ''' for both Short fields (such as miColorScheme) and Integer fields (miReportLevel and the Task
    ''' fields), so the prefix alone does not give the width.
    ''' </summary>
    Private mbMultiPrac As Boolean
    ''' <summary>
    ''' These String.Empty initializers run before the constructor body, which then sets most of
    ''' these properties back to Nothing. Only msReportName and msReportID keep String.Empty, and
    ''' msReportTotal becomes "TOTAL".
    ''' </summary>
    Private msReportOrigName As String = String.Empty
    Private mbReportParam As Boolean 'Prompt for parameters(True) or omit(False) when running a Report
    Private miColorScheme As Short
    Private miColorColumn As Short
    Private miDBIncrement As Short
    Private msReportSort As String = String.Empty
    Private mbNumbersNoCents As Boolean
    Private mbNumbersNoZeros As Boolean
    Private mbUpdateKBMReminders As Boolean
    Private miNegNumbers As Short
    Private myReportType As Byte
    Private miReportAlign As Short
    Private myDrillType As Byte
    Private miDrillCol As Short
    Private msReportTotal As String = String.Empty
    Private msSubTotal As String = String.Empty
    Private mbSubTotalCount As Boolean
    Private mbSubTotalSum As Boolean
    Private mbLandscape As Boolean
    Private msReportName As String = String.Empty
    Private mbAlwaysPrintHdr As Boolean
    Private mbAlwaysPrintFoot As Boolean
    Private mbPreFilter As Boolean
    Private mbSelfPay As Boolean
    Private mbAssignedTo As Boolean
    Private mbEncounters As Boolean
    Private mbInvoices As Boolean
    Private mbAccounts As Boolean
    Private mbBudgets As Boolean
    Private mbTotalsOnly As Boolean
    Private mbUnpostedTrans As Boolean
    Private mbUnappliedTrans As Boolean
    ''' <summary>
    ''' msUnappliedTrans has no initializer, and the constructor never sets
    ''' ReportUnappliedTransFilter, so it starts as Nothing. The Boolean mbUnappliedTrans above it
    ''' starts True.
    ''' </summary>
    Private msUnappliedTrans As String
    Private mbTextWrapping As Boolean
    Private mbMemorized As Boolean
    Private mbReportDoubleSpace As Boolean
    Private msReportVersion As String = String.Empty
    Private msReportTypeID As String = String.Empty
    Private msReportDesc As String = String.Empty
    ''' <summary>
    ''' Stored as an Integer, not as the enum, so the field can hold any number, including one that
    ''' no ReportLevelOfDetail member names.
    ''' </summary>
    Private miReportLevel As Integer
    Private msReportID As String = String.Empty
    Private msPreProcessingTempTable As String = String.Empty
    Private mbReportDefinitions As Boolean

    ''' <summary>
    ''' The printer group and the export group below are independent. Nothing in the class stops
    ''' SettingIsOutputToPrinter and SettingIsOutputToExportFile from both being True.
    ''' </summary>
    Private mbSettingIsOutputToPrinter As Boolean
    Private msSettingPrinterName As String = String.Empty
    Private miSettingPrinterOrientation As Short
    Private miSettingPrinterTray As Short
    Private miSettingPrinterSize As Short
    Private miSettingPrinterCopies As Short

    Private mbSettingIsOutputToExportFile As Boolean
    Private msSettingExportFormat As String = String.Empty
    Private msSettingExportFileName As String = String.Empty
    ''' <summary>
    ''' The constructor sets neither miSettingExportOverwriteCode nor
    ''' miSettingExcelExportProcessCode, so both start at the Short default of 0.
    ''' </summary>
    Private miSettingExportOverwriteCode As Short
    Private miSettingExcelExportProcessCode As Short

    Private miTaskPractice As Integer
    Private miTaskSourceType As Integer
    Private miTaskSourceID As Integer
    Private miTaskHIN As Integer
    Private miTaskGuarType As Integer
    '---------------------------------------------------------------------------------------
    ' Purpose   : Sets the Report Property default values.
    '---------------------------------------------------------------------------------------
    Public Sub New()

        ' ReportDBIncrement is a Short. 2500 fits, but a value above 32767 raises an
        ' OverflowException when it is converted to be stored here.
        ReportDBIncrement = 2500
        ' Assigning Nothing replaces the String.Empty initializer. VB's = operator treats Nothing
        ' as equal to "", but calling a member such as Length or Trim on this property throws
        ' until a caller assigns a string.
        ReportOrigName = Nothing

        'mbLandScape = true goes together with rs!portraitOrLandscape of 3 rptsetup.
        ReportAlwaysPrintHeader = True
        ReportAlwaysPrintFooter = True
        ReportPrintLandscape = True

        ' ReportTotalText is the only string property that the constructor sets to actual text.
        ' Every other string the constructor sets becomes Nothing.
        ReportTotalText = "TOTAL"
        ReportTypeID = Nothing
        SubTotalText = Nothing
        SubTotalCount = False

        ReportDesc = Nothing
        SubTotalSum = False
        DrillType = 0
        DrillColumn = 0
        ColorScheme = 0
        ColorColumn = 0
        ReportParam = False
        ReportPreFilter = False
        ' Print alignment, report type, negative-number format and printer orientation start at 1,
        ' not at their field default of 0. A new object therefore differs from a zeroed one in
        ' these four values.
        ReportPrintAlignment = 1
        ReportType = 1
        ReportSelfPay = False
        ReportAssignedTo = False

        ' These six Booleans start True. SelfPay, AssignedTo, PreFilter, TotalsOnly, TextWrapping
        ' and Memorized start False, so callers have to turn each group on or off explicitly.
        ReportEncounters = True
        ReportInvoices = True
        ReportAccounts = True
        ReportBudgets = True
        ReportUnpostedTrans = True
        ReportUnappliedTrans = True
        ReportNegNumbersFormat = 1

        ReportNumbersNoCents = False
        ReportNumbersNoZeros = False
        ReportUpdateKBMReminders = False
        ReportSortType = Nothing

        ReportTotalsOnly = False
        ReportTextWrapping = False
        ' ReportMultiPractice starts True, unlike most other switches.
        ReportMultiPractice = True
        ReportVersion = Nothing
        ReportMemorized = False
        PreProcessingTempTable = Nothing
        ' ReportDoubleSpace is never set here and so keeps its field default of False.
        ReportDefinitions = True

        SettingIsOutputToPrinter = False
        SettingPrinterName = Nothing
        ' Orientation starts at 1, while tray, size and copies start at 0.
        SettingPrinterOrientation = 1
        SettingPrinterTray = 0
        SettingPrinterSize = 0
        SettingPrinterCopies = 0

        SettingIsOutputToExportFile = False
        SettingExportFormat = Nothing
        SettingExportFileName = Nothing

        ' The five Task values are reset to 0, which is also their Integer default, so a new
        ' object has them all at 0 whether or not these lines run.
        TaskPractice = 0
        TaskSourceType = 0
        TaskSourceID = 0
        TaskHIN = 0
        TaskGuarType = 0
    End Sub

    ''' <summary>
    ''' This property, like every other one in the class, stores and returns its field unchanged,
    ''' with no check, event or side effect. Validation of a value is left to the code that reads
    ''' it.
    ''' </summary>
    Public Property ReportDefinitions As Boolean
        Get
            Return mbReportDefinitions
        End Get
        Set(value As Boolean)
            mbReportDefinitions = value
        End Set
    End Property
    Public Property PreProcessingTempTable As String
        Get
            Return msPreProcessingTempTable
        End Get
        Set(value As String)
            msPreProcessingTempTable = value
        End Set
    End Property

    Public Property SettingIsOutputToPrinter As Boolean
        Get
            Return mbSettingIsOutputToPrinter
        End Get
        Set(value As Boolean)
            mbSettingIsOutputToPrinter = value
        End Set
    End Property

    Public Property SettingPrinterName As String
        Get
            Return msSettingPrinterName
        End Get
        Set(value As String)
            msSettingPrinterName = value
        End Set
    End Property

    Public Property SettingPrinterOrientation As Short
        Get
            Return miSettingPrinterOrientation
        End Get
        Set(value As Short)
            miSettingPrinterOrientation = value
        End Set
    End Property

    Public Property SettingPrinterTray As Short
        Get
            Return miSettingPrinterTray
        End Get
        Set(value As Short)
            miSettingPrinterTray = value
        End Set
    End Property

    Public Property SettingPrinterSize As Short
        Get
            Return miSettingPrinterSize
        End Get
        Set(value As Short)
            miSettingPrinterSize = value
        End Set
    End Property

    Public Property SettingPrinterCopies As Short
        Get
            Return miSettingPrinterCopies
        End Get
        Set(value As Short)
            miSettingPrinterCopies = value
        End Set
    End Property

    Public Property SettingIsOutputToExportFile As Boolean
        Get
            Return mbSettingIsOutputToExportFile
        End Get
        Set(value As Boolean)
            mbSettingIsOutputToExportFile = value
        End Set
    End Property

    Public Property SettingExportFormat As String
        Get
            Return msSettingExportFormat
        End Get
        Set(value As String)
            msSettingExportFormat = value
        End Set
    End Property
    Public Property SettingExportFileName As String
        Get
            Return msSettingExportFileName
        End Get
        Set(value As String)
            msSettingExportFileName = value
        End Set
    End Property

    Public Property SettingExportOverwriteCode As Short
        Get
            Return miSettingExportOverwriteCode
        End Get
        Set(value As Short)
            miSettingExportOverwriteCode = value
        End Set
    End Property

    Public Property SettingExcelExportProcessCode As Short
        Get
            Return miSettingExcelExportProcessCode
        End Get
        Set(value As Short)
            miSettingExcelExportProcessCode = value
        End Set
    End Property

    ''' <summary>
    ''' CType from Integer to the enum does not check the value: a field holding 99 comes back as
    ''' ReportLevelOfDetail 99 without an error, and Enum.IsDefined is what tells such a value
    ''' apart. For example, after ReportLevel = Transaction the field holds 1, and reading the
    ''' property returns a value equal to RptLineItemDetail, Level1 and DetailLine alike.
    ''' </summary>
    Public Property ReportLevel As ReportLevelOfDetail
        Get
            Return CType(miReportLevel, ReportLevelOfDetail)
        End Get
        Set(value As ReportLevelOfDetail)
            ' CInt on an Integer-based enum only takes the underlying number, so this conversion
            ' cannot fail for any value of the type.
            miReportLevel = CInt(value)
        End Set
    End Property

    Public Property ColorColumn As Short
        Get
            Return miColorColumn
        End Get
        Set(value As Short)
            miColorColumn = value
        End Set
    End Property

    Public Property ColorScheme As Short
        Get
            Return miColorScheme
        End Get
        Set(value As Short)
            miColorScheme = value
        End Set
    End Property

    Public Property DrillColumn As Short
        Get
            Return miDrillCol
        End Get
        Set(value As Short)
            miDrillCol = value
        End Set
    End Property

    ''' <summary>
    ''' DrillType is a Byte, so it holds 0 to 255. An Integer outside that range raises an
    ''' OverflowException when it is converted to be assigned here.
    ''' </summary>
    Public Property DrillType As Byte
        Get
            Return myDrillType
        End Get
        Set(value As Byte)
            myDrillType = value
        End Set
    End Property

    Public Property ReportAccounts As Boolean
        Get
            Return mbAccounts
        End Get
        Set(value As Boolean)
            mbAccounts = value
        End Set
    End Property

    Public Property ReportAlwaysPrintFooter As Boolean
        Get
            Return mbAlwaysPrintFoot
        End Get
        Set(value As Boolean)
            mbAlwaysPrintFoot = value
        End Set
    End Property

    Public Property ReportAlwaysPrintHeader As Boolean
        Get
            Return mbAlwaysPrintHdr
        End Get
        Set(value As Boolean)
            mbAlwaysPrintHdr = value
        End Set
    End Property

    Public Property ReportBudgets As Boolean
        Get
            Return mbBudgets
        End Get
        Set(value As Boolean)
            mbBudgets = value
        End Set
    End Property

    Public Property ReportDesc As String
        Get
            Return msReportDesc
        End Get
        Set(value As String)
            msReportDesc = value
        End Set
    End Property

    Public Property ReportID As String
        Get
            Return msReportID
        End Get
        Set(value As String)
            msReportID = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the Short as stored. The constructor's 2500 stays in place until a caller
    ''' assigns another value.
    ''' </summary>
    Public Property ReportDBIncrement As Short
        Get
            Return miDBIncrement
        End Get
        Set(value As Short)
            miDBIncrement = value
        End Set
    End Property

    Public Property ReportInvoices As Boolean
        Get
            Return mbInvoices
        End Get
        Set(value As Boolean)
            mbInvoices = value
        End Set
    End Property

    Public Property ReportMemorized As Boolean
        Get
            Return mbMemorized
        End Get
        Set(value As Boolean)
            mbMemorized = value
        End Set
    End Property

    Public Property ReportMultiPractice As Boolean
        Get
            Return mbMultiPrac
        End Get
        Set(value As Boolean)
            mbMultiPrac = value
        End Set
    End Property

    Public Property ReportName As String
        Get
            Return msReportName
        End Get
        Set(value As String)
            msReportName = value
        End Set
    End Property

    Public Property ReportNegNumbersFormat As Short
        Get
            Return miNegNumbers
        End Get
        Set(value As Short)
            miNegNumbers = value
        End Set
    End Property

    Public Property ReportNumbersNoCents As Boolean
        Get
            Return mbNumbersNoCents
        End Get
        Set(value As Boolean)
            mbNumbersNoCents = value
        End Set
    End Property

    Public Property ReportNumbersNoZeros As Boolean
        Get
            Return mbNumbersNoZeros
        End Get
        Set(value As Boolean)
            mbNumbersNoZeros = value
        End Set
    End Property

    Public Property ReportUpdateKBMReminders As Boolean
        Get
            Return mbUpdateKBMReminders
        End Get
        Set(value As Boolean)
            mbUpdateKBMReminders = value
        End Set
    End Property

    ''' <summary>
    ''' ReportOrigName and ReportName are separate fields. The constructor sets ReportOrigName to
    ''' Nothing but leaves ReportName as String.Empty.
    ''' </summary>
    Public Property ReportOrigName As String
        Get
            Return msReportOrigName
        End Get
        Set(value As String)
            msReportOrigName = value
        End Set
    End Property

    Public Property ReportParam As Boolean
        Get
            Return mbReportParam
        End Get
        Set(value As Boolean)
            mbReportParam = value
        End Set
    End Property

    Public Property ReportDoubleSpace As Boolean
        Get
            Return mbReportDoubleSpace
        End Get
        Set(value As Boolean)
            mbReportDoubleSpace = value
        End Set
    End Property

    Public Property ReportPreFilter As Boolean
        Get
            Return mbPreFilter
        End Get
        Set(value As Boolean)
            mbPreFilter = value
        End Set
    End Property

    Public Property ReportPrintAlignment As Short
        Get
            Return miReportAlign
        End Get
        Set(value As Short)
            miReportAlign = value
        End Set
    End Property

    Public Property ReportPrintLandscape As Boolean
        Get
            Return mbLandscape
        End Get
        Set(value As Boolean)
            mbLandscape = value
        End Set
    End Property

    Public Property ReportSelfPay As Boolean
        Get
            Return mbSelfPay
        End Get
        Set(value As Boolean)
            mbSelfPay = value
        End Set
    End Property

    Public Property ReportAssignedTo As Boolean
        Get
            Return mbAssignedTo
        End Get
        Set(value As Boolean)
            mbAssignedTo = value
        End Set
    End Property

    Public Property ReportSortType As String
        Get
            Return msReportSort
        End Get
        Set(value As String)
            msReportSort = value
        End Set
    End Property

    Public Property ReportTextWrapping As Boolean
        Get
            Return mbTextWrapping
        End Get
        Set(value As Boolean)
            mbTextWrapping = value
        End Set
    End Property

    Public Property ReportTotalsOnly As Boolean
        Get
            Return mbTotalsOnly
        End Get
        Set(value As Boolean)
            mbTotalsOnly = value
        End Set
    End Property

    Public Property ReportTotalText As String
        Get
            Return msReportTotal
        End Get
        Set(value As String)
            msReportTotal = value
        End Set
    End Property

    ''' <summary>
    ''' ReportType is a Byte starting at 1, so it has the same 0 to 255 range as DrillType.
    ''' </summary>
    Public Property ReportType As Byte
        Get
            Return myReportType
        End Get
        Set(value As Byte)
            myReportType = value
        End Set
    End Property

    Public Property ReportTypeID As String
        Get
            Return msReportTypeID
        End Get
        Set(value As String)
            msReportTypeID = value
        End Set
    End Property

    Public Property ReportUnappliedTrans As Boolean
        Get
            Return mbUnappliedTrans
        End Get
        Set(value As Boolean)
            mbUnappliedTrans = value
        End Set
    End Property

    ''' <summary>
    ''' This String is separate from the Boolean ReportUnappliedTrans. Setting one does not change
    ''' the other, and this one starts as Nothing.
    ''' </summary>
    Public Property ReportUnappliedTransFilter As String
        Get
            Return msUnappliedTrans
        End Get
        Set(value As String)
            msUnappliedTrans = value
        End Set
    End Property

    Public Property ReportUnpostedTrans As Boolean
        Get
            Return mbUnpostedTrans
        End Get
        Set(value As Boolean)
            mbUnpostedTrans = value
        End Set
    End Property

    Public Property ReportVersion As String
        Get
            Return msReportVersion
        End Get
        Set(value As String)
            msReportVersion = value
        End Set
    End Property

    Public Property ReportEncounters As Boolean
        Get
            Return mbEncounters
        End Get
        Set(value As Boolean)
            mbEncounters = value
        End Set
    End Property

    Public Property SubTotalCount As Boolean
        Get
            Return mbSubTotalCount
        End Get
        Set(value As Boolean)
            mbSubTotalCount = value
        End Set
    End Property

    Public Property SubTotalSum As Boolean
        Get
            Return mbSubTotalSum
        End Get
        Set(value As Boolean)
            mbSubTotalSum = value
        End Set
    End Property

    Public Property SubTotalText As String
        Get
            Return msSubTotal
        End Get
        Set(value As String)
            msSubTotal = value
        End Set
    End Property

    ''' <summary>
    ''' The Task properties are Integers, wider than the Short settings above. All five start at 0.
    ''' </summary>
    Public Property TaskPractice As Integer
        Get
            Return miTaskPractice
        End Get
        Set(value As Integer)
            miTaskPractice = value
        End Set
    End Property

    Public Property TaskSourceType As Integer
        Get
            Return miTaskSourceType
        End Get
        Set(value As Integer)
            miTaskSourceType = value
        End Set
    End Property

    Public Property TaskSourceID As Integer
        Get
            Return miTaskSourceID
        End Get
        Set(value As Integer)
            miTaskSourceID = value
        End Set
    End Property

    Public Property TaskHIN As Integer
        Get
            Return miTaskHIN
        End Get
        Set(value As Integer)
            miTaskHIN = value
        End Set
    End Property

    ''' <summary>
    ''' TaskGuarType, like the other Task values, is stored as given, with no range check.
    ''' </summary>
    Public Property TaskGuarType As Integer
        Get
            Return miTaskGuarType
        End Get
        Set(value As Integer)
            miTaskGuarType = value
        End Set
    End Property

End Class
