Option Strict Off
Option Explicit On

'Can be used by transaction component to verify valid parameter types
Public Enum ParmDirection
    ''' <summary>
    ''' Values are distinct powers of two, so each direction has its own bit. No member is 0, so
    ''' an unassigned ParmDirection matches no named direction.
    ''' </summary>
    ngParmDirectionInput = 1
    ngParmDirectionInputOutput = 2
    ngParmDirectionOutput = 4
    ' Another version's name (113 BusinessModel).
    Output = ngParmDirectionOutput
    ' Person lookup (094): names its screens use.
    ngParmOutput = ngParmDirectionOutput
End Enum
Public Enum ParmType
    ''' <summary>
    ''' String is 0, so a ParmType left at its default value equals ngParmTypeString.
    ''' </summary>
    ngParmTypeString = 0
    ngParmTypeNumber = 1
    ngParmTypeNull = 2
    ngParmTypeIgnoreStringColumn = 3
    ngParmTypeIgnoreNumberColumn = 4
End Enum


'The following is an Enumeration listing all of the possible formats passed when using
'the MMLoadSingle Function.  These are to be added to as additional data formatting
'needs arise within the view.
'NOTE: ORIGINALLY SHOULD NOT BE DUPLICATE VALUES
Public Enum TransTypeFormat
    ''' <summary>
    ''' Text is 0, so a format left unassigned equals mmFormatText. The numbers 3, 71 and 72 are
    ''' not assigned to any member.
    ''' </summary>
    mmFormatText = 0
    mmFormatColorCell = 1
    mmFormatDate = 2
    MMFormatDateTime = 4
    mmFormatPhone = 5
    mmFormatFullNameLFM = 6
    mmFormatSSNUM = 7
    mmFormatAgeYearsMonths = 8
    mmFormatInt = 9
    mmFormatFloat = 10
    mmFormatMoney = 11
    mmFormatPhoneWExt = 12
    mmFormatDateChar8 = 13
    mmFormatTimeChar4 = 14
    mmFormatDateChar8_2 = 15
    mmFormatFullName = 16
    mmFormatLastFirstName = 17
    mmFormatFullAddress = 18
    mmFormatZip9 = 19
    mmFormatZipInternational = 20
    mmFormatStateCityZip = 21
    mmFormatCountyCountry = 22
    mmFormatVisible = 23
    mmFormatAge = 24
    mmFormatDateTimeTime = 25
    mmFormatDrFirstLastName = 26
    mmFormatDateTimeDate = 27
    mmFormatColor = 28
    mmFormatYesNo = 29
    mmFormatIfText = 30
    mmFormatColHeading = 31
    mmFormatTimeStamp = 32
    mmFormatTimeStamp2 = 33
    mmFormatDateChar8DD = 34
    mmFormatDateChar8MM = 35
    mmFormatDateChar8YY = 36
    mmFormatDollars = 37
    mmFormatCents = 38
    mmFormatDateTimeMMDDYY = 39
    mmFormatPayerLastFirst = 40
    mmFormatNEIC = 41
    mmFormatDateTimeDateTime = 42
    mmFormatDateTimeDateTime2 = 43
    mmFormatIsNullN = 44
    mmFormatNotYBlank = 45
    mmFormatDateTimeDate2 = 46
    mmFormatShowZero = 47
    mmFormatAddress1Address2 = 48
    mmFormatCombine2 = 49
    mmFormatVisitDate = 50
    mmFormatNoQuotes = 51
    ''' <summary>
    ''' mmFormatBinary and mmFormatNoQuotes both equal 51. A comparison or Select Case on the
    ''' value cannot tell them apart, and converting 51 back to a name yields only one of them.
    ''' </summary>
    mmFormatBinary = 51
    mmFormatBinaryDirect = 52
    mmFormatLongText = 53
    mmFormatCounter = 54
    mmFormatCounterPrint = 55
    mmFormatCounterClaim = 56
    mmFormatCounterClaimPrint = 57
    mmFormatCounterHIN = 58
    mmFormatMoneyNullToZero = 59
    mmFormatDateTimeDateTimeSS = 60
    mmFormatDateTimeDateTime2SS = 61
    mmFormatCountry = 62
    mmFormatFullAddressCountry = 63
    mmFormatCityStateZipCountry = 64
    mmFormatIsNullNY = 65
    mmFormatMoneyNoDollarSign = 66
    mmFormatNullToZero = 67 'Added for null values to zeroes
    mmFormatSIMModifiers = 68 'Added for Modifiers to accept muliptle values
    mmFormatNoTrim = 69 '' Added to remove trim for description (UB04)
    mmFormatMoneyNoNeg = 70 'Added for removing the Negative from the Money Values
    mmFormatMinutesToTime = 73
    mmFormatLeadingZerosMedRec = 74 ' Self-explanatory
    mmFormatZipCountry = 75
    mmFormatZipCanada = 76
    'Added for the listview params (Task KLC-694)
    mmFormatStateCityZipOriginal = 77
    mmFormatZip9Original = 78
    mmFormatDateChar6 = 79
    mmFormatMoneyDollars2SpacesCents = 80
    mmFormatDecrypt = 81
    mmFormatBlanktoNull = 82
    mmFormatDateTimeTimeHHMM = 83
    mmFormatBarcode = 84 'TFS# 20820
    mmFormatDateTimeMMDDYY_6 = 85 'JIRA 2336
    mmFormatCounterGrpCtlNbr = 86
    mmFormatMedRecNbr = 87
    mmFormatIPAddress = 88
    mmFormatOracleToDate12H = 89 ' Used for LM-104
    mmFormatOracleToDate24H = 90 ' Used for LM-104
    mmFormatMoneyNullToBlank = 91
    'MM-1342
    mmFormatMoneyExtra = 92
    mmFormatFirstLastName = 93
    mmFormatClob = 94 ' MM-5519: Support very large strings (for note description)
    mmFormatOracleToDateOnly = 95
    mmFormatOracleToDateTS = 96 ' MM-5771: ListView_KeepSameTimestamps
    'MM-9461
    mmFormatL4SSNUM = 97
    '--------------------------------------------------------------------------------------------
    '--- The following are constant bases, and should always be the last value in the enumeration
    '--- If required, add a new value to above
    mmFormatBinaryKeepInCache = 1000
    ''' <summary>
    ''' From here the values are multiples of 1000, above every ordinary format number. Ordinary
    ''' formats must stay below 1000 so they do not collide with these.
    ''' mmFormatBinaryKeepInCache, mmFormatUniqueIdentifier and mmFormatClipText all equal 1000
    ''' and cannot be told apart by value.
    ''' </summary>
    mmFormatUniqueIdentifier = 1000
    mmFormatClipText = 1000
    mmFormatUpperCase = 2000
    mmFormatLowerCase = 3000
    mmFormatBlanktoNullComposite = 4000
    mmFormatNoDeselect = 10000
    ''' <summary>
    ''' Ordinary numbering continues here despite the note above. The highest ordinary value is
    ''' 113, so the next new format would be 114.
    ''' </summary>
    mmFormatFloatNoTrailingZeros = 98
    mmFormatAgeWithToddlerMonths = 99
    mmFormatDateChar8WithDOW = 100
    'MM-11904
    mmFormatDateTimeDateTimeTZ = 101
    mmFormatDateTimeDateTime2TZ = 102
    mmFormatDateTimeTimeTZ = 103
    mmFormatDateTimeDateTimeSSTZ = 104
    mmFormatDateTimeDateTime2SSTZ = 105
    mmFormatTimeChar4TZ = 106
    mmFormatAgeInYearsUnformatted = 107
    mmFormatDateTimeShortDateTimeTZ = 108
    mmFormatDateTimeShortDateTZ = 109
    mmFormatPhoneExtOnly = 110
    mmFormatDateChar8_3 = 111
    mmFormatDateTimeShortDateMMDDYYTZ = 112
    mmformatTimeHHMMtohhmmtt = 113
    ' Formats the callers below 1000 use; each has its own number.
    mmFormatBinFilePath = 114
    mmFormatBox = 115
    mmFormatCountryCode = 116
    mmFormatCurrencyWithCommas = 117
    mmFormatCustomCurrency = 118
    mmFormatCustomDate = 119
    mmFormatCustomTime = 120
    mmFormatDateBizDocsList = 121
    mmFormatDateChar4 = 122
    mmFormatDateChar9 = 123
    mmFormatDateDifferenceYearsProfit = 124
    mmFormatDateDifferenceYrMo = 125
    mmFormatDateDifferenceYrs = 126
    mmFormatDateGenericOut = 127
    mmFormatDateNullIsN = 128
    mmFormatDateNullYN = 129
    mmFormatDateSlashTimeFullChar2 = 130
    mmFormatDateTimeFullChar2WithSeconds = 131
    mmFormatDateTimeFullChar4 = 132
    mmFormatDateTimeFullChar4WithSeconds = 133
    mmFormatDateViewData = 134
    mmFormatDayOfWeekList = 135
    mmFormatDecimal = 136
    mmFormatImage = 137
    mmFormatMICR = 138
    mmFormatMMDifferenceMonths = 139
    mmFormatMod97Check = 140
    mmFormatMonthOfYearList = 141
    mmFormatNgPhone = 142
    mmFormatNoneAdjust = 143
    mmFormatNumericBlankForAsterisk = 144
    mmFormatNumericNoSpaces = 145
    mmFormatNumericNoSpaces10 = 146
    mmFormatNumericNoSpaces99 = 147
    mmFormatNumericNoSpacesReferrer = 148
    mmFormatNumericPartialAnon = 149
    mmFormatPatientIDOnly = 150
    mmFormatPhoneNoLead1 = 151
    mmFormatPhoneNumberUS = 152
    mmFormatProtected = 153
    mmFormatTime = 154
    mmFormatTimeDay = 155
    mmFormatTimeMonth = 156
    mmFormatTimeWithZone = 157
    mmFormatTimeYear = 158
    mmFormatVBBinary = 159
    siAllowNumbers = 160
    siCallingCardNo = 161
    siCallingCardNoWOSpace = 162
    siCallingCardNoWSpace = 163
    SICREDIT = 164
    siCURRDROPDEC = 165
    siCurrencyNoPrefix = 166
    siCURRNOADJUST = 167
    siCurrNoAdjustDollarSign = 168
    siCURRNONEGA = 169
    siCURRNULLCHECK = 170
    siDBTimeFull = 171
    siDEFAULT = 172
    siFormatDateToTelix = 173
    siFormatPartialIDAdjust = 174
    siFORMATS_FULL_DOLLAR = 175
    siFORMATS_ONLY = 176
    siFormatSITRATE = 177
    SILGEDIT = 178
    SINONE = 179
    siNumericFullAdjust = 180
    siRate = 181
    siRateNoDecs = 182
    siTEXTPLAIN = 183
    siTimeFull = 184
    siTimeMinToHours = 185
    SITMEDIT = 186
    siVariableTextFmt = 187
    ' The ids of the active station row (017 ActiveStations): passed as they are, untrimmed.
    SQLSERVERLEADINGSPACE = 188
    ' Another version's names for the same formats (013 BbpSupport): text, whole numbers, money;
    ' a date already written as text is passed as text.
    Str_Renamed = mmFormatText
    eChar = mmFormatText
    eDateString = mmFormatText
    Num = mmFormatInt
    Currency = mmFormatMoney
    ' Another version's names (211 TaskAction): text as it is; text that is NULL when blank (HDBC and
    ' FmtPstring clear a column); whole numbers.
    None = mmFormatText
    ForceText = mmFormatText
    FC_CHAR = mmFormatText
    FC_VARCHAR = mmFormatText
    NullIfEmpty = mmFormatBlanktoNullComposite
    HDBC = mmFormatBlanktoNullComposite
    FmtPstring = mmFormatBlanktoNullComposite
    FC_INTEGER = mmFormatInt
    ' Another version's names (003 ListBox): the saved column order and widths are read as text.
    ckFormatText = mmFormatText
    fkGreenBar = mmFormatText
    ' Another version's name (216 Search): a date column.
    kDate = mmFormatDate
    ' Another version's names (115 SessionAlerts): text parameters and a binary column.
    mmOdbcString = mmFormatText
    mmOdbcBinary = mmFormatBinary
    ' Another version's names (005 ExternalMpi): an SSN written with its dashes, and an id written as text.
    _SSNMask = mmFormatSSNUM
    _NoLookup = mmFormatText
    ' Another version's name (120 ProviderLookup): the state code list, shown as text.
    StatesLookup = mmFormatText
    ' Another version's name (166 SystemSetup): a long text column.
    FMT_MEMO_FULL = mmFormatLongText
    ' Another version's names (178 PaymentProcessing): how a column's value is written into SQL:
    ' quoted text, unquoted numbers and flags, dates, and binary data.
    mmSQLString = mmFormatText
    mmSQLCurrency = mmFormatMoney
    mmSQLBoolean = mmFormatInt
    mmSQLLogical = mmFormatYesNo
    mmSQLDate = mmFormatDate
    mmSQLDateMS = mmFormatDateTimeDateTimeSS
    mmSQlImage = mmFormatBinary
    ' Another version's names (033 InsuranceRts): quoted text, whole-number ids and dates; the
    ' other four have no counterpart here and keep numbers of their own.
    VARWITHQUOTE = mmFormatText
    ngTextType = mmFormatText
    ngLongID = mmFormatInt
    ngDate = mmFormatDate
    ngStdStringSigned = 189
    NoQuotesWithCommaIfNotNull = 190
    eDateFormat = 191
    ngDtGregorian = 192
    ' Another version's names (100 EligibilityReferral): plain text, whole numbers, ccyymmdd dates
    ' and a date as it is; a code list shown as code or full description has no counterpart here.
    ngRaw = mmFormatText
    tsPlainNoDelimiter = mmFormatText
    DBString = mmFormatText
    mmTTqtString = mmFormatText
    TRANS_TYPE_FORMAT_STRING = mmFormatText
    QuotedString = mmFormatText
    eString = mmFormatText
    Str = mmFormatText
    TRANS_TYPE_FORMAT_NUMERIC = mmFormatInt
    TRANS_TYPE_FORMAT_DATE_8 = mmFormatDateBizDocsList
    SHORTDATE = mmFormatDate
    DBDateShort = mmFormatDateBizDocsList
    DBDATE = mmFormatDateBizDocsList
    CODE_OR_FULL = 960
    ' Other versions' names (113 BusinessModel): the default, text and character formats, written
    ' as quoted text.
    mmTransTypeFormatDefault = mmFormatText
    ttfNone = mmFormatText
    mmTransDataTypeNone = mmFormatText
    NoFormat = mmFormatText
    ftypUnknownOldStyledLoadDataWithNewGeneric = mmFormatText
    ttString = mmFormatText
    ttfText = mmFormatText
    tsString = mmFormatText
    tsStringDTFUse = mmFormatText
    TString = mmFormatText
    TNString = mmFormatBlanktoNullComposite
    mmString = mmFormatText
    mmdbString = mmFormatText
    mmChar = mmFormatText
    CHARType = mmFormatText
    CTChar = mmFormatText
    SQLChar = mmFormatText
    DBText = mmFormatText
    SingleQuote = mmFormatText
    FormatParm_String = mmFormatText
    TransTypeFormatString = mmFormatText
    mmTransTypeFormatText = mmFormatText
    mmTransFormatText = mmFormatText
    ' 113's transaction save (MITAREXTransaction): a date written as a timestamp, and its string data type, whose
    ' columns hold Y/N flags.
    mmTransFormatDateString = 11302
    mmTransDataTypeString = mmTransFormatBoolean
    mmTransDataTypeText = mmFormatText
    mmTransTypeVarChar = mmFormatText
    mmTransTypeChar = mmFormatText
    mmTransTypeTransType = mmFormatText
    sqlColIsText = mmFormatText
    sqlColIsChar = mmFormatText
    sqlColIsVar = mmFormatText
    TypeNonSQLDateFilter = mmFormatText
    gbCDIAGNOSIS_FT = mmFormatText
    giCDIAGNOSIS_FC = mmFormatText
    DB_MED_REC_NBR = mmFormatMedRecNbr
    DB_SSN = mmFormatSSNUM
    mmHyphen = mmFormatText
    ' Text that is NULL when blank.
    ttStringNullDelimited = mmFormatBlanktoNullComposite
    DBNullIfEmpty = mmFormatBlanktoNullComposite
    DBNullString = mmFormatBlanktoNullComposite
    NULL_TYPE = mmFormatBlanktoNullComposite
    TDNumber = mmFormatBlanktoNullComposite
    ' Whole numbers.
    ttNumber = mmFormatInt
    ttNumberCs = mmFormatInt
    ttNumberAs = mmFormatInt
    ttfNumeric = mmFormatInt
    ttfLong = mmFormatInt
    ngLongType = mmFormatInt
    INTEGER_TYPE = mmFormatInt
    [Integer] = mmFormatInt
    ' 113's payer load: the insured's first and last name at this column.
    iInteger = ngName
    NumType = mmFormatInt
    xFORMATINTEGER = mmFormatInt
    SQLTinyint = mmFormatInt
    SQLNumeric = mmFormatInt
    DBNumeric = mmFormatInt
    gcNumeric = mmFormatInt
    sqlColIsInteger = mmFormatInt
    mmTransTypeInteger = mmFormatInt
    mmTransTypeInt = mmFormatInt
    mmTransFormatLong = mmFormatInt
    mmTransTypeTransNbr = mmFormatInt
    mmTransDataTypeSingleNumber = mmFormatInt
    mmTransTypeFormatNumDefault = mmFormatInt
    mmNumberLeft = mmFormatInt
    mmEncodeNumber = mmFormatInt
    ftypTrailingSignNumeric = mmFormatInt
    ftypUnknownAutoRosterIDNumberGeneration = mmFormatInt
    mmTransTypeLogical = mmFormatInt
    ' 113's transaction save: a flag written as Y or N.
    mmTransFormatBoolean = 11301
    ' A number that is 0 when blank.
    mmTransTypeFormatNumZeroDefault = mmFormatNullToZero
    ' Decimal numbers.
    Decimal2 = mmFormatFloat
    CTmmDec = mmFormatFloat
    sqlColIsFloat = mmFormatFloat
    mmTransFormatPercentage = mmFormatFloat
    ' Money.
    ttfMoney = mmFormatMoney
    CURRENCY_TYPE = mmFormatMoney
    mmTransTypeMoney = mmFormatMoney
    mmTransTypeFormatCurrency = mmFormatMoney
    mmTTMON = mmFormatMoney
    iCurrency = mmFormatMoney
    gcMoney = mmFormatMoney
    gcMoney000 = mmFormatMoney
    DBMoney = mmFormatMoney
    cc_pay_adj_amt = mmFormatMoney
    ' Dates.
    mmTTDATE = mmFormatDate
    mmTransTypeDate = mmFormatDate
    mmTransFormatDate = mmFormatDate
    mmTransFormatDateShort = mmFormatDate
    tcdate = mmFormatDate
    mmtGLDate = mmFormatDate
    ODBCDate = mmFormatDate
    DB_DATE = mmFormatDate
    mmDBDate = mmFormatDate
    mmdbDateShort = mmFormatDateTimeShortDateTZ
    mmDate = mmFormatDate
    mmDateInternal = mmFormatDate
    mmTypeDate = mmFormatDate
    DateType = mmFormatDate
    DateFormat = mmFormatDate
    TypeDate = mmFormatDate
    TypeEncDate = mmFormatDate
    tmDate = mmFormatDate
    TDATE = mmFormatDate
    IDate = mmFormatDate
    xFORMATDATE = mmFormatDate
    eClientDate = mmFormatDate
    gceTTFDate = mmFormatDate
    FarDate = mmFormatDate
    TransDateOnly = mmFormatDate
    OnlyDatePart = mmFormatDate
    Date_YYYYMMDD = mmFormatDateChar8
    gcMMDDCCYY_NoSlashes = mmFormatDateChar8
    ' Dates with their time, and row timestamps.
    FormatDB_DateTime = MMFormatDateTime
    FormatDateTime = MMFormatDateTime
    iDateTime = MMFormatDateTime
    mmTransDataTypeDateTime = mmTransFormatDateString
    TypeEncDateStamp = MMFormatDateTime
    mmTransTypeTS = mmFormatTimeStamp
    mmTransTypeTimeStamp = mmFormatTimeStamp
    mmtRowTimeStamp = mmFormatTimeStamp
    ' Times of day.
    mmTTTIME = mmFormatTime
    mmdbTime = mmFormatDateTimeTimeTZ
    ftypDBTime = mmFormatTime
    ' Ids and binary data.
    ttfGuid = mmFormatUniqueIdentifier
    mmTransTypeGUID = mmFormatUniqueIdentifier
    FormatParm_GUID = mmFormatUniqueIdentifier
    ngBinary = mmFormatBinary
    ' 134 ReportsMisc: report create/modify/last-run timestamps read as date and time to the second ending A or P
    ' (134's NGDate adds the M); no counterpart here for the one it writes.
    NGCONVDATETIMEMIL = mmFormatDateTimeFullChar4WithSeconds
    NGDATETIMEMILJULIAN = 9702
    ' Another version's names (229 ReportsFilter).
    DC_DATE = mmFormatDate
    STRING_TYPE = mmFormatText
    Name = 9901
    Payer = 9902
    cdbFmtNumeric = 9903
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    COLUMN_NAME_2CHAR_SN = 9801
    COLUMN_SSN_F = 9802
    COLUMN_PHONE_OR_SSN = 9803
    COLUMN_PHONE_OR_SSN_F = 9804
    COLUMN_ENCOUNTERS = 9805
    ngFmtLocalDateAndTime = 9806
    ngDateTime12Hr = 9807
    ngLName = 9808
    ngFName = 9809
    ngTransColFormatListCode = 9810
    Insurance_Name = 9811
    Blank100 = 9812
    iCapitalized = 9813
    ' Another version's formats (184 ReportLibrary), no counterpart here.
    TimeOfDay = 18401
    eNonResizableDateType = 18402
    eNonResizableDateToType = 18403
    ' Person lookup (094): names its screens use.
    Char_16 = 9401
    ColumnDataFormat_Z = 9402
    Date_8 = 9403
    DateMMDDYYYY = 9404
    DateTimeStyle109 = 9405
    dbDateServer = 9406
    DBQueryToSkip = 9407
    DBTypePCodeCombo = 9408
    Demographic = 9409
    DESC = 9410
    eBusDate = 9411
    egdtCodeList = 9412
    egdtFormatString = 9413
    eImmutable = 9414
    EPM_Boolean = 9415
    eTransUpper = 9416
    FormatB = 9417
    FormatB1 = 9418
    FormatB3 = 9419
    FormatB4 = 9420
    FormatB5 = 9421
    FormatD2 = 9422
    FormatD4 = 9423
    FormatD6 = 9424
    FormatN0 = 9425
    GUID = 9426
    IsDate = 9427
    Lpad = 9428
    ml_unique = 9429
    NADefault = 9430
    ngCodeList = 9431
    ngCombo = 9432
    ngExpression = 9433
    NGMemo = 9434
    ngNoUpdate = 9435
    ngTTNone = 9436
    NGUser = 9437
    STP_CT_ADDRESS_TYPE = 9438
    String_63 = 9439
    tpGetAddressString = 9440
    tpLiteral = 9441
    tpLiteralNull = 9442
    transstr = 9443
    TypeNAME = 9444
    ' Date formats the encounter payer (139) gives billable dates for its self-pay encounter
    ' query and comparison; DBFormat's default case handles them.
    DATE_TIME_FOR_SQL = 13901
    DATE_SCHEDULE_FOR_SQL = 13902
    ' Another version's names (029 Sql.Claims): a patient name put together from its parts and a
    ' char(8) date (the 4010 remittance report sets 16 and 13 on the same columns), and a phone format.
    gcFormatName = mmFormatFullName
    FormatName = mmFormatFullName
    [Date] = mmFormatDateChar8
    FormatMMDDYYYY = mmFormatDateChar8
    PhoneNumber = mmFormatPhone
    ' Another version's names (082 Sql.General); eTT_TimeDate has no source for its number (unique);
    ' eTT_CityStateZip is the city, state and zip format of three columns, as 082's bad address selects them.
    eTT_DateTime = MMFormatDateTime
    eTT_CityStateZip = mmFormatStateCityZipOriginal
    eTT_TimeDate = 8445
    ' The CMN dialog (205) adds it to the patient and insured name columns; no member above stands
    ' for it. A new value: only its uniqueness matters (FormatCol keeps a Short).
    TrimCharsLeft = 20501
    ' Another version's names (043 Sql.FileMaintenance), as 043's reports that write numbers format the
    ' same columns: Y/N indicators, char(8) dates, user names, timestamps.
    FormatCheckIcon = mmFormatNotYBlank
    offYesNoLogic = mmFormatNotYBlank
    offShortDate = mmFormatDateChar8
    FormatUserName = mmFormatFullName
    FormatDateTimeSQL = mmFormatDateTimeMMDDYY
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above
    ' (new values in Short's range: FormatCol and VarFormat keep a Short).
    FormatDate = mmFormatDate
    FormatInt = mmFormatInt
    ITypeNoFormat = mmFormatText
    TransFormatNumber = mmFormatInt
    TransFormatText = mmFormatText
    ' A person's name as first and last name (its callers select those two columns).
    ngName = 20007
    ngNoFormat = mmFormatText
    ngNumber = mmFormatInt
    ngString = mmFormatText
    tiMONEY = mmFormatMoney
    tiSQLSTR = mmFormatText
    toInt = mmFormatInt
    toQuote = mmFormatText
    HideText = 20001
    ngDBMedium = 20002
    ngDBxMLFormat = 20003
    ngDateList = 20004
    ' Preferences (200): the number and money formats of its budget and fee columns; no format above stands for them.
    ' As a column format 170 reads a value's base (Mod 1000): the foreign number's is text, the number as read.
    SingleNum = 20005
    SingleNumForeign = 20000
    Dollar = mmFormatMoney
    ' Preferences (200): the budget tab's number columns.
    Number = mmFormatInt
    ' Another version's names (010 ReportDesigner): a list without its blank entry, text, a date, a date
    ' with its time of day, and a user's name first and last.
    ngTransFormatNone = mmFormatNoDeselect
    General = mmFormatText
    DBCode = mmFormatText
    ATSDate = mmFormatDate
    DBDateTime = MMFormatDateTime
    ngTransFormatDateTOD = MMFormatDateTime
    ngTransFormatUserFirstLastFI = mmFormatFirstLastName
End Enum

'Sets the type of signature format that is to be used.
Public Enum SignatureFormat
    ''' <summary>
    ''' mmSigNone is 0, so a default SignatureFormat means no signature. Partial and full use
    ''' negative values.
    ''' </summary>
    mmSigPartial = -1
    mmSigFull = -2
    mmSigNone = 0
    ' The statement names its database itself (licence tables); no signature columns are added.
    ngSFUseDBName = -3
    ' Another version's names (005 ExternalMpi) for no signature.
    None = mmSigNone
    NoSignature = mmSigNone
    ' Another version's names (166 SystemSetup, 024 AppHelper): who changed the row and when on an
    ' update, and who created it as well on an insert.
    iSig = mmSigPartial
    Old_MMddyy_hmmtt = mmSigPartial
    iSignup = mmSigFull
    ' Another version's name (178 PaymentProcessing): who created the row and when, on an insert.
    mm2003QCSignature = mmSigFull
    ' Another version's names (033 InsuranceRts): no signature, and four signatures with no
    ' counterpart here (an update still records who changed the row and when).
    ngNoSignature = mmSigNone
    CUSTOMUSERWHEREDATE = -4
    ModuleNameOnly = -5
    ngSingleSequence = -6
    Current_User_ID_With_Comma_First = -7
    ' Another version's names (100 EligibilityReferral): no signature; who changed the row and when;
    ' who created it as well; two with no counterpart here.
    ngNone = mmSigNone
    tsNoHistory = mmSigNone
    TSSQL_SIGNATURE_OFF = mmSigNone
    DefaultSignature = mmSigPartial
    Signature = mmSigPartial
    TSSQL_SIGNATURE_ON = mmSigPartial
    DBInsertSigReq = mmSigFull
    mmTTeSFall = mmSigFull
    SigImage = -9601
    eNowPkg = -9602
    ' Other versions' names (113 BusinessModel), by the statement they sign: none where the
    ' statement writes its own signature columns or is to carry none; who changed the row and
    ' when on an update; who created it as well on an insert.
    NO_SIGNATURE = mmSigNone
    sigNone = mmSigNone
    sfNoSignature = mmSigNone
    sigNoCommonSignature = mmSigNone
    mmNoToken = mmSigNone
    mmSignatureUpdate = mmSigPartial
    SigTimeRightNow = mmSigPartial
    SignatureFormatEncounterPrelist = mmSigPartial
    sfTechNotSigned = mmSigPartial
    gcUserName = mmSigPartial
    ALL = mmSigPartial
    stfCalc = mmSigPartial
    ePMC = mmSigPartial
    SignatureFormatOverWriteColumns = mmSigPartial
    NGSignatureFormat = mmSigPartial
    mmSignatureCreate = mmSigFull
    mmSignatureInsert = mmSigFull
    mmEnterpriseToken = mmSigFull
    sfTechNotSignedOnly = mmSigFull
    ctSIGNOUTPUT = mmSigFull
    SigAll = mmSigFull
    Auto = mmSigFull
    ' 134 ReportsMisc, no counterpart here: report rows inserted by the save (temp tables,
    ' addendum lines) and the allowed-user/group rows it writes as its own SQL.
    NGSIGCONVERT = -9701
    ctTSReportPractice = -9702
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    ngSigUserOnly = -9801
    ' Person lookup (094): names its screens use.
    CurrentSign = -9401
    eNoSignature = mmSigNone
    ngODBCCrypt = -9402
    ngSIGTIMESTAMP_TZ = -9403
    ngTTMinorSignature = -9404
    ngTTSignature = -9405
    ngWithFormats = -9406
    NoSigning = mmSigNone
    ' The signature the encounter payer's note insert (139) asks for; no format above stands for it.
    PAD = -13901
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    FULL_FORMAT = mmSigFull
    mmSigUnInit = mmSigNone
    sfNone = mmSigNone
    AddNoneCommit = -200001
    [GalraNo] = -200002
    Permanent = -20001 ' in Short's range: the screens pass it as Short
    Recordset = -200004
    SignatureBlankTS = -200005
    [String] = -200006
    mmSig = -200007
    mmSigOverWrite = -200008
    ngOnly = -200009
    ngSignKey = -200010
    ngSignKeysOEncKeyIdent = -200011
    ngTimestampAlt = -200012
    ngTimestampk = -200013
    sfDefault = -200014
    ssOverwrite = -200015
    tiSIG = -200016
    xlSignatureNTUser = -200017
    ' Another version's names (010 ReportDesigner): no source gives its number; a new value (only uniqueness matters).
    ngSignatureFormatUserLastFI = -10001
End Enum

''' <summary>
''' Another version's name (005 ExternalMpi) for the signature an update carries by default: who
''' changed the row and when, as SignatureFormat.mmSigPartial.
''' </summary>
Public Enum UserSignatureConstants
    DefaultSig = SignatureFormat.mmSigPartial
End Enum
