''' <summary>
''' Holds the settings of one report column as plain get/set properties over private fields: naming
''' and SQL source, layout, grouping and totals, sorting, filtering and date-range options. Each
''' property reads or writes exactly one field, and Key is a read-only view of the field that
''' FilterColumn writes. The nested enums and constants give named codes for the Byte and Short
''' properties, which store raw numbers, so callers convert a member before assigning it. Because
''' the class is marked Serializable, runtime serialization copies every private field, including
''' those with no initializer.
''' </summary>
<Serializable()> Public Class MITAREXReportColumns

#Region "Member Variables"

    ''' <summary>
    ''' Most string fields start as String.Empty, so their getters return "" on a new instance.
    ''' msSQLStatement, msTabName, msReportColumnName, msEntryFilterData, msNegativeFilterData and
    ''' msTableName have no initializer, so they return Nothing until set.
    ''' </summary>
    Private msColumnName As String = String.Empty
    Private msOrigColumnName As String = String.Empty
    ''' <summary>
    ''' A new column is 67 wide until ColumnWidth is set. The field is Short, so the negative width
    ''' gclsWidth.gscShowHidden (-1) also fits.
    ''' </summary>
    Private miColumnWidth As Short = 67
    ''' <summary>
    ''' 0 is ColumnAlignTypes.COLUMN_ALIGN_LEFT_HEADER_LEFT_TEXT, so new columns start left-aligned.
    ''' </summary>
    Private myColumnAlign As Byte = 0
    Private msColumnFormat As String = String.Empty
    Private mbColumnGroupBy As Boolean = False
    Private mbSubTotal As Boolean = False
    ''' <summary>
    ''' 0 equals SubTotals.NONE. myReportTotalType below also starts at 0, one less than
    ''' TotalTypes.eSumType (1).
    ''' </summary>
    Private mySubTotalType As Byte = 0
    Private mbReportTotal As Boolean = False
    Private myReportTotalType As Byte = 0
    Private mbPageBreak As Boolean = False
    Private mbSkipLine As Boolean = False
    Private mbColumnCount As Boolean = False
    Private msEmptyText As String = String.Empty
    ''' <summary>
    ''' 0 equals COLUMN_TYPES.TypeNone.
    ''' </summary>
    Private myColumnType As Byte = 0
    'Filter Variables
    Private myFilterType As Byte = 1
    ''' <summary>
    ''' The FilterType field just above starts at 1, the same code as
    ''' FilterTypes.FILTER_COLUMN_DEFAULT and DT_STRING_FILTER, while the filter data starts empty.
    ''' </summary>
    Private msFilterData As String = String.Empty
    ''' <summary>
    ''' This field has no initializer, so FilterExp reads 0 until set, and no FILTER_EXPS member
    ''' uses 0.
    ''' </summary>
    Private myFilterExp As Byte
    Private msFilterColumn As String = String.Empty
    ''' <summary>
    ''' Sort position starts at -1, not 0, so an unassigned column differs from one placed first.
    ''' miDataColumn and miColumnAlias use the same -1 start, and no eColumnAlias member is
    ''' negative.
    ''' </summary>
    Private miSortOrder As Short = -1
    ''' <summary>
    ''' A new column sorts ascending unless SortAsc is cleared.
    ''' </summary>
    Private mbSortAsc As Boolean = True
    Private miDataColumn As Short = -1
    Private mbRepeatColumn As Boolean = False
    Private msColumnGroupByName As String = String.Empty
    Private msColumnDetailGroupByName As String = String.Empty
    Private msAggregateCountColumn As String = String.Empty
    Private mbCalcColumn As Boolean = False
    Private mbDrillColumn As Boolean = False
    ''' <summary>
    ''' Sequence number and FormatCol default to 0, and FormatCol 0 is Formats.FMT_NONE.
    ''' </summary>
    Private miSequenceNumber As Short
    Private msSQLStatement As String
    Private miFormatCol As Short
    Private msSQLColumn As String = String.Empty
    Private msColumnDescription As String = String.Empty
    Private miColumnAlias As Short = -1
    Private myColumnTempTblType As Byte = 0
    Private msSortColumn As String = String.Empty
    Private msTabName As String
    Private mbChecked As Boolean
    Private msReportColumnName As String

    ''' <summary>
    ''' The AND/OR choice defaults to 0, which is SQL_ANDOR.SQL_AND. The date kind starts at
    ''' DateFixed (1), not DateTypeNotSet (0).
    ''' </summary>
    Private meANDOR As SQL_ANDOR
    Private meDateType As DateType = DateType.DateFixed
    ''' <summary>
    ''' The Ago and Entries counts are independent integers. Nothing here checks them against
    ''' ColumnDateType or against each other.
    ''' </summary>
    Private miYearAgo As Integer
    Private miMonthAgo As Integer
    Private miDayAgo As Integer
    Private miNumberEntries As Integer
    Private mbSelectedEntry As Boolean
    Private miEntryFilter As Integer
    Private msEntryFilterData As String
    Private miNegativeFilter As Integer
    Private msNegativeFilterData As String
    Private msTableName As String
    Private miYearEntries As Integer
    Private miMonthEntries As Integer
    Private miDayEntries As Integer


#End Region


    ''' <summary>
    ''' Several members share one number, such as DateFixed and Fixed, which are both 1. Comparisons
    ''' treat them as equal, but Enum.ToString on such a value may return either name.
    ''' </summary>
    Public Enum DateType
        DateTypeNotSet = 0
        DateFixed = 1
        DateVariable = 2
        ' Another version's names (184 ReportLibrary).
        Fixed = DateFixed
        Variable = DateVariable
        ' Another version's kinds of date (184 ReportLibrary), no counterpart here.
        FISCAL = 18401
        GREGORIAN = 18402
        RELATIVE = 18403
        FullDate = 18404
        Years = 18405
        DateUserDefined = 18406
        DateOnly = 18407
        dtAgo = 18408
        cDFWD = 18409
    End Enum

    ''' <summary>
    ''' A column's data type (184 ReportLibrary), the codes of 184 ZALRONIXColumn.FieldType and
    ''' 134 ReportFilterType for the same kinds.
    ''' </summary>
    Public Enum DataType
        ''' <summary>
        ''' The codes skip 1 and 8 and match FilterTypes for date, numeric, money, character and
        ''' timestamp. No property here is typed DataType, so a value is stored through FilterType
        ''' or ColumnType as a converted number.
        ''' </summary>
        DATE_Renamed = 2
        INT_Renamed = 3
        BOOL = 4
        MONEY = 5
        CHAR_Renamed = 6
        DECIMAL_Renamed = 7
        TIMESTAMP = 9
    End Enum

    ''' <summary>
    ''' The kind of filter FilterType holds (184 ReportLibrary), the same codes as DataType.
    ''' </summary>
    Public Enum FilterTypes
        ''' <summary>
        ''' FilterType is Byte, and every code here is at most 9, so CByte on any member succeeds.
        ''' </summary>
        DATE_Renamed = 2
        NUMERIC = 3
        CURRENCY = 5
        ALPHANUMERIC = 6
        TIMESTAMP = 9
        ' Another version's names (082 Sql.General); FILTER_COLUMN_DEFAULT is no filter (134 mmReportNoFilterType).
        FILTER_COLUMN_DEFAULT = 1
        FILTER_COLUMN_DATE = DATE_Renamed
        FILTER_COLUMN_NUMBER = NUMERIC
        FILTER_COLUMN_TEXT = ALPHANUMERIC
        FILTER_COLUMN_DATETIME = TIMESTAMP
        ''' <summary>
        ''' SimpleFilter, ALPHANUMERIC and FILTER_COLUMN_TEXT are all 6, so a test for one of them
        ''' also matches the others.
        ''' </summary>
        SimpleFilter = 6    ' 043 modLocation's set-up loop default, as its other reports set 6
    End Enum

    ''' <summary>
    ''' The operator FilterExp holds (184 ReportLibrary): the values of 134 ReportFilter for the
    ''' same operators; StartsWith has none there and takes the next free code.
    ''' </summary>
    Public Enum FILTER_EXPS
        ''' <summary>
        ''' The numbers skip 5, so Ge is 6 and Le is 7. FilterExp keeps only the number, so
        ''' renumbering a member changes the meaning of values already stored.
        ''' </summary>
        EqualsEquals = 1
        DoesNotEqual = 2
        GreaterThan = 3
        LessThan = 4
        Ge = 6
        Le = 7
        Between = 8
        InExp = 9
        NotInExp = 10
        Contains = 11
        StartsWith = 12
    End Enum

    ''' <summary>
    ''' A column's kind as the patient report lists it (184 ReportLibrary).
    ''' </summary>
    Public Enum COLUMN_TYPES
        ''' <summary>
        ''' The codes run from 0 to 7 and fit ColumnType's Byte, and TypeNone (0) matches a new
        ''' column's default.
        ''' </summary>
        TypeNone = 0
        TypeText = 1
        TypeNumber = 2
        TypeDate = 3
        TypeMoney = 4
        TypePick = 5
        TypeCustom = 6
        TypeChar = 7
    End Enum

    ''' <summary>
    ''' SubTotalType when a column has no subtotal (184 ReportLibrary).
    ''' </summary>
    Public Enum SubTotals
        ''' <summary>
        ''' SubTotals has one member. SubTotalType 0 means no subtotal, and the field already starts
        ''' at 0.
        ''' </summary>
        NONE = 0
    End Enum


#Region "Enumeration Types"

    ''' <summary>
    ''' The aliases below all map onto these four numbers. A stored ANDOR value of 1 reads the same
    ''' whether it was set as SQL_OR, OrOr or OR_.
    ''' </summary>
    Public Enum SQL_ANDOR
        SQL_AND = 0
        SQL_OR = 1
        SQL_NO = 2
        SQL_BLANK = 3
        ' Another version's names (184 ReportLibrary); 2 means NOT there as here.
        eANDOR_AND = SQL_AND
        AndAnd = SQL_AND
        eANDOR_OR = SQL_OR
        OrOr = SQL_OR
        OR_ = SQL_OR
        NotAndNot = SQL_NO
        ' Another version's names (010 ReportDesigner).
        cSQL_AND = SQL_AND
    End Enum


#End Region

#Region "Public Properties"

    ''' <summary>
    ''' From here down, each property is a direct pass-through to one field, with no validation,
    ''' events or change tracking. A setter stores exactly what the caller passes.
    ''' </summary>
    Public Property TabName As String
        Get
            Return msTabName
        End Get
        Set
            msTabName = value
        End Set
    End Property
    Public Property Checked As Boolean
        Get
            Return mbChecked
        End Get
        Set
            mbChecked = value
        End Set
    End Property
    Public Property ReportColumnName As String
        Get
            Return msReportColumnName
        End Get
        Set
            msReportColumnName = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike most code properties, ANDOR is typed by its enum, so callers assign a SQL_ANDOR
    ''' member without conversion.
    ''' </summary>
    Public Property ANDOR As SQL_ANDOR
        Get
            Return meANDOR
        End Get
        Set
            meANDOR = value
        End Set
    End Property
    ''' <summary>
    ''' Key has no setter, so it changes only when FilterColumn is assigned. Both read
    ''' msFilterColumn.
    ''' </summary>
    Public ReadOnly Property Key As String
        Get
            Return msFilterColumn
        End Get
    End Property

    ''' <summary>
    ''' Typed as the DateType enum. A value such as 18401 still fits because the enum's underlying
    ''' type is Integer.
    ''' </summary>
    Public Property ColumnDateType As DateType
        Get
            Return meDateType
        End Get
        Set
            meDateType = value
        End Set
    End Property

    Public Property YearAgo As Integer
        Get
            Return (miYearAgo)
        End Get
        Set
            miYearAgo = value
        End Set
    End Property

    Public Property MonthAgo As Integer
        Get
            Return (miMonthAgo)
        End Get
        Set
            miMonthAgo = value
        End Set
    End Property

    Public Property DayAgo As Integer
        Get
            Return (miDayAgo)
        End Get
        Set
            miDayAgo = value
        End Set
    End Property

    Public Property NumberEntries As Integer
        Get
            Return (miNumberEntries)
        End Get
        Set
            miNumberEntries = value
        End Set
    End Property

    Public Property SelectedEntry As Boolean
        Get
            Return (mbSelectedEntry)
        End Get
        Set
            mbSelectedEntry = value
        End Set
    End Property

    Public Property EntryFilter As Integer
        Get
            Return miEntryFilter
        End Get
        Set
            miEntryFilter = value
        End Set
    End Property

    Public Property EntryFilterData As String
        Get
            Return msEntryFilterData
        End Get
        Set
            msEntryFilterData = value
        End Set
    End Property

    Public Property NegativeFilter As Integer
        Get
            Return miNegativeFilter
        End Get
        Set
            miNegativeFilter = value
        End Set
    End Property

    Public Property NegativeFilterData As String
        Get
            Return msNegativeFilterData
        End Get
        Set
            msNegativeFilterData = value
        End Set
    End Property

    Public Property TableName As String
        Get
            Return msTableName
        End Get
        Set
            msTableName = value
        End Set
    End Property


    Public Property YearEntries As Integer
        Get
            Return miYearEntries
        End Get
        Set
            miYearEntries = value
        End Set
    End Property

    Public Property MonthEntries As Integer
        Get
            Return miMonthEntries
        End Get
        Set
            miMonthEntries = value
        End Set
    End Property

    Public Property DayEntries As Integer
        Get
            Return miDayEntries
        End Get
        Set
            miDayEntries = value
        End Set
    End Property

    ''' <summary>
    ''' ColumnAlias stores the number, not the enum. Use CShort on an eColumnAlias member; for
    ''' example, charge_amt stores 125.
    ''' </summary>
    Public Property ColumnAlias As Short
        Get
            Return miColumnAlias
        End Get
        Set
            miColumnAlias = value
        End Set
    End Property

    Public Property SequenceNumber As Short
        Get
            Return miSequenceNumber
        End Get
        Set
            miSequenceNumber = value
        End Set
    End Property

    ''' <summary>
    ''' FormatCol is Short, which matches Formats As Short. FMT_LONG_DATE (8444) fits with room to
    ''' spare under 32767.
    ''' </summary>
    Public Property FormatCol As Short
        Get
            Return miFormatCol
        End Get
        Set
            miFormatCol = value
        End Set
    End Property

    Public Property SQLColumn As String
        Get
            Return msSQLColumn
        End Get
        Set
            msSQLColumn = value
        End Set
    End Property

    Public Property ColumnDescription As String
        Get
            Return msColumnDescription
        End Get
        Set
            msColumnDescription = value
        End Set
    End Property

    Public Property SortColumn As String
        Get
            Return msSortColumn
        End Get
        Set
            msSortColumn = value
        End Set
    End Property

    Public Property SQLStatement As String
        Get
            Return msSQLStatement
        End Get
        Set
            msSQLStatement = value
        End Set
    End Property

    Public Property OrigColumnName As String
        Get
            Return msOrigColumnName
        End Get
        Set
            msOrigColumnName = value
        End Set
    End Property

    Public Property ColumnName As String
        Get
            Return msColumnName
        End Get
        Set
            msColumnName = value
        End Set
    End Property

    ''' <summary>
    ''' A Short width accepts negatives, which the hidden-column code -1 relies on.
    ''' </summary>
    Public Property ColumnWidth As Short
        Get
            Return miColumnWidth
        End Get
        Set
            miColumnWidth = value
        End Set
    End Property

    ''' <summary>
    ''' ColumnAlign accepts ColumnAlignTypes, eColumnAlign or AL_RIGHT. Right alignment is 2 in all
    ''' three.
    ''' </summary>
    Public Property ColumnAlign As Byte
        Get
            Return myColumnAlign
        End Get
        Set
            myColumnAlign = value
        End Set
    End Property

    Public Property ColumnTempTblType As Byte
        Get
            Return myColumnTempTblType
        End Get
        Set
            myColumnTempTblType = value
        End Set
    End Property

    Public Property ColumnFormat As String
        Get
            Return msColumnFormat
        End Get
        Set
            msColumnFormat = value
        End Set
    End Property


    Public Property ColumnGroupBy As Boolean
        Get
            Return mbColumnGroupBy
        End Get
        Set
            mbColumnGroupBy = value
        End Set
    End Property

    Public Property SubTotal As Boolean
        Get
            Return mbSubTotal
        End Get
        Set
            mbSubTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Like ReportTotalType below, this stores a Byte code. TotalTypes.eSumType and
    ''' eReportTotalTypes.eSum both give 1.
    ''' </summary>
    Public Property SubTotalType As Byte
        Get
            Return mySubTotalType
        End Get
        Set
            mySubTotalType = value
        End Set
    End Property
    Public Property ReportTotal As Boolean
        Get
            Return mbReportTotal
        End Get
        Set
            mbReportTotal = value
        End Set
    End Property
    Public Property ReportTotalType As Byte
        Get
            Return myReportTotalType
        End Get
        Set
            myReportTotalType = value
        End Set
    End Property

    Public Property PageBreak As Boolean
        Get
            Return mbPageBreak
        End Get
        Set
            mbPageBreak = value
        End Set
    End Property

    Public Property SkipLine As Boolean
        Get
            Return mbSkipLine
        End Get
        Set
            mbSkipLine = value
        End Set
    End Property

    Public Property ColumnCount As Boolean
        Get
            Return mbColumnCount
        End Get
        Set
            mbColumnCount = value
        End Set
    End Property

    Public Property EmptyText As String
        Get
            Return msEmptyText
        End Get
        Set(value As String)
            msEmptyText = value
        End Set
    End Property

    ''' <summary>
    ''' ColumnType is Byte, so a code above 255 can't be stored. Every ColumnDataType, ColumnTypes,
    ''' gclsColTypes and COLUMN_TYPES member is at most 212.
    ''' </summary>
    Public Property ColumnType As Byte
        Get
            Return myColumnType
        End Get
        Set
            myColumnType = value
        End Set
    End Property

    ''' <summary>
    ''' FilterType accepts the Byte constants DT_*_FILTER directly. FilterTypes or eFilterTypes
    ''' members need CByte, and CByte throws OverflowException on values above 255.
    ''' </summary>
    Public Property FilterType As Byte
        Get
            Return myFilterType
        End Get
        Set
            myFilterType = value
        End Set
    End Property

    Public Property FilterData As String
        Get
            Return msFilterData
        End Get
        Set
            msFilterData = value
        End Set
    End Property

    ''' <summary>
    ''' Meant for FILTER_EXPS codes 1 to 12, but the Byte accepts any value from 0 to 255 without a
    ''' check.
    ''' </summary>
    Public Property FilterExp As Byte
        Get
            Return myFilterExp
        End Get
        Set
            myFilterExp = value
        End Set
    End Property

    ''' <summary>
    ''' Setting FilterColumn also changes what Key returns.
    ''' </summary>
    Public Property FilterColumn As String
        Get
            Return msFilterColumn
        End Get
        Set
            msFilterColumn = value
        End Set
    End Property

    ''' <summary>
    ''' SortOrder holds -1 until set, and a Short can hold any position up to 32767.
    ''' </summary>
    Public Property SortOrder As Short
        Get
            Return miSortOrder
        End Get
        Set
            miSortOrder = value
        End Set
    End Property

    Public Property SortAsc As Boolean
        Get
            Return mbSortAsc
        End Get
        Set
            mbSortAsc = value
        End Set
    End Property

    Public Property DataColumn As Short
        Get
            Return miDataColumn
        End Get
        Set
            miDataColumn = value
        End Set
    End Property

    Public Property RepeatColumn As Boolean
        Get
            Return mbRepeatColumn
        End Get
        Set
            mbRepeatColumn = value
        End Set
    End Property

    Public Property ColumnGroupByName As String
        Get
            Return msColumnGroupByName
        End Get
        Set
            msColumnGroupByName = value
        End Set
    End Property

    Public Property ColumnDetailGroupByName As String
        Get
            Return msColumnDetailGroupByName
        End Get
        Set
            msColumnDetailGroupByName = value
        End Set
    End Property

    Public Property AggregateCountColumn As String
        Get
            Return msAggregateCountColumn
        End Get
        Set
            msAggregateCountColumn = value
        End Set
    End Property

    Public Property CalcColumn As Boolean
        Get
            Return mbCalcColumn
        End Get
        Set
            mbCalcColumn = value
        End Set
    End Property

    Public Property DrillColumn As Boolean
        Get
            Return mbDrillColumn
        End Get
        Set
            mbDrillColumn = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Codes the general reports (082 Sql.General) set under these names: FormatCol (170
    ''' TransTypeFormat), ColumnType (134 ReportFields), ColumnAlign (134 ReportAlignment), the total
    ''' types (134 ReportTotals) and ColumnWidth. Members marked unique have no source for their number:
    ''' it only needs to be unique among that property's codes.
    ''' </summary>
    Public Enum Formats As Short
        ''' <summary>
        ''' The type is Short, not Integer, so these members convert straight to FormatCol without
        ''' narrowing.
        ''' </summary>
        FMT_NONE = 0                ' mmFormatText
        FMT_DATE = 2                ' mmFormatDate
        FMT_NAME = 16               ' mmFormatFullName
        FMT_PER_NBR = 8442          ' unique
        FMT_CONTRACTED_PAYER = 8443 ' unique
        FMT_LONG_DATE = 8444        ' unique
    End Enum
    ''' <summary>
    ''' eSumType and eReportTotalTypes.eSum are both 1, so either can be used for SubTotalType or
    ''' ReportTotalType.
    ''' </summary>
    Public Enum TotalTypes As Byte
        eSumType = 1                ' mmReportSum
    End Enum
    ''' <summary>
    ''' COLUMN_TYPE_PERS_ID and COLUMN_TYPE_PER_ID are both 7 and can't be told apart once stored.
    ''' </summary>
    Public Enum ColumnDataType As Byte
        COLUMN_TYPE_PRACTICE_NAME = 4   ' mmReportPracticeName
        COLUMN_TYPE_ENC_ID = 6          ' mmReportSourceID
        COLUMN_TYPE_PERS_ID = 7         ' mmReportPersonID
        COLUMN_TYPE_PER_ID = 7          ' mmReportPersonID
        COLUMN_TYPE_CHARACTER = 203     ' unique
        COLUMN_TYPE_STRING = 204        ' unique
        COLUMN_TYPE_APPT_ID = 206       ' unique
    End Enum
    ''' <summary>
    ''' 202 falls between the ColumnDataType codes 7 and 203, so it collides with none of them.
    ''' </summary>
    Public Enum ColumnTypes As Byte
        eIntType = 202              ' unique
    End Enum
    ''' <summary>
    ''' Subgrouping1 and Subgrouping2 are consecutive codes (30 and 31), and neither matches any
    ''' ColumnDataType member.
    ''' </summary>
    Public Enum EColumnType As Byte
        Subgrouping1 = 30           ' mmReportTaskSubGrp1ID
        Subgrouping2 = 31           ' mmReportTaskSubGrp2ID
    End Enum
    ''' <summary>
    ''' Left is 0, the field's default, so only center (1) and right (2) need to be set explicitly.
    ''' </summary>
    Public Enum ColumnAlignTypes As Byte
        COLUMN_ALIGN_LEFT_HEADER_LEFT_TEXT = 0  ' mmReportAlignLeft
        CenterJustified = 1                     ' mmReportAlignCenter (043)
        RightJustified = 2                      ' mmReportAlignRight (043)
    End Enum
    ''' <summary>
    ''' 211 and 212 lie outside every other column-code enum here.
    ''' </summary>
    Public Enum gclsColTypes As Byte
        gscColDate = 211            ' unique
        gscColText = 212            ' unique
    End Enum
    ''' <summary>
    ''' -1 is the only negative width code. The Short type lets it be passed to ColumnWidth
    ''' directly.
    ''' </summary>
    Public Enum gclsWidth As Short
        gscShowHidden = -1          ' the width MMGetUserDefinedWidth gives a hidden column
    End Enum
    ' Another version's names (243 Sql.Financial) for column codes: the numbers the other financial
    ' report setups set on the same columns (FilterType, ColumnAlign, totals, aliases).
    Public Const DT_STRING_FILTER As Byte = 1
    ''' <summary>
    ''' These Byte constants repeat FilterTypes' numbers: 2 date, 3 number, 5 money, 6
    ''' statistic-only, matching ALPHANUMERIC/SimpleFilter, and 9 date-time. 1 is the
    ''' DT_STRING_FILTER constant just above.
    ''' </summary>
    Public Const DT_DATE_FILTER As Byte = 2
    Public Const DT_NUMBER_FILTER As Byte = 3
    Public Const DT_MONEY_FILTER As Byte = 5
    Public Const DT_STATISTIC_ONLY As Byte = 6
    Public Const DT_DATETIME_FILTER As Byte = 9
    ''' <summary>
    ''' 2 equals ColumnAlignTypes.RightJustified and eColumnAlign.eRight.
    ''' </summary>
    Public Const AL_RIGHT As Byte = 2

    ''' <summary>
    ''' List and UserData are both 1, Numbers equals DT_MONEY_FILTER (5), and NoFiltering equals
    ''' DT_STATISTIC_ONLY (6). The name chosen doesn't survive storage in FilterType.
    ''' </summary>
    Public Enum eFilterTypes
        List = 1
        Dates = 2
        Numbers = 5
        NoFiltering = 6
        UserData = 1
    End Enum

    ''' <summary>
    ''' eSum is 1, the same value as TotalTypes.eSumType.
    ''' </summary>
    Public Enum eReportTotalTypes
        eSum = 1
    End Enum

    ''' <summary>
    ''' eRight is 2, the same as AL_RIGHT.
    ''' </summary>
    Public Enum eColumnAlign
        eRight = 2
    End Enum

    ' ColumnAlias; the three with no number elsewhere are new and only need to be unique.
    Public Enum eColumnAlias As Short
        ''' <summary>
        ''' The largest member, 24558, is under Short's 32767 limit, so every alias fits ColumnAlias
        ''' and none equals its -1 default.
        ''' </summary>
        begin_date_of_service = 114
        cap_charge_amt = 24556
        charge_amt = 125
        cpt4_code_id = 116
        ffs_charge_amt = 24557
        ffs_rcts_exp = 24558
        fin_class_desc = 153
        payer_name = 263
        provider_subgrp1_desc = 77
        provider_subgrp2_desc = 78
        rendering = 156
        source_id = 207
    End Enum

End Class
