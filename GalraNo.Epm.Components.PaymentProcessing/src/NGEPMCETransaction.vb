' Represents one electronic payment record (card, debit or check) stored as a row in
' etransactions. Each field lives in a private variable, and the enum properties are mirrored into
' one-letter database codes. Change tracking uses snapshots: BuildPropertyCollection copies the 52
' properties into mcolProperties at a checkpoint and into mcolCompareProperties on every Dirty
' call, and the two are compared position by position. Save validates the record, then Process
' turns the changed snapshot into statement text queued in mobjTransTS. ExecuteSQL, or a parent
' gathering through SQLTS, runs that queue, and ResetSavedETrans then takes a new checkpoint so
' the record reads clean. AllowCreditAmt and LogSigEvents read the late-bound Parent for the
' original amount and for event source details.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports System.Text
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class NGEPMCETransaction
    ''' <summary>
    ''' Backing fields for the public properties. Most string setters store RTrim of the incoming
    ''' value, so trailing blanks never reach a snapshot or the SQL text.
    ''' </summary>
    Private msID As String
    Private msTransactionID As String
    Private msCCVendorIDNbr As String
    Private msCardholderName As String
    Private msAcctholderName As String
    Private msCardNbr As String
    Private msExpMonth As String
    Private msExpYear As String
    ''' <summary>
    ''' The enum fields are mirrored by their setters into the code fields msDBPayMethod,
    ''' msDBETVendors and msDBETranType declared further down.
    ''' </summary>
    Private menumPayMethod As PayMethods
    Private msenumVendor As ETVendors
    Private msBankAcctNbr As String
    Private msRoutingNbr As String
    Private msBankAcctType As String
    Private msCheckType As String
    Private mcAmount As Decimal
    Private msMerchantID As String
    Private msRegKeyID As String
    Private msAddress As String
    Private msZipCode As String
    Private msUserID As String
    Private msTrackData As String
    Private msPaymentDesc As String
    Private mcSaleTaxAmount As Decimal
    Private msPONumber As String
    Private msTaxInd As String
    Private msUserDef1 As String
    Private msUserDef2 As String
    Private msUserDef3 As String
    Private msUserDef4 As String
    Private msStatus As String
    Private msSettledDate As String
    Private msETPostDate As String
    Private msCVVCode As String
    Private msMessage As String
    Private msAuthCode As String
    Private msAVSCode As String
    Private msRefID As String
    Private msSuccess As String
    Private msETProcessDate As String
    Private msPracticeID As String
    Private menumTranType As ETranTypes
    Private msCreditID As String
    Private mcInitCRAmt As Decimal
    ''' <summary>
    ''' Set by AllowCreditAmt to the summed credit and void amount found in the database, and
    ''' carried to another instance by Copy.
    ''' </summary>
    Private mcSumCredVoid As Decimal
    Private msVendorName As String
    Private mbSaveSuccess As Boolean
    Private msAddrVerCode As String
    Private msCardPresStatus As String
    Private msStoreID As String
    Private msTerminalID As String
    Private msAddrVerDesc As String
    Private msCardVerCode As String
    Private msCardVerDesc As String
    Private msRespCode As String
    ''' <summary>
    ''' Holds the processor enum as its integer text; the CCVendProcessor property converts in both
    ''' directions.
    ''' </summary>
    Private msCCVendProc As String
    Private msSwipeID As String
    Private msNonSwipeID As String
    Private msCCVendProcessorName As String
    Private msCCVendSOFNbr As String
    ''' <summary>
    ''' Database codes derived by the PayMethod, Vendor and ETranType setters.
    ''' BuildPropertyCollection puts these codes, not the enums, into each snapshot's DBValue.
    ''' </summary>
    Private msDBPayMethod As String
    Private msDBETranType As String
    Private msDBETVendors As String

    ''' <summary>
    ''' Late-bound owner. AllowCreditAmt reads its DBAmount, and LogSigEvents reads its Id,
    ''' SourceNumber, SourceType, PersonID, SourceID and batch fields, so any object assigned here
    ''' must expose those members.
    ''' </summary>
    Private mobjParent As Object
    ''' <summary>
    ''' Another instance of this class linked through AssociatedETransaction; Destroy releases it.
    ''' </summary>
    Private mobjAssociatedETransaction As NGEPMCETransaction 'Transaction (Source Table) Object
    Friend gcSigEvents As MITAREXSigEvents

    ''' <summary>
    ''' Makes Process build an INSERT rather than an UPDATE, and lets Save proceed without an ID.
    ''' ResetSavedETrans clears it after a successful execute.
    ''' </summary>
    Private mbNewETransaction As Boolean 'True if the Customer object represents a new Customer in the database
    ''' <summary>
    ''' Set by Destroy so that Class_Terminate_Renamed does not release the references a second
    ''' time.
    ''' </summary>
    Private mbDestroy As Boolean 'True if the Object variables are Destroyed

    ' for Float
    Private mbFormLoaded As Boolean
    Private moFormFloat As Object
    Private miIndex As Short
    ' End for Float

    ' for CheckPoint
    Private mmEmptyDate As DateTime = #12:00:00 AM#

    ''' <summary>
    ''' Checkpoint snapshot: one MITAREXProperty per property, carrying Name, Index, SQL column and
    ''' format, plus the Value and DBValue captured at the last SetCheckPoint.
    ''' </summary>
    Private mcolProperties As Collection
    ''' <summary>
    ''' Working snapshot rebuilt from the live properties on every Dirty call. It holds names and
    ''' values only. It must list the properties in the same order as mcolProperties, because Dirty
    ''' and Process pair the two collections by position.
    ''' </summary>
    Private mcolCompareProperties As Collection
    ''' <summary>
    ''' Written only through the SQLTransType property, which accepts insert or update.
    ''' </summary>
    Private menumSQLTransType As ETSQLTransTypeConstants
    ''' <summary>
    ''' Queue of statements built by Process. Entries start at index 1, are handed out by SQLTS and
    ''' are dropped by ClearSQLTS.
    ''' </summary>
    Private mobjTransTS() As MITAREXTransTSType
    ''' <summary>
    ''' Receives the INSERT or UPDATE verb from the SQLTransType setter; created in
    ''' InstantiateObjects.
    ''' </summary>
    Private mobjSQL As MITAREXTransType
    Private mobjTimeStamp As MITAREXTransTSType

    ''' <summary>
    ''' Raised by ValidateData with the combined error bits. Every check there sets bit 1, so the
    ''' value is 1 whenever anything is missing.
    ''' </summary>
    Public Event ValidationError(ErrorCode As ETTransactionValidationErrorConstants)


    ''' <summary>
    ''' Setters in this class pass values through RTrim, which turns Nothing into an empty string. A
    ''' property set to Nothing therefore reads back as "", which still compares equal to Nothing in
    ''' VB.
    ''' </summary>
    Public Property CreditID() As String
        Get
            Return msCreditID
        End Get
        Set(ByVal Value As String)
            msCreditID = RTrim(Value)
        End Set
    End Property
    '********************************************************************************************
    'Name: ETranType
    'Type: String
    'Description: This property reports the Type of ETransaction Object it is
    '             i.e. Sale, Void, or Credit
    'Methods/Properties Affected By Property:
    '             DBETranType
    '********************************************************************************************
    Public Property ETranType() As ETranTypes
        Get
            Return menumTranType
        End Get
        Set(ByVal Value As ETranTypes)
            ' The enum is passed through CStr and RTrim and converted back before it is stored.
            ' The Select then derives the database code; for example, the credit member gives "C".
            ' Any value outside the three members clears DBETranType, which its setter stores as
            ' an empty string.
            menumTranType = RTrim(CStr(Value))
            Select Case menumTranType
                Case ETranTypes.mmEtranTypeCredit
                    DBETranType = "C"
                Case ETranTypes.mmETranTypeSale
                    DBETranType = "S"
                Case ETranTypes.mmETranTypeVoid
                    DBETranType = "V"
                Case Else
                    DBETranType = Nothing
            End Select
        End Set
    End Property
    '********************************************************************************************
    'Name: DBETranType
    'Type: String
    'Description: This property stores what is to be stored in the Database which is used to
    '             determine the ETranType
    'Methods/Properties Affected By Property:
    '             ETranType
    '********************************************************************************************
    Public Property DBETranType() As String
        Get
            Return msDBETranType
        End Get
        Set(ByVal Value As String)
            msDBETranType = RTrim(Value)
        End Set
    End Property
    '********************************************************************************************
    'Name: ETProcessDate
    'Type: String
    'Description: This property is used to store the Process Date of the Transaction. This
    '             date indicates the date the employee ran the transaction against the 3rd Party
    '             Vendor.
    'Methods/Properties Affected By Property: NONE
    '********************************************************************************************
    Public Property ETProcessDate() As String
        Get
            Return msETProcessDate
        End Get
        Set(ByVal Value As String)
            msETProcessDate = RTrim(Value)
        End Set
    End Property
    '********************************************************************************************
    'Name: Success
    'Type: String
    'Description: This property is used to store the success of the Transaction.  The value of
    '             this property lists either a T(True) or F(False).  True indicating that
    '             the transaction was successful.  False indicating that the Transaction
    '             was declined
    'Methods/Properties Affected By Property: NONE
    '********************************************************************************************
    Public Property Success() As String
        Get
            Return msSuccess
        End Get
        Set(ByVal Value As String)
            msSuccess = RTrim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Primary key, written to et_trans_id. The NewETransaction setter fills it with a GUID when it
    ''' is empty.
    ''' </summary>
    Public Property ID() As String
        Get
            Return msID
        End Get
        Set(ByVal Value As String)
            msID = RTrim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Written to trans_id and required by ValidateData for sales of every pay method.
    ''' </summary>
    Public Property TransactionID() As String
        Get
            Return msTransactionID
        End Get
        Set(ByVal Value As String)
            msTransactionID = RTrim(Value)
        End Set
    End Property
    '********************************************************************************************
    'Name: CCVendorIDNbr
    'Type: String
    'Description: This property is used to store the Vendor's ID Number.  The Vendor's ID Number
    '             is gotten from Transfirst.  You must apply for a application to process electronic
    '             transactions with them.  After that you will be assigned a Partner ID Number which
    '             is used to represent your account within the 3rd Party Vendor's system.
    'Methods/Properties Affected By Property: NONE
    '********************************************************************************************
    Public Property CCVendorIDNbr() As String
        Get
            Return msCCVendorIDNbr
        End Get
        Set(ByVal Value As String)
            msCCVendorIDNbr = RTrim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Filters the sum in AllowCreditAmt and is written on insert through the key-column branch of
    ''' Process.
    ''' </summary>
    Public Property PracticeID() As String
        Get
            Return msPracticeID
        End Get
        Set(ByVal Value As String)
            msPracticeID = RTrim(Value)
        End Set
    End Property
    Public Property CardholderName() As String
        Get
            Return msCardholderName
        End Get
        Set(ByVal Value As String)
            msCardholderName = RTrim(Value)
        End Set
    End Property
    '*******************************************************************************
    'Description:  Name of the owner of the Bank Account
    'Parameters:  Name of the owner of the Bank Account
    'Returns:     Nothing
    '*******************************************************************************
    Public Property AcctholderName() As String
        Get
            Return msAcctholderName
        End Get
        Set(ByVal Value As String)
            msAcctholderName = RTrim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Holds the full card number in memory. Process stores only an encrypted form of its last four
    ''' characters, and LogSigEvents shows the same last four.
    ''' </summary>
    Public Property CardNbr() As String
        Get
            Return msCardNbr
        End Get
        Set(ByVal Value As String)
            msCardNbr = RTrim(Value)
        End Set
    End Property
    Public Property ExpMonth() As String
        Get
            Return msExpMonth
        End Get
        Set(ByVal Value As String)
            msExpMonth = RTrim(Value)
        End Set
    End Property
    Public Property ExpYear() As String
        Get
            Return msExpYear
        End Get
        Set(ByVal Value As String)
            msExpYear = RTrim(Value)
        End Set
    End Property
    Public Property DBPayMethod() As String
        Get
            Return msDBPayMethod
        End Get
        Set(ByVal Value As String)
            ' Stored without RTrim, unlike most setters. It is normally written by the PayMethod
            ' setter rather than by callers.
            msDBPayMethod = Value
        End Set
    End Property
    '********************************************************************************************
    'Name: InitCredAmt - Initial Credit Allowed Amount
    'Type: Decimal
    'Description: This property is the Initial Credit Allowed Amount that is to be using when
    '             processing the transaction against the 3rd Party Vendor
    'Methods/Properties Affected By Property: NONE
    '********************************************************************************************
    Public Property InitCredAmt() As Decimal
        Get
            Return mcInitCRAmt
        End Get
        Set(ByVal Value As Decimal)
            mcInitCRAmt = Value
        End Set
    End Property
    '********************************************************************************************
    'Name: PayMethod
    'Type: String
    'Description: This property is used to store the 3rd Party Vendors Pay Method.  There is
    '             currently only two types, either a credit card or deposit.  The Type of Pay
    '             Method is determined by the type of Item stored in the Financal (FTransactions)
    '             Object Item property.  As an item is added, we check to see if the Financial
    '             Object links to an ETransaction and populate this Property accordingly.
    'Methods/Properties Affected By Property:  NONE
    '********************************************************************************************
    Public Property PayMethod() As PayMethods
        Get
            Return menumPayMethod
        End Get
        Set(ByVal Value As PayMethods)
            ' Derives the database code: credit card gives "C", debit card "D", electronic check
            ' "H", and any other value Nothing. Setting PayMethod therefore always overwrites a
            ' DBPayMethod assigned earlier.
            menumPayMethod = Value
            Select Case menumPayMethod
                Case PayMethods.mmCreditCard
                    DBPayMethod = "C"
                Case PayMethods.mmDebitCard
                    DBPayMethod = "D"
                Case PayMethods.mmETCheck
                    DBPayMethod = "H"
                Case Else
                    DBPayMethod = Nothing
            End Select
        End Set
    End Property
    '********************************************************************************************
    'Name: Vendor
    'Type: String
    'Description: This property is used to store the type of Vendor the transaction is
    '             to be sent to.  This property is determined by looking at the Financial Object's
    '             items.  The first item in the Financial Object sets the ETran according to this
    '             property
    'Methods/Properties Affected by Property:
    '             DBETVendors
    '********************************************************************************************
    Public Property Vendor() As ETVendors
        Get
            Return msenumVendor
        End Get
        Set(ByVal Value As ETVendors)
            ' Same pattern for the card brand. Each of the four listed members maps to its own
            ' one-letter code, and any other value clears DBVendor, which RTrim stores as an empty
            ' string.
            msenumVendor = Value
            Select Case msenumVendor
                Case ETVendors.mmVisa
                    DBVendor = "V"
                Case ETVendors.mmMasterCard
                    DBVendor = "M"
                Case ETVendors.mmAmericanExpress
                    DBVendor = "A"
                Case ETVendors.mmDiscover
                    DBVendor = "D"
                Case Else
                    DBVendor = Nothing
            End Select
        End Set
    End Property
    '********************************************************************************************
    'Name: DBVendor
    'Type: String
    'Description: This property is used to store what is to be saved to the database for the
    '             type of 3rd Party Vendor Object.
    'Methods/Properties Affected By Property:
    '             Vendor
    '********************************************************************************************
    Public Property DBVendor() As String
        Get
            Return msDBETVendors
        End Get
        Set(ByVal Value As String)
            msDBETVendors = RTrim(Value)
        End Set
    End Property
    '********************************************************************************************
    'Name: VendorName
    'Type: String
    'Description: This property is used to store the Name of the Vendor.  By setting it to a
    '             particular value, we are able to limit changing Vendors to AmericanExpress,
    '             Visa, MasterCard, Discover
    'Methods/Properties Affected By Property:
    '             NONE
    '********************************************************************************************
    Public Property VendorName() As String
        Get
            Return msVendorName
        End Get
        Set(ByVal Value As String)
            msVendorName = RTrim(Value)
        End Set
    End Property
    Public Property BankAcctNbr() As String
        Get
            Return msBankAcctNbr
        End Get
        Set(ByVal Value As String)
            msBankAcctNbr = RTrim(Value)
        End Set
    End Property
    '*******************************************************************************
    'Description:  Routing Number of The Checking Account Used
    'Parameters:  Routing Number
    'Returns:     Nothing
    '*******************************************************************************
    Public Property RoutingNbr() As String
        Get
            Return msRoutingNbr
        End Get
        Set(ByVal Value As String)
            msRoutingNbr = RTrim(Value)
        End Set
    End Property
    Public Property BankAcctType() As String
        Get
            Return msBankAcctType
        End Get
        Set(ByVal Value As String)
            msBankAcctType = RTrim(Value)
        End Set
    End Property
    '*******************************************************************************
    'Description:  Bank Account Type
    'Parameters:  Bank Account Type
    'Returns:     Nothing
    '*******************************************************************************
    Public Property CheckType() As String
        Get
            Return msCheckType
        End Get
        Set(ByVal Value As String)
            msCheckType = RTrim(Value)
        End Set
    End Property
    Public Property Amount() As Decimal
        Get
            Return mcAmount
        End Get
        Set(ByVal Value As Decimal)
            ' ValidateData treats zero as missing, because comparing a Decimal with Nothing
            ' compares it with 0.
            mcAmount = Value
        End Set
    End Property
    Public Property MerchantID() As String
        Get
            Return msMerchantID
        End Get
        Set(ByVal Value As String)
            msMerchantID = RTrim(Value)
        End Set
    End Property
    Public Property RegKeyID() As String
        Get
            Return msRegKeyID
        End Get
        Set(ByVal Value As String)
            msRegKeyID = RTrim(Value)
        End Set
    End Property
    '*******************************************************************************
    'Description:  Address of Cardholder Used in Transaction
    'Parameters:  Cardholder's Address
    'Returns:     Nothing
    '*******************************************************************************
    Public Property Address() As String
        Get
            Return msAddress
        End Get
        Set(ByVal Value As String)
            msAddress = RTrim(Value)
        End Set
    End Property
    '*******************************************************************************
    'Description:  Zip Code Associated with Address of the Cardholder
    'Parameters:  Cardholder's Zip Code
    'Returns:     Nothing
    '*******************************************************************************
    Public Property ZipCode() As String
        Get
            Return msZipCode
        End Get
        Set(ByVal Value As String)
            msZipCode = RTrim(Value)
        End Set
    End Property
    Public Property UserID() As String
        Get
            Return msUserID
        End Get
        Set(ByVal Value As String)
            msUserID = RTrim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Never reaches the database through Process: an insert blanks it in the working snapshot, and
    ''' the update path adds nothing for it.
    ''' </summary>
    Public Property TrackData() As String
        Get
            Return msTrackData
        End Get
        Set(ByVal Value As String)
            msTrackData = RTrim(Value)
        End Set
    End Property
    '*******************************************************************************
    'Description:  User Specified Description of what the Payment is For.
    'Parameters:  User Specified Payment Description
    'Returns:     Nothing
    '*******************************************************************************
    Public Property PaymentDesc() As String
        Get
            Return msPaymentDesc
        End Get
        Set(ByVal Value As String)
            msPaymentDesc = RTrim(Value)
        End Set
    End Property
    Public Property SaleTaxAmount() As Decimal
        Get
            Return mcSaleTaxAmount
        End Get
        Set(ByVal Value As Decimal)
            mcSaleTaxAmount = RTrim(Value)
        End Set
    End Property
    Public Property PONumber() As String
        Get
            Return msPONumber
        End Get
        Set(ByVal Value As String)
            msPONumber = RTrim(Value)
        End Set
    End Property
    Public Property TaxInd() As String
        Get
            Return msTaxInd
        End Get
        Set(ByVal Value As String)
            msTaxInd = RTrim(Value)
        End Set
    End Property
    Public Property UserDef1() As String
        Get
            Return msUserDef1
        End Get
        Set(ByVal Value As String)
            msUserDef1 = RTrim(Value)
        End Set
    End Property
    Public Property UserDef2() As String
        Get
            Return msUserDef2
        End Get
        Set(ByVal Value As String)
            msUserDef2 = RTrim(Value)
        End Set
    End Property

    Public Property UserDef3() As String
        Get
            Return msUserDef3
        End Get
        Set(ByVal Value As String)
            msUserDef3 = RTrim(Value)
        End Set
    End Property
    Public Property UserDef4() As String
        Get
            Return msUserDef4
        End Get
        Set(ByVal Value As String)
            msUserDef4 = RTrim(Value)
        End Set
    End Property

    '*******************************************************************************
    'Description:  The Status of the Transaction
    'Parameters:  The Status of the Transaction
    'Returns:     Nothing
    '*******************************************************************************
    Public Property Status() As String
        Get
            ' LogSigEvents compares this text against numeric cases, so it needs to hold a number
            ' when an event is logged.
            Return msStatus
        End Get
        Set(ByVal Value As String)
            msStatus = RTrim(Value)
        End Set
    End Property
    Public Property SettledDate() As String
        Get
            Return msSettledDate
        End Get
        Set(ByVal Value As String)
            msSettledDate = RTrim(Value)
        End Set
    End Property
    Public Property ETPostDate() As String
        Get
            Return msETPostDate
        End Get
        Set(ByVal Value As String)
            msETPostDate = RTrim(Value)
        End Set
    End Property
    '*******************************************************************************
    'Description:  The Code of the CVV - Card Verification Value
    'Parameters:  Code of the CVV Card Verification Value
    'Returns:     Nothing
    '*******************************************************************************
    Public Property CVVCode() As String
        Get
            Return msCVVCode
        End Get
        Set(ByVal Value As String)
            msCVVCode = RTrim(Value)
        End Set
    End Property
    Public Property Message() As String
        Get
            Return msMessage
        End Get
        Set(ByVal Value As String)
            msMessage = RTrim(Value)
        End Set
    End Property
    '*******************************************************************************
    'Description:  The Authorization Code of the Electronic Transaction.  This Authorization
    '              Code estabilished that the Sale was a success or failure.
    'Parameters:  The Authorization Code of the Electronic Transaction
    'Returns:     Nothing
    '*******************************************************************************
    Public Property AuthCode() As String
        Get
            Return msAuthCode
        End Get
        Set(ByVal Value As String)
            msAuthCode = RTrim(Value)
        End Set
    End Property
    Public Property RefID() As String
        Get
            Return msRefID
        End Get
        Set(ByVal Value As String)
            msRefID = RTrim(Value)
        End Set
    End Property
    '********************************************************************************************
    'Description:  The AVS Code of the Electronics Transaction. This code is used to indicate if
    '              the Cardholders Address matches what is recorded by the Credit Card Company.
    'Name:  AVS - Address Verification Store
    '********************************************************************************************
    Public Property AVSCode() As String
        Get
            Return msAVSCode
        End Get
        Set(ByVal Value As String)
            msAVSCode = RTrim(Value)
        End Set
    End Property
    Public Property Index() As Short
        Get
            Return miIndex
        End Get
        Set(ByVal Value As Short)
            miIndex = Value
        End Set
    End Property
    Public Property SumCredVoid() As Decimal
        Get
            Return mcSumCredVoid
        End Get
        Set(ByVal Value As Decimal)
            mcSumCredVoid = Value
        End Set
    End Property
    Public Property SaveSuccess() As Boolean
        Get
            Return mbSaveSuccess
        End Get
        Set(ByVal Value As Boolean)
            mbSaveSuccess = Value
        End Set
    End Property
    Public Property AddrVerCode() As String
        Get
            Return msAddrVerCode
        End Get
        Set(ByVal Value As String)
            ' This setter and the other response-field setters that follow store the value as
            ' given, without RTrim.
            msAddrVerCode = Value
        End Set
    End Property
    Public Property CardEntryMethod() As String
        Get
            Return msCardPresStatus
        End Get
        Set(ByVal Value As String)
            ' CardEntryMethod is backed by msCardPresStatus and is written to the
            ' card_present_status column.
            msCardPresStatus = Value
        End Set
    End Property
    Public Property StoreID() As String
        Get
            Return msStoreID
        End Get
        Set(ByVal Value As String)
            msStoreID = Value
        End Set
    End Property
    Public Property TerminalID() As String
        Get
            Return msTerminalID
        End Get
        Set(ByVal Value As String)
            msTerminalID = Value
        End Set
    End Property
    Public Property AddrVerDesc() As String
        Get
            Return msAddrVerDesc
        End Get
        Set(ByVal Value As String)
            msAddrVerDesc = Value
        End Set
    End Property
    Public Property CardVerCode() As String
        Get

            Return msCardVerCode
        End Get
        Set(ByVal Value As String)
            msCardVerCode = Value
        End Set
    End Property
    Public Property CardVerDesc() As String
        Get
            Return msCardVerDesc
        End Get
        Set(ByVal Value As String)
            msCardVerDesc = Value
        End Set
    End Property
    Public Property RespCode() As String
        Get
            Return msRespCode
        End Get
        Set(ByVal Value As String)
            msRespCode = Value
        End Set
    End Property
    '*******************************************************************************
    'Property: CCVendProcessor
    'Description:  Used To Identify the Credit Card Vendor Processor.  Currently,
    '              Frist Data and EPN Are Supported.
    'Parameters:  Credit Card Vendor Processor Type
    'Returns:  CVProc Integer Corresponding to a ETVendorType ENUM
    '*******************************************************************************
    Public Property CCVendProcessor() As ETVendorType
        Get
            ' The field holds the enum's integer as text. The getter converts it back with CInt,
            ' and the setter stores CInt(Value) in string form, so a member whose value is 2 is
            ' kept as "2".
            Return CInt(msCCVendProc)
        End Get
        Set(ByVal Value As ETVendorType)
            msCCVendProc = CInt(Value)
        End Set
    End Property
    Public Property SwipeMID() As String
        Get
            Return msSwipeID
        End Get
        Set(ByVal Value As String)
            msSwipeID = Value
        End Set
    End Property
    Public Property NonSwipeMID() As String
        Get
            Return msNonSwipeID
        End Get
        Set(ByVal Value As String)
            msNonSwipeID = Value
        End Set
    End Property

    Public Property CCVendProcessorName() As String
        Get
            Return msCCVendProcessorName
        End Get
        Set(ByVal Value As String)
            msCCVendProcessorName = Value
        End Set
    End Property
    Public Property CCVendSOFNbr() As String
        Get
            Return msCCVendSOFNbr
        End Get
        Set(ByVal Value As String)
            msCCVendSOFNbr = Value
        End Set
    End Property
    '***************************************************************************
    'Procedure Name: InstantiateObjects
    'Description:  This procedure instantiates all of the Objects within
    '              this class.
    '***************************************************************************
    Private Sub InstantiateObjects()
        ' Starting with empty collections makes the first BuildPropertyCollection calls take the
        ' building branch rather than the refresh branch.
        mcolProperties = New Collection
        mcolCompareProperties = New Collection
        mobjSQL = New MITAREXTransType
    End Sub

    '***************************************************************************
    'Procedure Name: InitializeProperties
    'Description:  This procedure initializes all of the Properties of this
    '              Class.
    '***************************************************************************
    Private Sub InitializeProperties()
        mbNewETransaction = False
    End Sub

    ''' <summary>
    ''' Exposes the checkpoint collection. Process reads column names and formats from it by
    ''' position, and UndoChanges iterates it.
    ''' </summary>
    Public ReadOnly Property Properties() As Object
        Get
            Return mcolProperties
        End Get
    End Property

    ''' <summary>
    ''' Releases the object references and marks the instance destroyed; the function's own result
    ''' is always Nothing. The two property collections are not released here.
    ''' </summary>
    Public Function Destroy() As Object
        mobjAssociatedETransaction = Nothing
        mobjParent = Nothing
        Destroy = Nothing
        mobjTransTS = Nothing
        mobjSQL = Nothing
        mobjTimeStamp = Nothing
        moFormFloat = Nothing
        mbDestroy = True
    End Function
    ' FB 10958
    Public Function DecryptNbr(sEncrypted As String) As String
        ' Reverses the EncryptString call that Process applies to card, account and routing
        ' numbers, using the same Blowfish class and the same second argument.
        Dim lcBlockCrypt As New GalraNo.Shared.Crypto.Blowfish
        Return lcBlockCrypt.DecryptString(sEncrypted, "")
    End Function
    ''' <summary>
    ''' Order matters here. InstantiateObjects must create the empty collections before
    ''' BuildPropertyCollection runs, so both calls take the building branch: mcolProperties gets
    ''' column metadata and mcolCompareProperties gets names only. Resetting mbDestroy undoes the
    ''' flag set by the Destroy call at the top.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Destroy()
        InitializeProperties()
        InstantiateObjects()
        mbDestroy = False

'Instantiates all of the Properties
        BuildPropertyCollection(mcolProperties)
        BuildPropertyCollection(mcolCompareProperties)
    End Sub
    ''' <summary>
    ''' Leaves gcMisc and gcODBC unassigned. Process, Save, AllowCreditAmt, ExecuteSQL and the error
    ''' paths call through them, so they must be supplied before those methods are used.
    ''' </summary>
    Public Sub New()
        Class_Initialize_Renamed()


    End Sub
    ''' <summary>
    ''' Stores the shared helpers; gcSigEvents is needed only by LogSigEvents.
    ''' </summary>
    Public Sub New(oMisc As MITAREXMisc, oODBC As NGEPMCDB, oSigEvents As MITAREXSigEvents)
        Class_Initialize_Renamed()
        gcMisc = oMisc
        gcODBC = oODBC
        gcSigEvents = oSigEvents
    End Sub
    ''' <summary>
    ''' Like the constructor above but without significant-event support, so a LogSigEvents call on
    ''' such an instance ends in its Catch block.
    ''' </summary>
    Public Sub New(oMisc As MITAREXMisc, oODBC As NGEPMCDB)
        Class_Initialize_Renamed()
        gcMisc = oMisc
        gcODBC = oODBC
    End Sub

    ''' <summary>
    ''' Clears the checkpoint collection and runs Destroy unless it has already run.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        mcolProperties = Nothing
        If Not mbDestroy Then
            Destroy()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the working snapshot from the current values, then compares it with the checkpoint.
    ''' With no argument, every position is compared in order and the first difference returns True.
    ''' With a name, only that keyed entry is compared. For example, after a checkpoint with Amount
    ''' 25, setting Amount to 30 makes both Dirty() and Dirty("Amount") True, while Dirty("CardNbr")
    ''' stays False.
    ''' </summary>
    Public Function Dirty(Optional ByVal sProperty As String = "") As Boolean
        Dim i As Short
        Dim bDirty As Boolean

        bDirty = False

        BuildPropertyCollection(mcolCompareProperties)
        If Len(sProperty) = 0 Then
            ' Different counts mean the two snapshots were built from different name lists. The
            ' error is raised in silent mode or shown otherwise, and the function then returns
            ' False.
            If mcolCompareProperties.Count <> mcolProperties.Count Then
                If gcMisc.SilentMode Then
                    Err.Raise(30022, TypeName(Me) & ".Dirty", Nothing, Nothing, Nothing)
                Else
                    gcMisc.MMErrorMsg(Err, TypeName(Me), "Dirty")
                End If
                Exit Function
            End If

            For i = 1 To mcolProperties.Count
                ' Values are compared as Objects with <>, so late-bound VB rules apply; for
                ' example, Nothing and an empty string compare equal.
                If mcolCompareProperties.Item(i).Value <> mcolProperties.Item(i).Value Then
                    bDirty = True
                    Exit For
                End If
            Next i
        Else
            If mcolCompareProperties.Item(sProperty).Value <> mcolProperties.Item(sProperty).Value Then
                bDirty = True
            End If
        End If

        Dirty = bDirty

    End Function
    Public Property NewETransaction() As Boolean
        Get
            Return mbNewETransaction
        End Get
        Set(ByVal Value As Boolean)
            mbNewETransaction = Value
            ' Any assignment, True or False, gives the record a GUID from gcODBC.CreateGUID when
            ' it has no ID yet. That lets Save's ID check pass and fills et_trans_id on insert.
            If Len(ID) = 0 Then
                ID = gcODBC.CreateGUID()
            End If
        End Set
    End Property
    Public Property Parent() As Object

        Get
            Return mobjParent
        End Get
        Set(ByVal Value As Object)
            mobjParent = Value
        End Set
    End Property
    ''' <summary>
    ''' Checks whether the credits and voids already recorded for this practice and vendor account
    ''' are below the parent's amount. It sums etran_amt over rows of type C or V, stores the sum in
    ''' SumCredVoid and compares it with the absolute value of Parent.DBAmount. For example, prior
    ''' credits of 40 against a parent amount of -100 give 40 &lt; 100 and True, while prior credits
    ''' of 100 give False.
    ''' </summary>
    Public Function AllowCreditAmt() As Boolean

        On Error GoTo ErrorHandler

        Dim iReturnCode As Short
        Dim lNbrRows As Integer
        Dim asVendSumAmt(,) As String = Nothing
        Dim cSQL As MITAREXTransType
        Dim sVendSumAmt As String
        Dim lCRTest As Short
        If Me Is Nothing Then Exit Function

        AllowCreditAmt = False

        'initialize
        SumCredVoid = 0.0#

        cSQL = New MITAREXTransType
        With cSQL
            .Trans = "SELECT"
            .Columns = "sum(e.etran_amt)"
            .Table = "etransactions e left join transactions t on e.trans_id = t.trans_id  "
            ' The column that identifies the vendor account depends on the processor: for that one
            ' processor type the match is on cc_vendor_nbr, otherwise on cc_vendor_sof_nbr. Single
            ' quotes are doubled so the values stay inside their SQL string literals.
            If CCVendProcessor = ETVendorType.Transfirst Then
                .Where = "WHERE e.tran_type in ('C','V') " & "AND e.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND e.cc_vendor_nbr = '" & Replace(CCVendorIDNbr, "'", "''") & "' "
            Else
                .Where = "WHERE e.tran_type in ('C','V') " & "AND e.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND e.cc_vendor_sof_nbr = '" & Replace(CCVendSOFNbr, "'", "''") & "' "
            End If

        End With

        ' DBLoadArray fills asVendSumAmt. Only a Process result of -1 lets the method continue;
        ' any other result leaves the answer False.
        iReturnCode = gcMisc.Process(gcODBC.DBLoadArray(cSQL, asVendSumAmt, lCRTest, lNbrRows))
        If iReturnCode <> -1 Then
            Exit Function
        End If
        ' A SUM query returns one row even when nothing matches, so zero rows is reported to the
        ' user and the result stays False.
        If lNbrRows < 1 Then
            gcMisc.ShowMessageBox("No ETransactions Retrieved from Database.  Please Contact Technical Support", MsgBoxStyle.Critical, "")
            Exit Function
        End If
        ' The sum is read from row 1, column 1. A SUM over no matching rows comes back empty, and
        ' that is treated as zero, so the first credit on an account is allowed whenever the
        ' parent amount is not zero.
        sVendSumAmt = asVendSumAmt(1, 1)
        If sVendSumAmt = Nothing Then
            sVendSumAmt = 0
        End If

        SumCredVoid = Convert.ToDecimal(sVendSumAmt)
        ' Parent is late bound, so DBAmount must exist on it and convert to Decimal. Math.Abs lets
        ' a negative parent amount compare by size.
        If Convert.ToDecimal(sVendSumAmt) < (Math.Abs(Convert.ToDecimal(Parent.DBAmount))) Then
            Return True
        Else
            Return False
        End If
' Reached only through On Error, because both Return statements leave first; the result stays
' False after the message.
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "AllowCreditAmt")
    End Function


    Private Property SQLTransType() As ETSQLTransTypeConstants
        Get
            Return menumSQLTransType
        End Get
        Set(ByVal Value As ETSQLTransTypeConstants)
            ' Only insert and update are accepted, and each also writes its verb into SQL.Trans.
            ' Any other value raises run-time error 380.
            Select Case Value
                Case ETSQLTransTypeConstants.mmSQLTransTypeInsert, ETSQLTransTypeConstants.mmSQLTransTypeUpdate
                    menumSQLTransType = Value
                    If Value = ETSQLTransTypeConstants.mmSQLTransTypeInsert Then
                        SQL.Trans = "INSERT"
                    Else
                        SQL.Trans = "UPDATE"
                    End If
                Case Else
                    Err.Raise(380)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Builds the SQL for this record from the working snapshot that Dirty has just refreshed. It
    ''' walks mcolCompareProperties while iCount tracks the same position in mcolProperties, taking
    ''' values from the former and column name and format from the latter. On insert, each included
    ''' property adds its column to sSQL and its literal to sTemp; on update, changed columns add
    ''' "column = value" text to sColumnValues. With bExecuteSQL True the queue runs at once through
    ''' ExecuteSQL; otherwise it stays queued for SQLTS.
    ''' </summary>
    Public Function Process(Optional ByVal bExecuteSQL As Boolean = True) As Boolean

        On Error GoTo ErrorHandler

        Dim aobjTransTS() As MITAREXTransTSType
        Dim cProperty As MITAREXProperty
        Dim sTemp As String
        Dim iCount As Short
        Dim sSQL As String
        Dim sColumnValues As String
        Dim sTemp2 As String
        Dim iReturnCode As ETReturnCodeConstants
        Dim iUBTestTS As Integer
        Dim lcBlockCrypt As New GalraNo.Shared.Crypto.Blowfish
        ' 6/4/2013 FB#14083
        Dim sTempNbr As String
        sSQL = Nothing
        sColumnValues = Nothing

        ' This call also refreshes mcolCompareProperties, whose DBValue entries the loop below
        ' reads.
        If Not Dirty() Then GoTo ExitHere

        ' mbNewETransaction decides the kind of statement, and the SQLTransType setter also
        ' records the verb in SQL.Trans.
        If mbNewETransaction Then
            SQLTransType = ETSQLTransTypeConstants.mmSQLTransTypeInsert
        Else
            SQLTransType = ETSQLTransTypeConstants.mmSQLTransTypeUpdate
        End If

        iCount = 1
        For Each cProperty In mcolCompareProperties
            With cProperty
                Select Case .Name
                    ' Key columns are written on insert only. Their values are quoted after
                    ' DBCheckSingleQuotes, with no NULL substitution for empty text.
                    Case "PracticeID", "ID"
                        If SQLTransType = ETSQLTransTypeConstants.mmSQLTransTypeInsert Then
                            sSQL = sSQL & Properties(iCount).SQLColumn & ", "
                            'determine if field needs to be inside of a quote and if so add it
                            Select Case Properties(iCount).SQLColFormat
                                Case TransTypeFormat.mmSQLString
                                    sTemp = sTemp & "'" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                                Case TransTypeFormat.mmSQLBoolean, TransTypeFormat.mmSQLCurrency
                                    sTemp = sTemp & .DBValue & ", "
                            End Select
                        End If
                    ' For these three numbers only the last four characters are encrypted and
                    ' stored; a card number ending in 4321 is saved as the EncryptString result of
                    ' "4321". A non-empty value shorter than four characters makes Substring
                    ' raise, which sends control to ErrorHandler.
                    Case "CardNbr", "BankAcctNbr", "RoutingNbr"
                        sTempNbr = Nothing
                        ' 6/4/2013 FB#14083
                        ' Encrypt all Card Numbers before saving in DB
                        If .DBValue <> Nothing Then sTempNbr = lcBlockCrypt.EncryptString(.DBValue.Substring(.DBValue.Length - 4, 4), "")
                        'check for blank transaction id...does not apply to insert
                        If SQLTransType = ETSQLTransTypeConstants.mmSQLTransTypeInsert Then
                            sSQL = sSQL & Properties(iCount).SQLColumn & ", "

                            ' An empty encryption result, or the literal text NULL, is written as
                            ' SQL NULL rather than as a quoted string.
                            If Len(sTempNbr) = 0 Or StrComp(sTempNbr, "NULL") = 0 Then
                                sTemp = sTemp & "NULL, "
                            Else
                                'determine if field needs to be inside of a quote and if so add it
                                Select Case Properties(iCount).SQLColFormat
                                    Case TransTypeFormat.mmSQLString
                                        sTemp = sTemp & "'" & gcODBC.DBCheckSingleQuotes(sTempNbr) & "', "
                                    Case TransTypeFormat.mmSQLBoolean, TransTypeFormat.mmSQLCurrency
                                        sTemp = sTemp & .DBValue & ", "
                                End Select
                            End If
                        End If
                    ' On insert, TrackData is blanked in the working snapshot and no column is
                    ' added. Neither path puts track_data into a statement.
                    Case "TrackData"
                        'check for blank transaction id...does not apply to insert
                        If SQLTransType = ETSQLTransTypeConstants.mmSQLTransTypeInsert Then
                            If .DBValue <> Nothing Then .DBValue = Nothing
                        End If
                    ' On insert, both expiry columns receive the fixed text "01" in place of the
                    ' entered month and year.
                    Case "ExpMonth", "ExpYear"
                        If SQLTransType = ETSQLTransTypeConstants.mmSQLTransTypeInsert Then
                            sSQL = sSQL & Properties(iCount).SQLColumn & ", "
                            .DBValue = "01"
                            'determine if field needs to be inside of a quote and if so add it
                            Select Case Properties(iCount).SQLColFormat
                                Case TransTypeFormat.mmSQLString
                                    sTemp = sTemp & "'" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                                Case TransTypeFormat.mmSQLBoolean, TransTypeFormat.mmSQLCurrency
                                    sTemp = sTemp & .DBValue & ", "
                            End Select
                        End If
                    ' The cardholder name is cut to its first 30 characters. An empty name adds
                    ' neither a column nor a value, so cardholder_name is omitted from the INSERT.
                    Case "CardholderName"
                        sTemp2 = Nothing
                        If .DBValue <> Nothing Then
                            sTemp2 = .DBValue
                            If Len(sTemp2) > 30 Then sTemp2 = sTemp2.Substring(0, 30)
                            'check for blank transaction id...does not apply to insert
                            If SQLTransType = ETSQLTransTypeConstants.mmSQLTransTypeInsert Then
                                sSQL = sSQL & Properties(iCount).SQLColumn & ", "
                                'determine if field needs to be inside of a quote and if so add it
                                Select Case Properties(iCount).SQLColFormat
                                    Case TransTypeFormat.mmSQLString
                                        sTemp = sTemp & "'" & gcODBC.DBCheckSingleQuotes(sTemp2) & "', "
                                    Case TransTypeFormat.mmSQLBoolean, TransTypeFormat.mmSQLCurrency
                                        sTemp = sTemp & .DBValue & ", "
                                End Select
                            End If
                        End If
                    Case Else
                        'check for blank transaction id...does not apply to insert
                        If SQLTransType = ETSQLTransTypeConstants.mmSQLTransTypeInsert Then
                            sSQL = sSQL & Properties(iCount).SQLColumn & ", "
                            ' Empty values and the text NULL become SQL NULL. Otherwise the
                            ' checkpoint entry's format decides quoting: Amount, with currency
                            ' format, goes in unquoted, while MerchantID, with string format, is
                            ' quoted.
                            If Len(.DBValue) = 0 Or StrComp(.DBValue, "NULL") = 0 Then
                                'check for nulls
                                sTemp = sTemp & "NULL, "
                            Else
                                'determine if field needs to be inside of a quote and if so add it
                                Select Case Properties(iCount).SQLColFormat
                                    Case TransTypeFormat.mmSQLString, TransTypeFormat.mmSQlImage
                                        sTemp = sTemp & "'" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                                    Case TransTypeFormat.mmSQLBoolean, TransTypeFormat.mmSQLCurrency
                                        sTemp = sTemp & .DBValue & ", "
                                    Case TransTypeFormat.mmSQLLogical
                                        ' Logical values are written as 'Y' when the text is
                                        ' exactly True, and as 'N' otherwise.
                                        sTemp = sTemp & "'" & IIf(.DBValue = "True", "Y", "N") & "', "
                                    Case TransTypeFormat.mmSQLDate
                                        'dont care if we put in a null or empty string here...doesn't apply to insert
                                        'check for empty date
                                        'check for empty string first because we may load up NULL for this field instead of '12:00:00 AM'
                                        If .DBValue = "12:00:00 AM" Then
                                            sTemp = sTemp & "NULL, "
                                        Else
                                            sTemp = sTemp & "'" & Format(.DBValue, "yyyymmdd") & "', "
                                        End If
                                    Case TransTypeFormat.mmSQLDateMS
                                        ' Millisecond timestamps are wrapped by
                                        ' gcODBC.GetDBConvert, which receives the quoted text, the
                                        ' target type and the pattern shown.
                                        sTemp = sTemp & gcODBC.GetDBConvert("'" & VB6.Format(.DBValue, "yyyymmdd") & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3") & ", "
                                End Select
                            End If
                        ElseIf SQLTransType = ETSQLTransTypeConstants.mmSQLTransTypeUpdate Then
                            ' Only properties that reach Case Else produce update text; the
                            ' specially handled ones above add nothing on update. Dirty(.Name)
                            ' rebuilds the working snapshot, but because that collection is
                            ' non-empty the rebuild only refreshes values in place, so the
                            ' enclosing For Each is not disturbed.
                            If Dirty(.Name) Then
                                If Len(.DBValue) = 0 Then
                                    ' An empty value clears the column to NULL.
                                    sColumnValues = sColumnValues & Properties(iCount).SQLColumn & " = NULL, "
                                Else
                                    Select Case Properties(iCount).SQLColFormat
                                        Case TransTypeFormat.mmSQLString, TransTypeFormat.mmSQlImage
                                            sColumnValues = sColumnValues & Properties(iCount).SQLColumn & " = '" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                                        Case TransTypeFormat.mmSQLBoolean, TransTypeFormat.mmSQLCurrency
                                            sColumnValues = sColumnValues & Properties(iCount).SQLColumn & " = " & .DBValue & ", "
                                        Case TransTypeFormat.mmSQLLogical
                                            sColumnValues = sColumnValues & Properties(iCount).SQLColumn & " = " & "'" & IIf(.DBValue = "True", "Y", "N") & "', "
                                        Case TransTypeFormat.mmSQLDate
                                            ' CDate must be able to parse the stored text. A value
                                            ' equal to mmEmptyDate is cleared to NULL.
                                            If CDate(.DBValue) = mmEmptyDate Then
                                                sColumnValues = sColumnValues & Properties(iCount).SQLColumn & " = NULL, "
                                            Else
                                                sColumnValues = sColumnValues & Properties(iCount).SQLColumn & " = '" & Format(.DBValue, "yyyymmdd") & "', "
                                            End If
                                        Case TransTypeFormat.mmSQLDateMS
                                            sColumnValues = sColumnValues & Properties(iCount).SQLColumn & " = " & gcODBC.GetDBConvert("'" & VB6.Format(.DBValue, "yyyymmdd") & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3") & ", "
                                    End Select
                                End If
                            End If
                        End If
                End Select
            End With
            ' iCount must advance for every entry, including those that add nothing, to stay
            ' aligned with Properties(iCount).
            iCount = iCount + 1
        Next
        ' IntegrityCheck returns True after ReRaiseError, so this block runs unless that call
        ' raises.
        If IntegrityCheck() Then

            If Dirty() Then
                'check for blank transaction id...does not apply to insert
                'get the count of items in the array of transTS objects
                On Error Resume Next
                ' UBound on an unallocated queue raises. Resume Next leaves iUBTestTS at 0, so the
                ' first ReDim Preserve gives indexes 0 and 1 and the statement goes into slot 1,
                ' the first slot SQLTS reads. A second Process before the queue is cleared would
                ' use slot 2.
                iUBTestTS = UBound(mobjTransTS, 1)
                On Error GoTo ErrorHandler

                'Create a new workspace
                ReDim Preserve mobjTransTS(iUBTestTS + 1)
                'Instantiate a new TransTS object in this array
                mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType
                If SQLTransType = ETSQLTransTypeConstants.mmSQLTransTypeInsert Then
                    ' An insert with no columns or no values is reported (error 30124 in silent
                    ' mode), and no statement text is built.
                    If Len(sSQL) = 0 Or Len(sTemp) = 0 Then
                        If gcMisc.SilentMode Then
                            Err.Raise(30124, TypeName(Me) & ".Process", Nothing, Nothing, Nothing)
                        Else
                            gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
                        End If
                        GoTo ExitHere
                    End If
                    ' Each fragment ends with ", ", so two characters are cut; "et_trans_id,
                    ' practice_id, " becomes "et_trans_id, practice_id".
                    sSQL = Left(sSQL, Len(sSQL) - 2)
                    sTemp = Left(sTemp, Len(sTemp) - 2)
                    ' The column list and the value list are paired by position, giving insert
                    ' into etransactions (columns) VALUES (values).
                    mobjTransTS(UBound(mobjTransTS)).Sql = "insert into etransactions "
                    mobjTransTS(UBound(mobjTransTS)).Sql = mobjTransTS(UBound(mobjTransTS)).Sql & "(" & sSQL & ") " & "VALUES (" & sTemp & ")"
                End If
            End If

            'if db is not updated through function then execute sql
            If bExecuteSQL Then
                ' Process reports True only when ExecuteSQL returns success. With bExecuteSQL
                ' False, it reports True once the statement is queued.
                iReturnCode = ExecuteSQL()
                If iReturnCode = ETReturnCodeConstants.mmReturnCodeSuccess Then
                    Process = True
                Else
                    Process = False
                End If
            Else
                Process = True
            End If
        End If
' Shared exit for success, early return and the handler; ReRaiseError runs on every path.
ExitHere:
        aobjTransTS = Nothing
        cProperty = Nothing
        gcMisc.ReRaiseError()
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
        GoTo ExitHere
    End Function
    ''' <summary>
    ''' Validates the record and hands it to Process. It returns without work, leaving the result at
    ''' the enum's zero value, when there is no Parent or nothing has changed. It stops when an
    ''' existing record has no ID. A validation failure only warns the user, showing the vendor
    ''' number and ID, and then saves anyway; a fatal result stops. By default bExecSQL is False, so
    ''' Save only queues the statement and a caller must run it.
    ''' </summary>
    Public Function Save(Optional ByVal bPrompt As Boolean = True, Optional ByVal bExecSQL As Boolean = False) As ETReturnCodeConstants

        On Error GoTo ErrorHandler
        Dim iReturnCode As ETReturnCodeConstants

        If Parent Is Nothing Then GoTo ExitHere

        If Not Dirty() Then GoTo ExitHere
        'we must check to make sure we have an ID in the PK field, if not throw
        'error and a message saying that we have a problem.
        If Not mbNewETransaction And Len(ID) = 0 Then
            If gcMisc.SilentMode Then
                Err.Raise(30113, TypeName(Me) & ".Save", Nothing, Nothing, Nothing)
            Else
                gcMisc.MMErrorMsg(Err, TypeName(Me), "Save")
            End If
            GoTo ExitHere
        End If
        'If not an adjustment, validate data.  If adj then skip this.
        iReturnCode = ValidateData(True)
        Select Case iReturnCode
            Case ETReturnCodeConstants.mmReturnCodeFatal
                GoTo ExitHere
            Case ETReturnCodeConstants.mmReturnCodeSuccess

            Case Else
                Dim msTemp As String = "The Response Data Received from the Vendor Is Incomplete.  " & _
                    "The System Will Proceed and Attempt to Save The Electronic Transaction to The Database, " & _
                    "But The Missing Information May Be Critical Data and Therefore Needs to Be Investigated. " & _
                    "Please Contact Technical Support and Provide the Following Information."
                msTemp = msTemp & vbCr & vbCr
                msTemp = msTemp & "CCVendor Tran ID Nbr: " & CCVendorIDNbr & vbCr
                msTemp = msTemp & "ETrans ID: " & ID
                gcMisc.ShowMessageBox(msTemp, MsgBoxStyle.Exclamation, "")
        End Select

        ' Clearing the queue first means it holds only the statement this Save builds, placed at
        ' index 1.
        mobjTransTS = Nothing

        If Process(bExecSQL) Then
            iReturnCode = ETReturnCodeConstants.mmReturnCodeSuccess
        Else
            iReturnCode = ETReturnCodeConstants.mmReturnCodeFailure
        End If

ExitHere:
        Save = iReturnCode
        gcMisc.ReRaiseError()
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Save")
        GoTo ExitHere
    End Function

    '***************************************************************************
    'Property Name: SQL
    'Description:  This property is used to get or set values in the SQL Object
    '              in this class
    '***************************************************************************
    Public Property SQL() As MITAREXTransType
        Get
            Return mobjSQL
        End Get
        Set(ByVal Value As MITAREXTransType)
            mobjSQL = Value
        End Set
    End Property

    Public Property AssociatedETransaction As NGEPMCETransaction
        Get
            Return mobjAssociatedETransaction

        End Get

        Set(ByVal Value As NGEPMCETransaction)
            mobjAssociatedETransaction = Value
        End Set

    End Property


    '***************************************************************************
    'Procedure Name: BuildPropertyCollection
    'Description:  This procedure builds the collection of Property Objects
    '              Property objects to represent each of the properties.  The
    '              Default values are originated from this class
    '***************************************************************************
    Private Sub BuildPropertyCollection(ByVal colProperties As Collection)
        Dim iCounter As Short
        Dim cProperty As MITAREXProperty
        Dim sPropertyNames As Object
        Dim sPropertyValuesDB As Object
        Dim sPropertyValuesOb As Object
        Dim sColumnNames As Object
        Dim iColumnFormat As Object
        ' A non-empty collection is refreshed in place. The entry at position i+1 gets Value from
        ' the object-level list and DBValue from the database-level list; the two differ only
        ' where enums become codes, so a credit-card PayMethod gives Value the enum and DBValue
        ' "C". An empty collection is instead filled with new entries. All lists must keep the
        ' same order and length (52 entries), because entries are matched by position.
        If Not colProperties Is Nothing AndAlso colProperties.Count > 0 Then
            sPropertyValuesOb = New Object() {ID, CCVendorIDNbr, PracticeID, TransactionID, CardholderName _
                , AcctholderName, CardNbr, ExpMonth, ExpYear, PayMethod, Vendor _
                , BankAcctNbr, RoutingNbr, BankAcctType, CheckType, Amount _
                , MerchantID, RegKeyID, Address, ZipCode, UserID, TrackData _
                , PaymentDesc, SaleTaxAmount, PONumber, TaxInd, UserDef1 _
                , UserDef2, UserDef3, UserDef4, Status, SettledDate, ETPostDate _
                , CVVCode, Message, AuthCode, AVSCode, Success, ETProcessDate _
                , ETranType, CreditID, CardEntryMethod, StoreID, TerminalID, AddrVerCode _
                , AddrVerDesc, CardVerCode, CardVerDesc, RespCode, CCVendProcessor _
                , CCVendProcessorName, CCVendSOFNbr}
            sPropertyValuesDB = New Object() {ID, CCVendorIDNbr, PracticeID, TransactionID, CardholderName _
           , AcctholderName, CardNbr, ExpMonth, ExpYear, DBPayMethod, DBVendor _
           , BankAcctNbr, RoutingNbr, BankAcctType, CheckType, Amount _
           , MerchantID, RegKeyID, Address, ZipCode, UserID, TrackData _
           , PaymentDesc, SaleTaxAmount, PONumber, TaxInd, UserDef1 _
           , UserDef2, UserDef3, UserDef4, Status, SettledDate, ETPostDate _
           , CVVCode, Message, AuthCode, AVSCode, Success, ETProcessDate _
           , DBETranType, CreditID, CardEntryMethod, StoreID, TerminalID, AddrVerCode _
           , AddrVerDesc, CardVerCode, CardVerDesc, RespCode, CCVendProcessor _
           , CCVendProcessorName, CCVendSOFNbr}
            'now load the values into the property objects
            For iCounter = LBound(sPropertyValuesOb) To UBound(sPropertyValuesOb)
                ' Collection indexes are 1-based while the arrays are 0-based, hence iCounter + 1.
                colProperties.Item(iCounter + 1).Value = sPropertyValuesOb(iCounter)
                colProperties.Item(iCounter + 1).DBValue = sPropertyValuesDB(iCounter)
            Next
        Else
            sPropertyNames = New Object() {"ID", "CCVendorIDNbr", "PracticeID", "TransactionID", "CardholderName" _
                , "AcctholderName", "CardNbr", "ExpMonth", "ExpYear", "PayMethod", "Vendor" _
                , "BankAcctNbr", "RoutingNbr", "BankAcctType", "CheckType", "Amount" _
                , "MerchantID", "RegKeyID", "Address", "ZipCode", "UserID", "TrackData" _
                , "PaymentDesc", "SaleTaxAmount", "PONumber", "TaxInd", "UserDef1" _
                , "UserDef2", "UserDef3", "UserDef4", "Status", "SettledDate", "ETPostDate" _
                , "CVVCode", "Message", "AuthCode", "AVSCode", "Success", "ETProcessDate" _
                , "ETranType", "CreditID", "CardEntryMethod", "StoreID", "TerminalID", "AddrVerCode" _
                , "AddrVerDesc", "CardVerCode", "CardVerDesc", "RespCode", "CCVendProcessor" _
                , "CCVendProcessorName", "CCVendSOFNbr"}
            ' Only the checkpoint collection receives column names, formats and indexes. Any other
            ' collection gets names only, which is enough for Dirty and Process to read its Value
            ' and DBValue.
            If Not colProperties Is mcolProperties Then
                For iCounter = LBound(sPropertyNames) To UBound(sPropertyNames)
                    cProperty = New MITAREXProperty
                    cProperty.Name = sPropertyNames(iCounter)
                    colProperties.Add(cProperty, cProperty.Name)
                    cProperty = Nothing
                Next
            Else
                sColumnNames = New Object() {"et_trans_id", "cc_vendor_nbr", "practice_id", "trans_id" _
                    , "cardholder_name", "acctholder_name" _
                    , "card_nbr", "exp_month", "exp_year", "pay_method" _
                    , "vendor_type", "bank_acct_nbr", "routing_nbr", "bank_acct_type" _
                    , "check_type", "etran_amt", "merchant_id", "regkey_id" _
                    , "address", "zip_code", "et_user_id", "track_data" _
                    , "pay_desc", "sales_tax_amt", "po_nbr", "taxind" _
                    , "user_def_1", "user_def_2", "user_def_3", "user_def_4" _
                    , "status", "settled_date", "post_date" _
                    , "cvv_code", "et_message", "auth_code", "avs_code" _
                    , "success", "process_date", "tran_type", "credit_id_nbr", "card_present_status", "store_id", "terminal_id", "addr_ver_resp_code", "addr_ver_resp_desc", "card_ver_resp_code", "card_ver_resp_desc", "resp_code", "cc_vendor_processor", "cc_vendor_processor_name", "cc_vendor_sof_nbr"}
                ' Formats match the column list by position. Only etran_amt and sales_tax_amt are
                ' currency, so Amount and SaleTaxAmount go into SQL unquoted and every other
                ' column is quoted.
                iColumnFormat = New Object() {TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLCurrency, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLCurrency, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, _
                    TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString, TransTypeFormat.mmSQLString}

                'Instantiates all of the Properties
                For iCounter = LBound(sPropertyNames) To UBound(sPropertyNames)

                    cProperty = New MITAREXProperty
                    With cProperty
                        .Name = sPropertyNames(iCounter)
                        ' Index is zero-based, one less than the entry's position in the
                        ' collection.
                        .Index = iCounter
                        .SQLColumn = sColumnNames(iCounter)
                        .SQLColFormat = CShort(CStr(iColumnFormat(iCounter)))
                    End With
                    ' The property name is the collection key, so Dirty and UndoChanges can look
                    ' entries up by name; adding a duplicate name would raise here.
                    colProperties.Add(cProperty, cProperty.Name)
                    cProperty = Nothing
                Next
            End If
        End If
        cProperty = Nothing

    End Sub
    Public Function SQLTS(ByRef aobjTransTS() As MITAREXTransTSType) As Short
        'this function takes the array of transTS objects that is passed
        'to it and adds all of the object that are currently in mobjTransTS
        'to that array he returns the count of last index position of
        'objects added to the array
        'this allows transactions in child objects to be added to the transaction
        'of their parent objects

        On Error GoTo ErrorHandler

        Dim iCount As Short
        Dim iUBound As Integer

        ' A caller array that was never allocated makes UBound raise. iUBound then stays 0, so the
        ' first appended item goes to index 1.
        On Error Resume Next
        iUBound = UBound(aobjTransTS)
        On Error GoTo ErrorHandler
        ' Queued entries from index 1 onward are appended one by one; a caller array with upper
        ' bound 2 and two queued statements ends with upper bound 4, and the function returns 4.
        ' If mobjTransTS is empty, UBound raises and the handler returns 0 without touching the
        ' caller's array.
        For iCount = 1 To UBound(mobjTransTS)
            ReDim Preserve aobjTransTS(iUBound + 1)
            aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
            aobjTransTS(UBound(aobjTransTS)) = mobjTransTS(iCount)
            iUBound = UBound(aobjTransTS)
        Next
        SQLTS = UBound(aobjTransTS)
        Exit Function
ErrorHandler:
    End Function

    '********************************************************************************
    'Name: IntegrityCheck
    'Description:  This function checks all of the key fields in this object.  If
    'it find errors, the function return False after an error message is displayed
    '********************************************************************************
    Private Function IntegrityCheck() As Boolean
        ' Returns True after ReRaiseError; Process builds its statement only when this is True.
        IntegrityCheck = True
        gcMisc.ReRaiseError()
    End Function

    '***************************************************************************
    'Name:  UndoChanges
    'Description: This procedure returns all of the propertie set in this class to
    '             the state they were in before the last save.
    '***************************************************************************
    Public Sub UndoChanges()

        On Error GoTo ErrorHandler

        Dim cProperty As MITAREXProperty

        ' Nothing needs restoring when the working snapshot matches the checkpoint.
        If Not Dirty() Then GoTo ExitHere

        ' Walks the checkpoint entries and writes each changed Value back through its property
        ' setter, so derived codes such as DBPayMethod are recomputed. Names without a case, such
        ' as CardEntryMethod, StoreID or CCVendSOFNbr, keep their current values.
        For Each cProperty In Properties
            ' Each Dirty(name) call rebuilds the working snapshot, so values restored earlier in
            ' the loop are already reflected in later comparisons.
            If Dirty(cProperty.Name) Then
                Select Case cProperty.Name
                    Case "ID" : ID = cProperty.Value
                    Case "TransactionID" : TransactionID = cProperty.Value
                    Case "PracticeID" : PracticeID = cProperty.Value
                    Case "CCVendorIDNbr" : CCVendorIDNbr = cProperty.Value
                    Case "RefID" : RefID = cProperty.Value
                    Case "CardholderName" : CardholderName = cProperty.Value
                    Case "AcctholderName" : AcctholderName = cProperty.Value
                    Case "CardNbr" : CardNbr = cProperty.Value
                    Case "ExpMonth" : ExpMonth = cProperty.Value
                    Case "ExpYear" : ExpYear = cProperty.Value
                    Case "PayMethod" : PayMethod = cProperty.Value
                    Case "Vendor" : Vendor = cProperty.Value
                    Case "BankAcctNbr" : BankAcctNbr = cProperty.Value
                    Case "RoutingNbr" : RoutingNbr = cProperty.Value
                    Case "BankAcctType" : BankAcctType = cProperty.Value
                    Case "CheckType" : CheckType = cProperty.Value
                    Case "Amount" : Amount = cProperty.Value
                    Case "MerchantID" : MerchantID = cProperty.Value
                    Case "RegKeyID" : RegKeyID = cProperty.Value
                    Case "Address" : Address = cProperty.Value
                    Case "ZipCode" : ZipCode = cProperty.Value
                    Case "UserID" : UserID = cProperty.Value
                    Case "TrackData" : TrackData = cProperty.Value
                    Case "PaymentDesc" : PaymentDesc = cProperty.Value
                    Case "SaleTaxAmount" : SaleTaxAmount = cProperty.Value
                    Case "PONumber" : PONumber = cProperty.Value
                    Case "TaxInd" : TaxInd = cProperty.Value
                    Case "UserDef1" : UserDef1 = cProperty.Value
                    Case "UserDef2" : UserDef2 = cProperty.Value
                    Case "UserDef3" : UserDef3 = cProperty.Value
                    Case "UserDef4" : UserDef4 = cProperty.Value
                    Case "Status" : Status = cProperty.Value
                    Case "SettledDate" : SettledDate = cProperty.Value
                    Case "ETPostDate" : ETPostDate = cProperty.Value
                    Case "CVVCode" : CVVCode = cProperty.Value
                    Case "Message" : Message = cProperty.Value
                    Case "AuthCode" : AuthCode = cProperty.Value
                    Case "AVSCode" : AVSCode = cProperty.Value
                    Case "Success" : Success = cProperty.Value
                    Case "ETProcessDate" : ETProcessDate = cProperty.Value
                    Case "ETranType" : ETranType = cProperty.Value
                    Case "CreditID" : CreditID = cProperty.Value
                End Select
            End If
        Next cProperty
ExitHere:
        cProperty = Nothing
        gcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UndoChanges")
        GoTo ExitHere
    End Sub
    Public Function ExecuteSQL() As ETReturnCodeConstants

        On Error GoTo ErrorHandler

        Dim iReturnCode As Short
        Dim aobjTransTS() As MITAREXTransTSType
        Dim iCount As Integer
        Dim sCheck As String = String.Empty
        aobjTransTS = Nothing

        ' Starts as failure, so any exit through the handler reports failure.
        ExecuteSQL = ETReturnCodeConstants.mmReturnCodeFailure
        ' Gathers this record's queue into a fresh array. With nothing queued the array stays
        ' Nothing, and the UBound below then raises into ErrorHandler.
        SQLTS(aobjTransTS)

        For iCount = 1 To UBound(aobjTransTS)
            ' Statements are classified by their first six characters, ignoring case; INSERT
            ' statements get the signature format before execution.
            sCheck = UCase(Left(aobjTransTS(iCount).Sql, 6))
            If sCheck = "INSERT" Then
                aobjTransTS(iCount).Signature = SignatureFormat.mm2003QCSignature
            End If
        Next

        ' Runs the whole batch through DBExecManyTS. A Process result of -1 counts as success and
        ' resets the record to clean; anything else is reported, and the record stays dirty
        ' because no checkpoint is taken.
        iReturnCode = gcMisc.Process(gcODBC.DBExecManyTS(aobjTransTS, False, False))
        If iReturnCode = -1 Then
            ExecuteSQL = ETReturnCodeConstants.mmReturnCodeSuccess
            ResetSavedETrans(Me)
        Else
            gcMisc.ShowMessageBox("Error updating electronic transactions.  Transactions not saved.", MsgBoxStyle.Exclamation, "")
        End If
        mobjTransTS = Nothing

ExitHere:
        ' The queue is cleared on every path, so a failed batch must be rebuilt by calling Process
        ' or Save again.
        ClearSQLTS()
        aobjTransTS = Nothing
        gcMisc.ReRaiseError()
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ExecuteSQL")
        GoTo ExitHere
    End Function

    Private Sub ResetSavedETrans(objETrans As NGEPMCETransaction)
        'this functions sets all objects passed to it to a non-dirty state
        If objETrans Is Nothing Then Exit Sub
        'this procedure is called to reset any transactions that were saved sucessfully so they
        'will not be saved again to the database
        'this should be called for Financial and Financial Adj objects that were successfully
        'saved
        With objETrans
            ' Turning off the new flag makes the next save build an UPDATE; the setter leaves an
            ' existing ID unchanged.
            If .NewETransaction Then
                .NewETransaction = False
            End If

            ' A checkpoint of the current values makes Dirty return False until the record changes
            ' again.
            .SetCheckPoint(Nothing, "", True)
            .ClearSQLTS()

        End With
    End Sub
    Public Function Copy(ByVal Source As NGEPMCETransaction, ByVal Target As NGEPMCETransaction) As NGEPMCETransaction

        On Error GoTo ErrorHandler

        ' If either argument is missing, nothing is copied and Target is returned as passed.
        If (Source Is Nothing) Or (Target Is Nothing) Then
            GoTo ExitHere
        End If
        ' Copies setup and payment fields only; ID, AcctholderName, ETranType, CreditID and the
        ' vendor response fields keep Target's values. Enum and processor values go through
        ' Target's setters, so its database codes are derived again.
        With Target
            .CCVendorIDNbr = Source.CCVendorIDNbr
            .PracticeID = Source.PracticeID
            .TransactionID = Source.TransactionID
            .CardholderName = Source.CardholderName
            .CardNbr = Source.CardNbr
            .ExpMonth = Source.ExpMonth
            .ExpYear = Source.ExpYear
            .PayMethod = Source.PayMethod
            .Vendor = Source.Vendor
            .BankAcctNbr = Source.BankAcctNbr
            .RoutingNbr = Source.RoutingNbr
            .BankAcctType = Source.BankAcctType
            .CheckType = Source.CheckType
            .Amount = Source.Amount
            .MerchantID = Source.MerchantID
            .RegKeyID = Source.RegKeyID
            .Address = Source.Address
            .ZipCode = Source.ZipCode
            .UserID = Source.UserID
            .TrackData = Source.TrackData
            .PaymentDesc = Source.PaymentDesc
            .SaleTaxAmount = Source.SaleTaxAmount
            .PONumber = Source.PONumber
            .TaxInd = Source.TaxInd
            .UserDef1 = Source.UserDef1
            .UserDef2 = Source.UserDef2
            .UserDef3 = Source.UserDef3
            .UserDef4 = Source.UserDef4
            .InitCredAmt = Source.InitCredAmt
            .SumCredVoid = Source.SumCredVoid
            .CardEntryMethod = Source.CardEntryMethod
            .StoreID = Source.StoreID
            .TerminalID = Source.TerminalID
            .CCVendProcessor = Source.CCVendProcessor
            .CCVendProcessorName = Source.CCVendProcessorName
            .CCVendSOFNbr = Source.CCVendSOFNbr
        End With
ExitHere:
        gcMisc.ReRaiseError()
        ' Returning here also keeps execution from running into ErrorHandler.
        Return Target
ErrorHandler:
        ' Error 380, an invalid property value, skips only the failing assignment, and the copy
        ' continues.
        If Err.Number = 380 Then
            Resume Next
        End If
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Copy")
        GoTo ExitHere
    End Function
    Public Sub ClearSQLTS()

        On Error GoTo ErrorHandler
        ' Drops the queued statements; ExecuteSQL and ResetSavedETrans call this so the same
        ' statements are not run twice.
        mobjTransTS = Nothing
        Exit Sub
ErrorHandler:

    End Sub
    '*******************************************************************************
    'Property:     SetCheckPoint
    'Description:  Sets all iproperties to the values of another object.  If no object
    '              is specified, the current object s properties are stored.
    'Parameters:   Collection of Properties to Save, Associated Data
    'Returns:     Nothing
    '*******************************************************************************
    Public Sub SetCheckPoint(Optional ByVal colPropertyValues As Collection = Nothing, Optional ByVal sDataName As String = "", Optional ByVal bForceTimeStamp As Boolean = False)
        ' Without a collection, the live values are copied into mcolProperties, which becomes the
        ' baseline Dirty compares against. A non-empty collection passed in is refreshed the same
        ' way, and an empty one is filled with entries named after the properties.
        If (IsNothing(colPropertyValues)) Or colPropertyValues Is Nothing Then
            BuildPropertyCollection(mcolProperties)
        Else
            BuildPropertyCollection(colPropertyValues)
        End If
    End Sub

    Friend Sub LogSigEvents(objEtran As NGEPMCETransaction)
        Dim oEvent As MITAREXEvent
        Dim sData As New StringBuilder
        ' Records a significant event for a processed transaction: a description built in sData,
        ' an event ID chosen by transaction type, and source and batch details taken from the
        ' parent.
        Try
            If objEtran Is Nothing Then Exit Sub
            With objEtran
                sData.Append("Electronic Transaction Processed")
                ' The parent lines are added only when a parent exists. The event section below
                ' reads objEtran.Parent without a check, though, so a parent is needed for the
                ' event to be saved; without one, the Catch block handles the error.
                If objEtran.Parent IsNot Nothing Then
                    sData.Append("  Parent Trans ID: " & .Parent.Id)
                    sData.Append("  Parent SourceNbr: " & Parent.SourceNumber)
                End If


                sData.Append("  Vendor: " & .CCVendProcessorName)
                sData.Append("  Vendor Nbr: " & .CCVendorIDNbr)
                sData.Append("  Amount: " & .Amount)
            End With
            ' QuickAdd supplies the event object filled in below, and QuickSave at the end stores
            ' it.
            oEvent = gcSigEvents.QuickAdd()

            With oEvent
                ' Encounter sources record both the person ID and the source ID, with batch source
                ' "Encounter". Every other source type records only the source ID and uses
                ' "Account".
                If objEtran.Parent.SourceType = SignificantEvents.SourceTypeConstants.etEncounter Then
                    With oEvent.Parent.MMSourceIDs
                        .Item(SourceIDConstants.etSourceID1).ID = objEtran.Parent.PersonID
                        .Item(SourceIDConstants.etSourceID2).ID = objEtran.Parent.SourceID
                    End With
                    .PracticeID = gcMisc.PracticeID
                    .SourceNbr = objEtran.Parent.SourceNumber
                    .BatchTransactionSource = "Encounter"
                    .BatchDate = objEtran.Parent.BatchDate
                    .BatchNumber = objEtran.Parent.BatchNbr
                    .BatchItemNumber = objEtran.Parent.BatchItemNbr

                Else
                    With oEvent.Parent.MMSourceIDs
                        .Item(SourceIDConstants.etSourceID1).ID = objEtran.Parent.SourceID
                    End With

                    .PracticeID = gcMisc.PracticeID
                    .SourceNbr = objEtran.Parent.SourceNumber
                    .BatchTransactionSource = "Account"
                    .BatchDate = objEtran.Parent.BatchDate
                    .BatchNumber = objEtran.Parent.BatchNbr
                    .BatchItemNumber = objEtran.Parent.BatchItemNbr
                End If

                ' Transaction type, pay method, card number and status are read from this instance
                ' (Me), while the source fields above come from objEtran.
                Select Case Me.ETranType
                    Case ETranTypes.mmETranTypeSale
                        sData.Append("  Trans Type: Sale")
                        .ID = EventIDConstants.etElecTransactionSale
                    Case ETranTypes.mmETranTypeVoid
                        sData.Append("  Trans Type: Void")
                        .ID = EventIDConstants.etElecTransactionVoid
                    Case ETranTypes.mmEtranTypeCredit
                        sData.Append("  Trans Type: Credit")
                        .ID = EventIDConstants.etElecTransactionCredit
                End Select

                Select Case Me.PayMethod
                    Case PayMethods.mmCreditCard
                        ' Only the last four characters of the card or account number are written.
                        ' A number shorter than four characters raises, and the event is not
                        ' saved.
                        sData.Append("  CC Nbr: " & CardNbr.Substring(Len(CardNbr) - 4, 4))
                        sData.Append("  Cardholder Name: " & CardholderName)
                    Case PayMethods.mmETCheck
                        sData.Append("  CC Nbr: " & BankAcctNbr.Substring((Len(BankAcctNbr)) - 4, 4))
                        sData.Append("  Acctholder Name: " & AcctholderName)
                End Select

                'Status
                'k-card shows this for successful declined and nul responses
                Select Case Status
                    ' Status is text compared against numeric cases, so it must convert to a
                    ' number; an empty or non-numeric status raises and is handled by Catch. The
                    ' first matching case wins, so 0 reports Settled, 3 reports Voided and 2
                    ' reports Declined.
                    Case 9, 1
                        sData.Append("  Status: Success")
                    Case 0
                        sData.Append("  Status: Settled")
                    Case 3
                        sData.Append("  Status: Voided")
                    Case 4
                        sData.Append("  Status: Canceled")
                    Case 8, 0, 2 'Sometimes the decline status shows up as 0

                        sData.Append("  Status: Declined")
                    Case 13
                        sData.Append("  Status: None")
                    Case 7
                        sData.Append("  Status: Not Authorized")
                    Case 5
                        sData.Append("  Status: Qued")
                    Case 6
                        sData.Append("  Status: Unknown")
                    Case 3
                        sData.Append("  Status: Cancel")
                    Case 2
                        sData.Append("  Status: Timeout")
                    Case Else
                        sData.Append("  Status: Unrecognized Status")
                End Select
                ' The accumulated description becomes the event's NewData.
                .NewData = sData.ToString
            End With
            gcSigEvents.QuickSave()

        Catch ex As Exception
            ' Any failure is passed to MMErrorMsg and is not rethrown.
            gcMisc.MMErrorMsg(Err, TypeName(Me), "LogSigEvents")
        End Try
    End Sub

    Public Function ValidateData(Optional ByVal bValidateResponse As Boolean = False) As ETReturnCodeConstants

        'this Function calls all of the Class or Object specific validations that are to be done before
        'saving to the Database.  Validated data are:
        '-Existance of Required Properties

        On Error GoTo ErrorHandler

        Dim iInvalidDataError As Integer 'Summation of sum* values to indicate which validation failed

        ' Checks required fields by pay method and transaction type. Empty strings and Nothing
        ' both count as missing, and so does a zero Amount. With bValidateResponse True, the
        ' vendor's reply fields are also required. The result is Success when nothing is missing;
        ' otherwise ValidationError is raised and Failure is returned.
        ValidateData = ETReturnCodeConstants.mmReturnCodeFailure

        'Check the Required fields in the Parent class
        If MerchantID = Nothing Then
            iInvalidDataError = iInvalidDataError Or 1
        End If

        Select Case PayMethod

            ' Card and debit records: sales need the card details and TransactionID, credits need
            ' Amount and ID, and voids need ID.
            Case PayMethods.mmCreditCard, PayMethods.mmDebitCard

                Select Case ETranType
                    Case ETranTypes.mmETranTypeSale
                        If Amount = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If CardNbr = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If CardholderName = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If ExpMonth = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If ExpYear = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If TransactionID = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If bValidateResponse Then
                            If CCVendorIDNbr = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        End If
                    Case ETranTypes.mmEtranTypeCredit
                        If Amount = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If ID = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                    Case ETranTypes.mmETranTypeVoid
                        If ID = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                End Select
                'valid reponse on credit card transaction
                If bValidateResponse Then
                    If CCVendorIDNbr = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                    If Status = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                    If ID = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                End If

            ' Electronic checks are checked only for sales, so a check credit or void passes with
            ' just the MerchantID check.
            Case PayMethods.mmETCheck

                'Exist check
                Select Case ETranType
                    Case ETranTypes.mmETranTypeSale
                        If TransactionID = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If Amount = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If RoutingNbr = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If BankAcctNbr = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If BankAcctType = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If AcctholderName = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If CheckType = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        If bValidateResponse Then
                            If Success = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                            If CCVendorIDNbr = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                            If ID = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                            If AuthCode = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                            If Status = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                            If Amount = Nothing Then iInvalidDataError = iInvalidDataError Or 1
                        End If
                End Select

        End Select

        'check for error and if error then display appropriate message
        If iInvalidDataError <> 0 Then
            ' Listeners receive the combined bits. Because every check uses bit 1, the value shows
            ' that something is missing but not which field.
            RaiseEvent ValidationError(iInvalidDataError)
            ValidateData = ETReturnCodeConstants.mmReturnCodeFailure
        Else
            ValidateData = ETReturnCodeConstants.mmReturnCodeSuccess
        End If

ExitHere:
        gcMisc.ReRaiseError()
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
        ' On an unexpected error the result is set to 0 after the message, and Save's Select then
        ' handles it by that enum value.
        ValidateData = 0
        GoTo ExitHere
    End Function

End Class
