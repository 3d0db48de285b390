Imports System

''' <summary>
''' Holds one report filter field's settings. Setters store values as given, with no checks, except
''' TabType, which converts its text.
''' </summary>
Public Class MITAREXRptFilterFields

    ''' <summary>
    ''' String fields start empty, so their getters return String.Empty rather than Nothing unless a
    ''' caller assigns Nothing.
    ''' </summary>
    Private msSQL As String = String.Empty
    Private miDataType As Short
    Private msFormatString As String = String.Empty
    Private msDefaultData As String = String.Empty
    Private msCaption As String = String.Empty
    ''' <summary>
    ''' Starts at -1, so an SQLStatement that was never set reads -1 rather than 0.
    ''' </summary>
    Private miSQLStatement As Short = -1
    Private myDateType As Byte = 0
    ''' <summary>
    ''' A new field is included by default and does not set an aging date.
    ''' </summary>
    Private mbIncludeFilter As Boolean = True
    Private mbAgingDate As Boolean = False
    Private msSpecialtyString As String = String.Empty
    Private msTempTableSQL As String = String.Empty
    Private msFilterSelectionSQL As String = String.Empty
    Private miTabType As Short
    ''' <summary>
    ''' TabType is exposed as text but kept as a Short, so the getter returns "0" until set. The
    ''' setter throws on non-numeric text such as an empty string and on values outside -32768 to
    ''' 32767. Fractional text is rounded to even, so "2.5" stores 2.
    ''' </summary>
    Public Property TabType() As String
        Get
            TabType = CStr(miTabType)
        End Get
        Set(ByVal Value As String)
            miTabType = CShort(Value)
        End Set
    End Property

    Public Property TempTableSQL() As String
        Get
            TempTableSQL = msTempTableSQL
        End Get
        Set(ByVal Value As String)
            msTempTableSQL = Value
        End Set
    End Property
    Public Property FilterSelectionSQL() As String
        Get
            FilterSelectionSQL = msFilterSelectionSQL
        End Get
        Set(ByVal Value As String)
            msFilterSelectionSQL = Value
        End Set
    End Property
    Public Property SQLInfo() As String
        Get
            SQLInfo = msSQL
        End Get
        Set(ByVal Value As String)
            msSQL = Value
        End Set
    End Property
    Public Property DataType() As Short
        Get
            DataType = miDataType
        End Get
        Set(ByVal Value As Short)
            miDataType = Value
        End Set
    End Property
    Public Property FormatString() As String
        Get
            FormatString = msFormatString
        End Get
        Set(ByVal Value As String)
            msFormatString = Value
        End Set
    End Property
    Public Property DefaultData() As String
        Get
            DefaultData = msDefaultData
        End Get
        Set(ByVal Value As String)
            msDefaultData = Value
        End Set
    End Property
    Public Property CaptionInfo() As String
        Get
            CaptionInfo = msCaption
        End Get
        Set(ByVal Value As String)
            msCaption = Value
        End Set
    End Property
    Public Property SQLStatement() As Short
        Get
            SQLStatement = miSQLStatement
        End Get
        Set(ByVal Value As Short)
            miSQLStatement = Value
        End Set
    End Property
    Public Property DateType() As Byte
        Get
            DateType = myDateType
        End Get
        Set(ByVal Value As Byte)
            myDateType = Value
        End Set
    End Property
    Public Property IncludeFilter() As Boolean
        Get
            IncludeFilter = mbIncludeFilter
        End Get
        Set(ByVal Value As Boolean)
            mbIncludeFilter = Value
        End Set
    End Property
    Public Property AgingDate() As Boolean
        Get
            AgingDate = mbAgingDate
        End Get
        Set(ByVal Value As Boolean)
            mbAgingDate = Value
        End Set
    End Property
    Public Property SpecialtyString() As String
        Get
            SpecialtyString = msSpecialtyString
        End Get
        Set(ByVal Value As String)
            msSpecialtyString = Value
        End Set
    End Property

    ''' <summary>
    ''' Codes the general reports (082 Sql.General) set under these names: a column's FilterType (134
    ''' ReportFilterType), a filter's DataType (134 ReportFilterFields), its SQLStatement (the step the
    ''' filter is added to) and the statements' FilterSQLType (134 ReportSQL).
    ''' </summary>
    Public Enum FilterTypes As Byte
        eDateField = 2              ' mmReportDateType
        eAmountField = 5            ' mmReportMoneyType
        eTextField = 6              ' mmReportCharType
    End Enum
    Public Enum FilterDataTypes As Short
        FILTER_DATE = 1                         ' mmDateFilter
        FILTER_SINGLE_SELECT_BY_NAME = 19       ' mmEligRefStatusFilter (the statuses)
        FILTER_MULTI_SELECT_BY_NAME = 20        ' mmEligRefTypeFilter (the inquiry types)
        FILTER_DB_ID = 21                       ' mmTabFilter: the temp-table filter
        FILTER_RESP_STATUS_SELECT_BY_NAME = 47  ' mmEligRefRespStatusFilter
    End Enum
    Public Enum TargetTransaction As Short
        TRANS_CH = 2                ' the eligibility referral insert (alias m)
    End Enum
    Public Enum FilterSQLTypes As Byte
        FILTER_SQL_NONE = 1         ' mmReportStandardSQL, as every report sets it
    End Enum
    ' Another version's names (243 Sql.Financial) for filter codes: the numbers the other financial
    ' report setups set on the same filters, or the 134 ReportFilterFields code of the kind named.
    Public Const DT_DATETIME As Short = 1
    Public Const DT_STRING As Short = 2
    ' 134 ReportFilterFields.mmUnpostedTransFilter, mmTabFilter and mmInProgressFilter.
    Public Const DT_INCLUDE_UNPOSTED As Short = 5
    Public Const DT_TEMP_TABLE As Short = 21
    Public Const DT_REPORT_FILTER As Short = 45
    Public Const DT_POSTING_DATE As Byte = 1

    Public Enum FilterDateTypes
        Standard_Date = 1
    End Enum

    Public Enum eDITList
        Charge_Status = 3
        Standard_select = 3
    End Enum

    ' SQLStatement of the charge filters of the managed care report (modMngCare): its one insert
    ' from charges (step 2).
    Public Enum eSQLStatement
        Both = 2
    End Enum

End Class
