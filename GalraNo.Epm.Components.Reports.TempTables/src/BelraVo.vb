''' <summary>
''' Plain settings holder with no validation; no property sets another, so callers must set the
''' filter switch, index, value and not-exist flag separately.
''' </summary>
Public Class BelraVo
  ''' <summary>
  ''' Starts empty rather than Nothing, but the setter accepts Nothing.
  ''' </summary>
  Private msTempTblName As String = String.Empty
  Private myTempTblType As Byte
  Private mbTempTblAll As Boolean
  Private mbTempTblFilter As Boolean
  ''' <summary>
  ''' Defaults to 0, the same as a set 0, so check TempTblFilter first.
  ''' </summary>
  Private miTempTblFilterIndex As Short
  Private msTempTblFilterVal As String = String.Empty
  Private mbTempTblFilterNotExist As Boolean

  Public Property TempTblFilterIndex() As Short
    Get
      TempTblFilterIndex = miTempTblFilterIndex
    End Get
    Set(ByVal Value As Short)
      miTempTblFilterIndex = Value
    End Set
  End Property

  Public Property TempTblFilter() As Boolean
    Get
      TempTblFilter = mbTempTblFilter
    End Get
    Set(ByVal Value As Boolean)
      mbTempTblFilter = Value
    End Set
  End Property

  Public Property TempTblFilterNotExist() As Boolean
    Get
      Return mbTempTblFilterNotExist
    End Get
    Set(ByVal Value As Boolean)
      mbTempTblFilterNotExist = Value
    End Set
  End Property

  Public Property TempTblFilterVal() As String
    Get
      TempTblFilterVal = msTempTblFilterVal
    End Get
    Set(ByVal Value As String)
      msTempTblFilterVal = Value
    End Set
  End Property

  Public Property TempTblName() As String
    Get
      TempTblName = msTempTblName
    End Get
    Set(ByVal Value As String)
      msTempTblName = Value
    End Set
  End Property

  Public Property TempTblType() As Byte
    Get
      TempTblType = myTempTblType
    End Get
    Set(ByVal Value As Byte)
      myTempTblType = Value
    End Set
  End Property

  Public Property TempTblAll() As Boolean
    Get
      TempTblAll = mbTempTblAll
    End Get
    Set(ByVal Value As Boolean)
      mbTempTblAll = Value
    End Set
  End Property

  ''' <summary>
  ''' TempTblType (and, as text, a filter's TabType) under the names the general reports (082
  ''' Sql.General) use; 134 ReportTempTbls. Members marked unique have no source for their number.
  ''' </summary>
  Public Enum TempTableTypes As Byte
    PRACTICE_FILTER = 6                 ' mmPracticeTempTbl
    LOCATION_FILTER = 12                ' mmLocationTempTbl
    PAYER_FILTER = 13                   ' mmPayerTempTbl
    PROVIDER_GROUP_1_FILTER = 43        ' mmProviderSubgrouping1TempTbl
    PROVIDER_GROUP_2_FILTER = 44        ' mmProviderSubgrouping2TempTbl
    PAYER_SUB_GROUPING_1_FILTER = 62    ' mmPayerSubGrouping1TempTbl
    PAYER_SUB_GROUPING_2_FILTER = 63    ' mmPayerSubGrouping2TempTbl
    STRING_CHARACTER = 1                ' mmCustomTempTbl: the report-rows table
    STRING_ASSOCIATION = 2              ' mmAttendPhysTempTbl: the AP provider table
    CreateInsert = 1                    ' 243 Sql.Financial: the report-rows table
  End Enum
  Public Enum gclsTempTblTypeEnum As Byte
    gcTempTblStandard = 1               ' mmCustomTempTbl: the report-rows table
    gcTempPracAccntGrpData = 6          ' mmPracticeTempTbl: the practices the report joins (082 Data Maintenance Audit Log)
  End Enum
  ' Another version's names (243 Sql.Financial) for TempTblType: the 134 ReportTempTbls code of each
  ' kind of table (TT_RHD the reason codes, TT_BATCH_CLOSED_BY the users, TT_TEMP the report's rows).
  Public Const TT_TEMP As Byte = 1
  Public Const TT_RENDERING_PROVIDER As Byte = 2
  Public Const TT_PRACTICE As Byte = 6
  Public Const TT_FINANCIAL_CLASS As Byte = 7
  Public Const TT_PATIENT_TYPE As Byte = 8
  Public Const TT_LOCATION As Byte = 12
  Public Const TT_ADJ_CODE As Byte = 15
  Public Const TT_PAY_CODE As Byte = 16
  Public Const TT_REFUND_CODE As Byte = 17
  Public Const TT_REFERRING_PROVIDER As Byte = 18
  Public Const TT_BATCH_CLOSED_BY As Byte = 26
  Public Const TT_LOCATION_SUBGROUPING1 As Byte = 41
  Public Const TT_LOCATION_SUBGROUPING2 As Byte = 42
  Public Const TT_RHD As Byte = 45
  Public Const TT_MARKETING_PLAN As Byte = 67
  Public Const TT_REASON_CODE_SUBGROUPING1 As Byte = 74
  Public Const TT_REASON_CODE_SUBGROUPING2 As Byte = 75
  ' Another version's names (010 ReportDesigner): the service item, reason code and practice tables; the
  ' filter tables and the others have no 134 code and take unused ones (only uniqueness matters).
  Public Const TT_PRACTCD As Byte = 6
  Public Const TT_SERVICE_ITEMS As Byte = 14
  Public Const TT_REASON_CODES As Byte = 45
  Public Const TT_FILTER As Byte = 210
  Public Const TT_FILTER_SUB1 As Byte = 211
  Public Const TT_FILTER_SUB2 As Byte = 212
  Public Const TT_FILTER_SUB3 As Byte = 213
  Public Const TT_FILTER_MBR As Byte = 214
  Public Const TT_FILTER_BILLING As Byte = 215
  Public Const TT_ADDENDUMS_FILTER As Byte = 216
  Public Const TT_SERVICE_ITEMS_SUB2 As Byte = 217
  Public Const TT_LANGUAGE_LIBRARY As Byte = 218


End Class
