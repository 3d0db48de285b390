' Models one report column: its source table and column, its data type, the user's filter choice
' and values, and the SQL and XML text kept with it. SQLWhere turns the chosen filter into a
' WHERE-clause fragment, with one branch per FieldType. Numeric and text fields read
' FieldFilter_Renamed. Date fields read FieldFilterDate_Renamed, and a Between filter can be
' driven by YearAgo, MonthAgo and DayAgo. FieldFilterToValueConversion and
' ConvertFieldFilterValueToInteger map filter codes to display words and back. The
' stored-procedure properties describe parameters whose column name starts with "@".
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Security.Client
Imports GalraNo.Epm.Components.Reports.Header
''' <summary>
''' Serializable, so every field below is written out with the instance. The ProgId gives the class
''' a fixed COM name.
''' </summary>
<Serializable, System.Runtime.InteropServices.ProgId("ZALRONIXColumn_NET.ZALRONIXColumn")> _
Public Class ZALRONIXColumn

    'Column Store from DataBase
    Private msColumnName As String 'property
    ''' <summary>
    ''' Compared in lower case, and sometimes exactly, by the date branch of SQLWhere to pick a
    ''' table alias and special date handling.
    ''' </summary>
    Private msTableName As String 'property
    ''' <summary>
    ''' SQLWhere picks its branch from this value. The default of 0 matches no FieldType member, so
    ''' an unset type yields an empty clause.
    ''' </summary>
    Private meFieldType As FieldType 'property
    ''' <summary>
    ''' Kept for callers; nothing in this class reads it.
    ''' </summary>
    Private miItemIndex As Short  'property

    'User Selections
    Private mbSelectedTabColumn As Boolean 'property
    ''' <summary>
    ''' Set only through its property; no logic here depends on it.
    ''' </summary>
    Private mbCheckedTemplateColumn As Boolean 'property

    ''' <summary>
    ''' Starts empty and its setter turns Nothing into empty, so SQLWhere can concatenate and escape
    ''' it without a null check.
    ''' </summary>
    Private msFieldValue As String = String.Empty 'property
    ''' <summary>
    ''' Read by the text, numeric and age branches of SQLWhere, by SQLDOBWhere and by
    ''' FieldFilterValue. It is not read by the date branch.
    ''' </summary>
    Private meFieldFilter As FieldFilter 'property
    ''' <summary>
    ''' Read only by the date branch of SQLWhere.
    ''' </summary>
    Private meFieldFilterDate As FieldFilterDate 'property
    ''' <summary>
    ''' Its setter also sets the tab-selection flag.
    ''' </summary>
    Private msMultiCode As String 'property
    ''' <summary>
    ''' One code means different things by field type. For example, Like_Filter (5) gives "&gt;=" on
    ''' a numeric field, and GreaterThan_Filter (3) gives a prefix LIKE on a text field. Codes that
    ''' SQLWhere does not handle yield an empty clause.
    ''' </summary>
    Public Enum FieldFilter
        None_Filter = 0
        Equals_Filter = 1
        NotEquals_Filter = 2
        GreaterThan_Filter = 3
        LessThan_Filter = 4
        Like_Filter = 5
        LessThanEqual_Filter = 6
        Between_Filter = 7
        GreaterThanEqual_Filter = 8
        ''' <summary>
        ''' The text branch of SQLWhere treats this code the same way as LessThan_Filter: both
        ''' become a "%value%" LIKE.
        ''' </summary>
        Contains_Filter = 11
        ' Other files' names for the same filters; IN and NOT IN take the two free codes before
        ' Contains, as in 134 ReportFilter (9, 10, 11).
        Greater_Filter = GreaterThan_Filter
        Less_Filter = LessThan_Filter
        More_Equal_Filter = GreaterThanEqual_Filter
        Less_Equal_Filter = LessThanEqual_Filter
        IN_Filter = 9
        NOT_IN_Filter = 10
        ' ZALRONIXReport.ColumnFilterExp words Is and Is Not as = and <>.
        Is_Filter = Equals_Filter
        Is_Not_Filter = NotEquals_Filter
        ' Filters on a picked value, user, provider, practice, enterprise or entity.
        Value_Filter = 14
        User_Filter = 15
        Provider_Filter = 16
        Practice_Filter = 17
        EnterPrise_Filter = 18
        Entity_filter = 19
    End Enum
    ' A report column's FilterExp: 0 means no filter (134 ReportFilter.mmReportNoFilter).
    Public Enum Expression
        None_Expression = 0
    End Enum
    ''' <summary>
    ''' The numbers 1 to 7 line up with FieldFilter 1 to 7. FieldFilterToValueConversion relies on
    ''' this when it gives date words for FieldFilter codes.
    ''' </summary>
    Public Enum FieldFilterDate
        None_Filter_Date = 0
        On_Filter = 1
        NotOn_Filter = 2
        After_Filter = 3
        Before_Filter = 4
        OnOrAfter_Filter = 5
        OnOrBefore_Filter = 6
        Between_Filter = 7
    End Enum
    ''' <summary>
    ''' Starts at 1, so a column whose type was never set (0) matches no branch.
    ''' </summary>
    Public Enum FieldType
        NoFilterType = 1
        Date_Field = 2
        Numeric_Field = 3
        Boolean_Field = 4
        Money_Field = 5
        Text_Field = 6
        Decimal_Field = 7
        Age_Field = 8
        DateTime_Field = 9
    End Enum

    ''' <summary>
    ''' Starts as Nothing. SQLWhere handles that in the date Between case, and Convert.ToDecimal
    ''' turns a Nothing string into 0 in the numeric Between case.
    ''' </summary>
    Dim msFieldValueFrom As String 'property
    Dim msFieldValueTo As String 'property
    Dim mbConvertToNumeric As Boolean 'property
    ''' <summary>
    ''' Stored with CR+LF pairs removed by its setter.
    ''' </summary>
    Private msXML As String = String.Empty 'property
    Private msSQL As String = String.Empty 'property
    ''' <summary>
    ''' Can be filled lazily from msSQL by the RestoreSQL getter.
    ''' </summary>
    Private msRestoreSQL As String = String.Empty 'property
    ''' <summary>
    ''' When not empty, it replaces the column name as Key.
    ''' </summary>
    Private msColumnAlias As String = String.Empty 'property

    Private mbSelectedReportColumn As Boolean 'property
    Private meANDOR As MITAREXReportColumns.SQL_ANDOR 'property
    Private msKey As String 'Variable 
    Public Property MultiCode() As String
        Get
            MultiCode = msMultiCode
        End Get
        Set(ByVal Value As String)
            msMultiCode = Value
            ' In VB, comparing a string to Nothing also matches the empty string, so both Nothing
            ' and "" clear the tab-selection flag.
            mbSelectedTabColumn = Not (msMultiCode = Nothing)
        End Set
    End Property
    Public Property ColumnName() As String
        Get
            ColumnName = msColumnName
        End Get
        Set(ByVal Value As String)
            msColumnName = Value
        End Set
    End Property
    Public Property TableName() As String
        Get
            TableName = msTableName
        End Get
        Set(ByVal Value As String)
            msTableName = Value
        End Set
    End Property
    Public Property DataType() As FieldType
        Get
            DataType = meFieldType
        End Get
        Set(ByVal Value As FieldType)
            meFieldType = Value
        End Set
    End Property

    Public Property itemIndex() As Short
        Get
            itemIndex = miItemIndex
        End Get
        Set(ByVal Value As Short)
            miItemIndex = Value
        End Set
    End Property

    Public Property CheckedTemplateColumn() As Boolean
        Get
            CheckedTemplateColumn = mbCheckedTemplateColumn
        End Get
        Set(ByVal Value As Boolean)
            mbCheckedTemplateColumn = Value
        End Set
    End Property

    Public Property SelectedTabColumn() As Boolean
        Get
            SelectedTabColumn = mbSelectedTabColumn
        End Get
        Set(ByVal Value As Boolean)
            mbSelectedTabColumn = Value
        End Set
    End Property

    Public Property FieldValue() As String
        Get
            FieldValue = msFieldValue
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as empty, which keeps the field's non-null rule.
            If Value Is Nothing Then Value = String.Empty
            msFieldValue = Value
        End Set
    End Property

    Public Property FieldFilter_Renamed() As FieldFilter
        Get
            FieldFilter_Renamed = meFieldFilter
        End Get
        Set(ByVal Value As FieldFilter)
            ' -1 is accepted as "no filter" and stored as None_Filter (0). Other values are stored
            ' as given.
            meFieldFilter = IIf(Value = -1, FieldFilter.None_Filter, Value)
        End Set
    End Property
    Public Property FieldFilterDate_Renamed() As FieldFilterDate
        Get
            FieldFilterDate_Renamed = meFieldFilterDate
        End Get
        Set(ByVal Value As FieldFilterDate)
            ' The -1 rule works as for FieldFilter_Renamed. A date filter above 0 also marks the
            ' column as selected on the tab, and 0 clears that mark.
            meFieldFilterDate = IIf(Value = -1, FieldFilterDate.None_Filter_Date, Value)
            mbSelectedTabColumn = (meFieldFilterDate > 0)
        End Set
    End Property
    Public Property FieldValueFrom() As String
        Get
            FieldValueFrom = msFieldValueFrom
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            msFieldValueFrom = Value
        End Set
    End Property
    Public Property FieldValueTo() As String
        Get
            FieldValueTo = msFieldValueTo
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            msFieldValueTo = Value
        End Set
    End Property


    Public Property ConvertToNumeric() As Boolean
        Get
            ConvertToNumeric = mbConvertToNumeric
        End Get
        Set(ByVal Value As Boolean)
            mbConvertToNumeric = Value
        End Set
    End Property
    Public Property XML() As String
        Get
            XML = msXML
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            ' Only CR+LF pairs are removed. A lone LF or CR stays in the stored text.
            msXML = Replace(Value, vbCrLf, "")
        End Set
    End Property
    Public Property SQL() As String
        Get
            SQL = msSQL
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            msSQL = Value
        End Set
    End Property
    Public Property RestoreSQL() As String
        Get
            ' Builds the value the first time it is read while it is still empty and SQL is not.
            ' For example, SQL "a = 1" gives "<RestoreSQL>a = 1</RestoreSQL>". The result is then
            ' cached, so later SQL changes do not show here until RestoreSQL is emptied again.
            If Len(msRestoreSQL) = 0 And Len(msSQL) > 0 Then msRestoreSQL = "<RestoreSQL>" & msSQL & "</RestoreSQL>" 'Column SQL saved in XML format for backward-compatibility
            RestoreSQL = msRestoreSQL
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            ' Removes CR+LF pairs just as the XML setter does.
            msRestoreSQL = Replace(Value, vbCrLf, "")
        End Set
    End Property
    Public Property ColumnAlias() As String
        Get
            ColumnAlias = msColumnAlias
        End Get
        Set(ByVal Value As String)
            ' No null guard here. Setting Nothing makes the Key getter fail on .Length.
            msColumnAlias = Value
        End Set
    End Property
    Public Property SelectedReportColumn() As Boolean
        Get
            SelectedReportColumn = mbSelectedReportColumn
        End Get
        Set(ByVal Value As Boolean)
            mbSelectedReportColumn = Value
        End Set
    End Property
    Public Property ANDOR() As MITAREXReportColumns.SQL_ANDOR
        Get
            ANDOR = meANDOR
        End Get
        Set(ByVal Value As MITAREXReportColumns.SQL_ANDOR)
            meANDOR = Value
        End Set
    End Property
    Public ReadOnly Property Key() As String

        Get
            ' The alias wins when it has any characters. For example, column "dob" with alias
            ' "BirthDate" gives the key "BirthDate".
            If msColumnAlias.Length = 0 Then
                Key = msColumnName
            Else
                Key = msColumnAlias
            End If
        End Get
    End Property

    Private miYearAgo As Short
    Private miMonthAgo As Short
    Private miDayAgo As Short

    ''' <summary>
    ''' Together with MonthAgo and DayAgo, this offset makes a date Between filter relative: any
    ''' value above 0 lets SQLWhere fill the From and To dates itself.
    ''' </summary>
    Public Property YearAgo() As Short
        Get
            YearAgo = miYearAgo
        End Get
        Set(ByVal Value As Short)
            miYearAgo = Value
        End Set
    End Property
    Public Property MonthAgo() As Short
        Get
            MonthAgo = miMonthAgo
        End Get
        Set(ByVal Value As Short)
            miMonthAgo = Value
        End Set
    End Property
    Public Property DayAgo() As Short
        Get
            DayAgo = miDayAgo
        End Get
        Set(ByVal Value As Short)
            miDayAgo = Value
        End Set
    End Property
    ''' <summary>
    ''' Same as calling SQLWhere with no table name, so the text branch uses bare column names.
    ''' </summary>
    Public Function SQLWhere() As String
        SQLWhere = SQLWhere("")
    End Function
    ''' <summary>
    ''' Builds one predicate with no leading WHERE and returns "" when no filter applies. It can
    ''' change the column's own state: a relative date Between overwrites FieldValueFrom and
    ''' FieldValueTo, and an empty age value is reset to 0.
    ''' </summary>
    Public Function SQLWhere(ByVal sTableName As String) As String
        Dim vTag As String = "", sValue As String, s As String, sWhereField As String
        Dim ActiveSSF As String = ""
        Dim ActiveSSV As String = ""
        Dim sAppendAlias As String = ""
        ' A fresh helper is made for each call and is used only for quote escaping. The date
        ' offsets go through the instance helper created in New.
        Dim objUtility As New Utility
        Dim sCheckColumn As String = String.Empty
        SQLWhere = ""

        ' Boolean and NoFilterType columns share the text path. They only get the Equals and
        ' NotEquals clauses, because the LIKE cases test for Text_Field.
        If meFieldType = FieldType.Text_Field Or meFieldType = FieldType.Boolean_Field Or meFieldType = FieldType.NoFilterType Then
            ' A qualified name is built only when a table name is passed. An empty sCheckColumn
            ' then selects the bare, untrimmed form below.
            If Not String.IsNullOrEmpty(sTableName) Then sCheckColumn = sTableName & "." & msColumnName
            Select Case meFieldFilter
                Case FieldFilter.None_Filter
                    SQLWhere = String.Empty
                Case FieldFilter.Equals_Filter
                    If meFieldType = FieldType.Text_Field Then
                        If sCheckColumn = "" Then
                            SQLWhere = msColumnName & " = '" & objUtility.CheckSingleQuotes(msFieldValue) & "'"
                        Else
                            ' Trimming both sides of the stored value lets padded data match. For
                            ' example, "  Smith " equals 'Smith'.
                            SQLWhere = " ltrim(rtrim(" & sCheckColumn & ")) = '" & objUtility.CheckSingleQuotes(msFieldValue) & "'"
                        End If
                    Else
                        SQLWhere = msColumnName & " = '" & objUtility.CheckSingleQuotes(msFieldValue) & "'"
                    End If
                Case FieldFilter.NotEquals_Filter
                    If meFieldType = FieldType.Text_Field Then
                        If sCheckColumn = "" Then
                            SQLWhere = msColumnName & " <> '" & objUtility.CheckSingleQuotes(msFieldValue) & "'"
                            ' For chronic_ind with no table prefix, a NotEquals request produces
                            ' an equality test instead.
                            If msColumnName = "chronic_ind" Then
                                SQLWhere = msColumnName & " = '" & objUtility.CheckSingleQuotes(msFieldValue) & "'"
                            End If
                        Else
                            SQLWhere = " ltrim(rtrim(" & sCheckColumn & ")) <> '" & objUtility.CheckSingleQuotes(msFieldValue) & "'"
                        End If
                    Else
                        SQLWhere = msColumnName & " <> '" & objUtility.CheckSingleQuotes(msFieldValue) & "'"
                    End If
                Case FieldFilter.GreaterThan_Filter, FieldFilter.Like_Filter
                    If meFieldType = FieldType.Text_Field Then
                        If sCheckColumn = "" Then
                            ' Prefix match: value "Ab" becomes "like 'Ab%'".
                            SQLWhere = msColumnName & " like '" & objUtility.CheckSingleQuotes(msFieldValue) & "%'"
                        Else
                            SQLWhere = " ltrim(rtrim(" & sCheckColumn & ")) like '" & objUtility.CheckSingleQuotes(msFieldValue) & "%'"
                        End If
                    End If
                Case FieldFilter.LessThan_Filter, FieldFilter.Contains_Filter
                    If meFieldType = FieldType.Text_Field Then
                        If sCheckColumn = "" Then
                            ' Substring match: value "Ab" becomes "like '%Ab%'".
                            SQLWhere = msColumnName & " like '%" & objUtility.CheckSingleQuotes(msFieldValue) & "%'"
                        Else
                            SQLWhere = " ltrim(rtrim(" & sCheckColumn & ")) like '%" & objUtility.CheckSingleQuotes(msFieldValue) & "%'"
                        End If
                    End If
            End Select
        ElseIf meFieldType = FieldType.Numeric_Field Or meFieldType = FieldType.Decimal_Field Then
            ' Unlike the text branch, the numeric branch always has a column expression, qualified
            ' or not.
            If String.IsNullOrEmpty(sTableName) Then
                sCheckColumn = msColumnName
            Else
                sCheckColumn = sTableName & "." & msColumnName
            End If
            Select Case meFieldFilter
                Case FieldFilter.None_Filter
                    SQLWhere = String.Empty
                Case FieldFilter.Equals_Filter
                    ' isnull(...,0) makes NULL compare as 0, so "= 0" also matches NULL rows.
                    ' Convert.ToDecimal throws FormatException for empty or non-numeric text, so
                    ' the value must be set before this runs.
                    SQLWhere = SQLWhere & " isnull(convert(numeric, LTRIM(RTrim(" & sCheckColumn & "))),0) = " & Convert.ToDecimal(msFieldValue)
                Case FieldFilter.NotEquals_Filter
                    SQLWhere = SQLWhere & " isnull(convert(numeric, LTRIM(RTrim(" & sCheckColumn & "))),0) <> " & Convert.ToDecimal(msFieldValue)
                Case FieldFilter.GreaterThan_Filter
                    SQLWhere = SQLWhere & " isnull(convert(numeric, LTRIM(RTrim(" & sCheckColumn & "))),0) > " & Convert.ToDecimal(msFieldValue)
                Case FieldFilter.LessThan_Filter
                    SQLWhere = SQLWhere & " isnull(convert(numeric, LTRIM(RTrim(" & sCheckColumn & "))),0) < " & Convert.ToDecimal(msFieldValue)
                Case FieldFilter.Like_Filter
                    ' This code is Like_Filter in the enum, but here it means "greater than or
                    ' equal".
                    SQLWhere = SQLWhere & " isnull(convert(numeric, LTRIM(RTrim(" & sCheckColumn & "))),0) >= " & Convert.ToDecimal(msFieldValue)
                Case FieldFilter.LessThanEqual_Filter
                    SQLWhere = SQLWhere & " isnull(convert(numeric, LTRIM(RTrim(" & sCheckColumn & "))),0) <= " & Convert.ToDecimal(msFieldValue)
                Case FieldFilter.Between_Filter
                    ' Both bounds are inclusive. From "5" and To "10" give ">= 5 AND ... <= 10".
                    ' An unset (Nothing) bound becomes 0.
                    SQLWhere = SQLWhere & " isnull(convert(numeric, LTRIM(RTrim(" & sCheckColumn & "))),0) >= " & Convert.ToDecimal(msFieldValueFrom)
                    SQLWhere = SQLWhere & " AND isnull(convert(numeric, LTRIM(RTrim(" & sCheckColumn & "))),0) <= " & Convert.ToDecimal(msFieldValueTo)
                Case Else
                    SQLWhere = String.Empty
            End Select
        ElseIf meFieldType = FieldType.Date_Field Or meFieldType = FieldType.DateTime_Field Then
            sAppendAlias = String.Empty
            ' These known tables get fixed aliases, and both patient_problems and
            ' patient_procedure map to "pp.". Other tables take the passed table name, or the
            ' column's own table if none is passed.
            If ((LCase(msTableName) = "lab_nor")) Then
                sAppendAlias = "lrop."
            ElseIf ((LCase(msTableName) = "providers")) Then
                sAppendAlias = "pe."
            ElseIf ((LCase(msTableName) = "patient_allergy")) Then
                sAppendAlias = "pa."
            ElseIf ((LCase(msTableName) = "patient_problems")) Then
                sAppendAlias = "pp."
            ElseIf ((LCase(msTableName) = "patient_diagnosis")) Then
                sAppendAlias = "pd."
            ElseIf ((LCase(msTableName) = "patient_procedure")) Then
                sAppendAlias = "pp."
            ElseIf ((LCase(msTableName) = "patient_medication")) Then
                sAppendAlias = "pm."
            ElseIf Not String.IsNullOrEmpty(sTableName) Then
                sAppendAlias = sTableName & "."
            Else
                sAppendAlias = msTableName & "."
            End If
            ' Escaped once here and reused by every single-date case below.
            sValue = objUtility.CheckSingleQuotes(msFieldValue)
            Select Case meFieldFilterDate
                Case FieldFilterDate.None_Filter_Date
                    SQLWhere = String.Empty
                Case FieldFilterDate.On_Filter
                    ' For lab_nor, imm_nor, providers or any create_timestamp column, one day
                    ' becomes a time range. "01/15/2020" becomes ">= '01/15/2020 0:00:00 AM' AND
                    ' <= '01/15/2020 11:59:59 PM'". An empty value skips this and falls to the
                    ' plain forms.
                    If (msTableName = "lab_nor" Or msTableName = "imm_nor" Or ((LCase(msTableName) = "providers")) Or LCase(msColumnName) = "create_timestamp") And msFieldValue <> "" Then
                        SQLWhere = sAppendAlias & (msColumnName) & " >= " & "'" & sValue & " 0:00:00 AM' AND "
                        SQLWhere = SQLWhere & sAppendAlias & (msColumnName) & " <= " & "'" & sValue & " 11:59:59 PM'"
                    ElseIf msColumnName = "expiration_date" Then
                        ' Reorders the trimmed pm column as its last four characters followed by
                        ' its first two. A stored "052025" compares as "202505", so the typed
                        ' value must be in that same order.
                        SQLWhere = " right(ltrim(rtrim(pm." & msColumnName & ")),4) + left(ltrim(rtrim(pm." & msColumnName & ")),2)"
                        SQLWhere = SQLWhere & " = '" & sValue & "'"
                    Else
                        ' The plain form uses the bare column name with no alias.
                        SQLWhere = msColumnName & " = " & "'" & sValue & "'"
                    End If

                Case FieldFilterDate.NotOn_Filter
                    If (msTableName = "lab_nor" Or msTableName = "imm_nor" Or ((LCase(msTableName) = "providers")) Or LCase(msColumnName) = "create_timestamp") And msFieldValue <> "" Then
                        ' This is the reverse of the On range: before the start of the day, or at
                        ' or after 11:59:59 PM.
                        SQLWhere = sAppendAlias & (msColumnName) & " < " & "'" & sValue & " 0:00:00 AM' OR "
                        SQLWhere = SQLWhere & sAppendAlias & (msColumnName) & " >= " & "'" & sValue & " 11:59:59 PM'"
                    ElseIf msColumnName = "expiration_date" Then
                        SQLWhere = " right(ltrim(rtrim(pm." & msColumnName & ")),4) + left(ltrim(rtrim(pm." & msColumnName & ")),2)"
                        SQLWhere = SQLWhere & " <> '" & sValue & "'"
                    Else
                        SQLWhere = msColumnName & " <> " & "'" & sValue & "'"
                    End If

                Case FieldFilterDate.After_Filter
                    ' Unlike On, Not On and the inclusive cases, providers is not in this list. So
                    ' providers columns take the plain, alias-free comparison for After and
                    ' Before.
                    If (msTableName = "lab_nor" Or msTableName = "imm_nor" Or LCase(msColumnName) = "create_timestamp") And msFieldValue <> "" Then
                        ' "After" starts past the end of the given day, so rows on that same day
                        ' are left out.
                        SQLWhere = sAppendAlias & (msColumnName) & " > " & "'" & sValue & " 11:59:59 PM'"
                    ElseIf msColumnName = "expiration_date" Then
                        SQLWhere = " right(ltrim(rtrim(pm." & msColumnName & ")),4) + left(ltrim(rtrim(pm." & msColumnName & ")),2)"
                        SQLWhere = SQLWhere & " > " & "'" & sValue & "'"
                    Else
                        SQLWhere = msColumnName & " > " & "'" & sValue & "'"
                    End If
                Case FieldFilterDate.Before_Filter
                    If (msTableName = "lab_nor" Or msTableName = "imm_nor" Or LCase(msColumnName) = "create_timestamp") And msFieldValue <> "" Then
                        ' "Before" ends at the start of the given day, so rows on that same day
                        ' are left out.
                        SQLWhere = sAppendAlias & (msColumnName) & " < " & "'" & sValue & " 0:00:00 AM'"
                    ElseIf msColumnName = "expiration_date" Then
                        SQLWhere = " right(ltrim(rtrim(pm." & msColumnName & ")),4) + left(ltrim(rtrim(pm." & msColumnName & ")),2)"
                        SQLWhere = SQLWhere & " < " & "'" & sValue & "'"
                    Else
                        SQLWhere = msColumnName & " < " & "'" & sValue & "'"
                    End If
                Case FieldFilterDate.OnOrAfter_Filter
                    If (msTableName = "lab_nor" Or msTableName = "imm_nor" Or ((LCase(msTableName) = "providers")) Or LCase(msColumnName) = "create_timestamp") And msFieldValue <> "" Then
                        ' The inclusive lower bound starts at midnight of the given day.
                        SQLWhere = sAppendAlias & (msColumnName) & " >= " & "'" & sValue & " 0:00:00 AM'"
                    ElseIf msColumnName = "expiration_date" Then
                        SQLWhere = " right(ltrim(rtrim(pm." & msColumnName & ")),4) + left(ltrim(rtrim(pm." & msColumnName & ")),2)"
                        SQLWhere = SQLWhere & " >= " & "'" & sValue & "'"
                    Else
                        SQLWhere = msColumnName & " >= " & "'" & sValue & "'"
                    End If
                Case FieldFilterDate.OnOrBefore_Filter
                    If (msTableName = "lab_nor" Or msTableName = "imm_nor" Or ((LCase(msTableName) = "providers")) Or LCase(msColumnName) = "create_timestamp") And msFieldValue <> "" Then
                        ' The inclusive upper bound runs to the end of the given day.
                        SQLWhere = sAppendAlias & (msColumnName) & " <= " & "'" & sValue & " 11:59:59 PM'"
                    ElseIf msColumnName = "expiration_date" Then
                        SQLWhere = " right(ltrim(rtrim(pm." & msColumnName & ")),4) + left(ltrim(rtrim(pm." & msColumnName & ")),2)"
                        SQLWhere = SQLWhere & " <= " & "'" & sValue & "'"
                    Else
                        SQLWhere = msColumnName & " <= " & "'" & sValue & "'"
                    End If
                Case FieldFilterDate.Between_Filter
                    ' A relative range applies when any offset is above 0. The listed table and
                    ' column pairs keep their user-entered From and To values.
                    If YearAgo > 0 Or MonthAgo > 0 Or DayAgo > 0 Then
                        If msTableName = "patient_medication" And (msColumnName = "start_date" Or msColumnName = "date_stopped" Or msColumnName = "date_last_refilled") Then
                            'don't do this as setting msFieldValueFrom = ConvertDate will set as string not date 
                        ElseIf msTableName = "patient_diagnosis" And (msColumnName = "date_onset_sympt" Or msColumnName = "date_diagnosed" Or msColumnName = "date_resolved") Then
                            'don't do this as setting msFieldValueFrom = ConvertDate will set as string not date 
                        ElseIf msTableName = "patient_procedure" And (msColumnName = "service_date" Or msColumnName = "date_resolved") Then
                            'don't do this as setting msFieldValueFrom = ConvertDate will set as string not date 
                        ElseIf msTableName = "patient_allergy" And (msColumnName = "date_onset" Or msColumnName = "date_resolved") Then
                            'don't do this as setting msFieldValueFrom = ConvertDate will set as string not date 
                        ElseIf msTableName = "person" And msColumnName = "date_of_birth" Then
                            'don't do this as setting msFieldValueFrom = ConvertDate will set as string not date 
                        Else
                            ' Overwrites the stored bounds, so the change stays after this call.
                            ' To is today as MM/dd/yyyy, and From comes from the helper using the
                            ' three offsets.
                            msFieldValueTo = Date.Today.ToString("MM/dd/yyyy")
                            msFieldValueFrom = mobjUtility.ConvertDate(YearAgo, MonthAgo, DayAgo)
                        End If
                    End If

                    ' Nothing bounds become empty before escaping, so concatenation below cannot
                    ' fail on them.
                    Dim sValueFrom As String = objUtility.CheckSingleQuotes(If(msFieldValueFrom, String.Empty))
                    Dim sValueTo As String = objUtility.CheckSingleQuotes(If(msFieldValueTo, String.Empty))
                    ' The time-of-day range needs both bounds. If either is empty, these tables
                    ' fall to the later branches.
                    If ((msTableName = "lab_nor") Or (LCase(msTableName) = "providers") Or LCase(msColumnName) = "create_timestamp") And msFieldValueFrom <> "" And msFieldValueTo <> "" Then
                        SQLWhere = sAppendAlias & (msColumnName) & " >= " & "'" & sValueFrom & " 0:00:00 AM' AND "
                        SQLWhere = SQLWhere & sAppendAlias & (msColumnName) & " <= " & "'" & sValueTo & " 11:59:59 PM'"
                    ElseIf msColumnName = "expiration_date" Then
                        SQLWhere = " right(ltrim(rtrim(pm." & msColumnName & ")),4) + left(ltrim(rtrim(pm." & msColumnName & ")),2)"
                        SQLWhere = SQLWhere & " >= " & "'" & sValueFrom & "' AND "
                        SQLWhere = SQLWhere & " right(ltrim(rtrim(pm." & msColumnName & ")),4) + left(ltrim(rtrim(pm." & msColumnName & ")),2)"
                        SQLWhere = SQLWhere & " <= " & "'" & sValueTo & "'"
                    ElseIf msColumnName = "order_date" And msTableName = "imm_nor" Then
                        ' An imm_nor order_date range is applied to create_timestamp on the same
                        ' alias instead.
                        SQLWhere = sAppendAlias & "create_timestamp" & " >= " & "'" & sValueFrom & " 0:00:00 AM' AND "
                        SQLWhere = SQLWhere & sAppendAlias & "create_timestamp" & " <= " & "'" & sValueTo & " 11:59:59 PM'"
                    ElseIf (msTableName = "patient_medication" Or msTableName = "patient_procedure" Or msTableName = "patient_diagnosis") Then
                        ' For these three tables, the lower bound uses the bare column while the
                        ' upper bound carries the alias.
                        SQLWhere = (msColumnName) & " >= " & "'" & sValueFrom & "' AND "
                        SQLWhere = SQLWhere & sAppendAlias & (msColumnName) & " <= " & "'" & sValueTo & "'"
                    Else
                        SQLWhere = sAppendAlias & (msColumnName) & " >= " & "'" & sValueFrom & "' AND "
                        SQLWhere = SQLWhere & sAppendAlias & (msColumnName) & " <= " & "'" & sValueTo & "'"
                    End If
            End Select
        ElseIf meFieldType = FieldType.Age_Field Then
            ' An empty value or a lone quote becomes 0. This change stays in FieldValue after the
            ' call.
            If msFieldValue = "" Or msFieldValue = "'" Then
                msFieldValue = 0
            End If
            ' These guards limit rows to date_of_birth values of exactly 8 characters, strictly
            ' between 18000000 and 21000000. The age condition that follows is appended after the
            ' trailing AND.
            SQLWhere = " date_of_birth is not null AND date_of_birth <> '' AND date_of_birth > 18000000 "
            SQLWhere = SQLWhere & " AND date_of_birth < 21000000 AND {fn LENGTH(date_of_birth)} = 8 AND "
            Select Case meFieldFilter
                ' Returning empty here discards the guard prefix built above.
                Case FieldFilter.None_Filter
                    SQLWhere = String.Empty
                Case FieldFilter.Equals_Filter
                    ' Age is the year part of (today minus birth date) minus 1900. Equality is
                    ' written as a window: age 40 gives "> 39 AND < 41". CDbl throws on
                    ' non-numeric text.
                    SQLWhere = SQLWhere & "{fn Year(({fn CURDATE( )} - {fn convert(date_of_birth,SQL_DATE)}))}-1900 > " & (CDbl(msFieldValue) - 1)
                    SQLWhere = SQLWhere & " AND {fn Year(({fn CURDATE( )} - {fn convert(date_of_birth,SQL_DATE)}))}-1900 < " & (CDbl(msFieldValue) + 1)
                Case FieldFilter.NotEquals_Filter
                    SQLWhere = SQLWhere & "{fn Year(({fn CURDATE( )} - {fn convert(date_of_birth,SQL_DATE)}))}-1900 <> " & CDbl(msFieldValue)
                Case FieldFilter.GreaterThan_Filter
                    SQLWhere = SQLWhere & "{fn Year(({fn CURDATE( )} - {fn convert(date_of_birth,SQL_DATE)}))}-1900 > " & CDbl(msFieldValue)
                Case FieldFilter.LessThan_Filter
                    SQLWhere = SQLWhere & "{fn Year(({fn CURDATE( )} - {fn convert(date_of_birth,SQL_DATE)}))}-1900 < " & CDbl(msFieldValue)
                Case FieldFilter.GreaterThanEqual_Filter
                    SQLWhere = SQLWhere & "{fn Year(({fn CURDATE( )} - {fn convert(date_of_birth,SQL_DATE)}))}-1900 >= " & CDbl(msFieldValue)
                Case FieldFilter.LessThanEqual_Filter
                    SQLWhere = SQLWhere & "{fn Year(({fn CURDATE( )} - {fn convert(date_of_birth,SQL_DATE)}))}-1900 <= " & CDbl(msFieldValue)
                ' Both ends are inclusive and come from FieldValueFrom and FieldValueTo. The
                ' empty-to-0 reset above does not cover these bounds.
                Case FieldFilter.Between_Filter
                    SQLWhere = SQLWhere & "{fn Year(({fn CURDATE( )} - {fn convert(date_of_birth,SQL_DATE)}))}-1900 >= " & CDbl(msFieldValueFrom)
                    SQLWhere = SQLWhere & " AND {fn Year(({fn CURDATE( )} - {fn convert(date_of_birth,SQL_DATE)}))}-1900 <= " & CDbl(msFieldValueTo)
                ' This includes Like_Filter and the enum aliases above 8, which give no age
                ' clause.
                Case Else
                    SQLWhere = String.Empty
            End Select
        End If
    End Function

    ''' <summary>
    ''' After this, SQL and XML return Nothing instead of empty. RestoreSQL can still be read,
    ''' because Len treats Nothing as 0.
    ''' </summary>
    Public Sub Clear()
        Me.msXML = Nothing
        Me.msSQL = Nothing
        Me.msRestoreSQL = Nothing
    End Sub


    ''' <summary>
    ''' Builds the same age condition as the age branch of SQLWhere, but measures age at the given
    ''' column instead of today. It adds no date_of_birth guards, and the argument is never changed
    ''' despite ByRef.
    ''' </summary>
    Public Function SQLDOBWhere(ByRef TableFieldName As String) As String

        Dim Output As String = ""
        Select Case meFieldFilter
            Case FieldFilter.None_Filter
                ' The result for no filter is Nothing, not "". Codes with no case here return "".
                Output = Nothing
            Case FieldFilter.Equals_Filter
                ' Here equality is an exact "=". SQLWhere instead uses an open window of one year
                ' on each side.
                Output = "{fn Year(({fn convert(" & TableFieldName & ",SQL_TYPE_TIMESTAMP)} - {fn convert(date_of_birth,SQL_TYPE_TIMESTAMP)}))}-1900 = " & CDbl(msFieldValue)
            Case FieldFilter.NotEquals_Filter
                Output = "{fn Year(({fn convert(" & TableFieldName & ",SQL_TYPE_TIMESTAMP)} - {fn convert(date_of_birth,SQL_TYPE_TIMESTAMP)}))}-1900 <> " & CDbl(msFieldValue)
            Case FieldFilter.GreaterThan_Filter
                Output = "{fn Year(({fn convert(" & TableFieldName & ",SQL_TYPE_TIMESTAMP)} - {fn convert(date_of_birth,SQL_TYPE_TIMESTAMP)}))}-1900 > " & CDbl(msFieldValue)
            Case FieldFilter.LessThan_Filter
                Output = "{fn Year(({fn convert(" & TableFieldName & ",SQL_TYPE_TIMESTAMP)} - {fn convert(date_of_birth,SQL_TYPE_TIMESTAMP)}))}-1900 < " & CDbl(msFieldValue)
            Case FieldFilter.Like_Filter
                ' Like_Filter again stands for "greater than or equal", as in the numeric branch
                ' of SQLWhere.
                Output = "{fn Year(({fn convert(" & TableFieldName & ",SQL_TYPE_TIMESTAMP)} - {fn convert(date_of_birth,SQL_TYPE_TIMESTAMP)}))}-1900 >= " & CDbl(msFieldValue)
            Case FieldFilter.LessThanEqual_Filter
                Output = "{fn Year(({fn convert(" & TableFieldName & ",SQL_TYPE_TIMESTAMP)} - {fn convert(date_of_birth,SQL_TYPE_TIMESTAMP)}))}-1900 <= " & CDbl(msFieldValue)
            Case FieldFilter.Between_Filter
                Output = "{fn Year(({fn convert(" & TableFieldName & ",SQL_TYPE_TIMESTAMP)} - {fn convert(date_of_birth,SQL_TYPE_TIMESTAMP)}))}-1900 >= " & CDbl(msFieldValueFrom)
                Output = Output & " AND {fn Year(({fn convert(" & TableFieldName & ",SQL_TYPE_TIMESTAMP)} - {fn convert(date_of_birth,SQL_TYPE_TIMESTAMP)}))}-1900 <= " & CDbl(msFieldValueTo)
        End Select
        SQLDOBWhere = Output

    End Function
    ''' <summary>
    ''' Returns the helper's result for the three stored offsets, optionally passed through its
    ''' string conversion. The flag is only read.
    ''' </summary>
    Public Function DateVariable(ByRef blnConvertDateToString As Boolean) As String

        Dim Output As String
        If blnConvertDateToString = True Then
            ' Both calls use the helper created in New, so this depends on the constructor having
            ' run.
            Output = mobjUtility.ConvertDateToString(mobjUtility.ConvertDate(miYearAgo, miMonthAgo, miDayAgo))
        Else
            Output = mobjUtility.ConvertDate(miYearAgo, miMonthAgo, miDayAgo)
        End If
        DateVariable = Output
    End Function

    Private mblnSPParameter As Boolean
    Public ReadOnly Property SPParameter() As Boolean
        Get
            ' Recomputed on each read from the column name, so the cached field is never stale. It
            ' throws if ColumnName is Nothing.
            mblnSPParameter = msColumnName.StartsWith("@")
            SPParameter = mblnSPParameter
        End Get
    End Property
    Dim mbSPCheckedColumn As Boolean
    Public Property SPCheckedColumn() As Boolean
        Get
            SPCheckedColumn = mbSPCheckedColumn
        End Get
        Set(ByVal Value As Boolean)
            mbSPCheckedColumn = Value
        End Set
    End Property
    Dim miSPColumnLength As Short
    Public Property SPColumnLength() As Short
        Get
            SPColumnLength = miSPColumnLength
        End Get
        Set(ByVal Value As Short)
            miSPColumnLength = Value
        End Set
    End Property
    Dim mbSPColumnSQLNull As Boolean
    Public Property SPColumnSQLNull() As Boolean
        Get
            SPColumnSQLNull = mbSPColumnSQLNull
        End Get
        Set(ByVal Value As Boolean)
            mbSPColumnSQLNull = Value
        End Set
    End Property

    Dim msSPColumnODBCDataType As String
    Public Property SPColumnODBCDataType() As String
        Get
            SPColumnODBCDataType = msSPColumnODBCDataType
        End Get
        Set(ByVal Value As String)
            msSPColumnODBCDataType = Value
        End Set
    End Property

    Public ReadOnly Property SPColumnSQLDataType() As String
        Get
            ' Derived on each read, so changing SPColumnODBCDataType changes this at once.
            SPColumnSQLDataType = MapEPMToSQLDataType(msSPColumnODBCDataType)
        End Get
    End Property

    ''' <summary>
    ''' Maps .NET type names to SQL Server type names with a case-sensitive exact match. For
    ''' example, "Int16" gives "smallint". Any unknown or Nothing name falls back to "varchar".
    ''' </summary>
    Private Function MapEPMToSQLDataType(ByVal sDataType As String) As String
        Dim sMappedSQLDataType As String
        Select Case sDataType
            Case "String"
                sMappedSQLDataType = "varchar"
            Case "Date"
                sMappedSQLDataType = "date"
            Case "DateTime"
                sMappedSQLDataType = "datetime"
            Case "Guid"
                sMappedSQLDataType = "uniqueidentifier"
            Case "Decimal"
                sMappedSQLDataType = "decimal"
            Case "Int32"
                sMappedSQLDataType = "int"
            Case "Int16"
                sMappedSQLDataType = "smallint"
            Case Else
                sMappedSQLDataType = "varchar"
        End Select
        MapEPMToSQLDataType = sMappedSQLDataType
    End Function

    Dim msFieldFilterValue As String
    Public ReadOnly Property FieldFilterValue() As String
        Get
            ' Computed from the current filter and type on each read.
            FieldFilterValue = FieldFilterToValueConversion(meFieldFilter, meFieldType)

        End Get

    End Property
    Public Function FieldFilterToValueConversion(ByVal FieldFilterValue As FieldFilter, ByVal FieldFilterType As FieldType) As String

        Dim Output As String = "<none>"

        Select Case FieldFilterType
            Case FieldType.Numeric_Field, FieldType.Decimal_Field
                Select Case FieldFilterValue
                    Case FieldFilter.None_Filter
                        Output = "<none>"
                    Case FieldFilter.Equals_Filter
                        Output = "="
                    Case FieldFilter.NotEquals_Filter
                        Output = "<>"
                    Case FieldFilter.GreaterThan_Filter
                        Output = ">"
                    Case FieldFilter.LessThan_Filter
                        Output = "<"
                    Case FieldFilter.Like_Filter
                        Output = "IN"
                    Case FieldFilter.LessThanEqual_Filter
                        Output = "NOT IN"
                End Select
            Case FieldType.Text_Field
                Select Case FieldFilterValue
                    Case FieldFilter.None_Filter
                        Output = "<none>"
                    Case FieldFilter.Equals_Filter
                        Output = "Equal"
                    Case FieldFilter.NotEquals_Filter
                        Output = "Not Equal"
                    Case FieldFilter.Like_Filter
                        Output = "Like"
                    Case FieldFilter.Contains_Filter
                        Output = "Contains"
                    ' Raw codes 9 and 10 are the same values as IN_Filter and NOT_IN_Filter.
                    Case 9
                        Output = "IN"
                    Case 10
                        Output = "NOT IN"
                End Select
            Case FieldType.Date_Field, FieldType.DateTime_Field
                Select Case FieldFilterValue
                    Case FieldFilter.None_Filter
                        Output = "<none>"
                    Case FieldFilter.Equals_Filter
                        Output = "On"
                    Case FieldFilter.NotEquals_Filter
                        Output = "Not On"
                    Case FieldFilter.GreaterThan_Filter
                        Output = "After"
                    Case FieldFilter.LessThan_Filter
                        Output = "Before"
                    Case FieldFilter.Like_Filter
                        Output = "OnOrAfter"
                    Case FieldFilter.LessThanEqual_Filter
                        Output = "OnOrBefore"
                    Case FieldFilter.Between_Filter
                        Output = "Between"
                End Select
        End Select

        FieldFilterToValueConversion = Output

    End Function

    ''' <summary>
    ''' Reverses FieldFilterToValueConversion for the same field type. For example, a numeric "IN"
    ''' gives 5 and converting 5 back gives "IN". Unknown words or types give 0, which is the "no
    ''' filter" code.
    ''' </summary>
    Public Function ConvertFieldFilterValueToInteger(ByVal FieldFilterValue As String, ByVal FieldFilterType As FieldType) As Integer

        Dim Output As Integer = 0

        Select Case FieldFilterType
            Case FieldType.Numeric_Field, FieldType.Decimal_Field
                Select Case FieldFilterValue
                    Case "<none>"
                        Output = 0
                    Case "="
                        Output = 1
                    Case "<>"
                        Output = 2
                    Case ">"
                        Output = 3
                    Case "<"
                        Output = 4
                    Case "IN"
                        Output = 5
                    Case "NOT IN"
                        Output = 6
                End Select
            Case FieldType.Text_Field
                Select Case FieldFilterValue
                    Case "<none>"
                        Output = 0
                    Case "Equal"
                        Output = 1
                    Case "Not Equal"
                        Output = 2
                    Case "Like"
                        ' Text "Like" maps to 5 and "Contains" to 11, the same codes SQLWhere
                        ' turns into "value%" and "%value%" patterns.
                        Output = 5
                    Case "Contains"
                        Output = 11
                    Case "IN"
                        Output = 9
                    Case "NOT IN"
                        Output = 10
                End Select
            Case FieldType.Date_Field, FieldType.DateTime_Field
                Select Case FieldFilterValue
                    Case "<none>"
                        Output = 0
                    Case "On"
                        Output = 1
                    Case "Not On"
                        Output = 2
                    Case "After"
                        Output = 3
                    Case "Before"
                        Output = 4
                    Case "OnOrAfter"
                        Output = 5
                    Case "OnOrBefore"
                        Output = 6
                    Case "Between"
                        ' Date words map to 1 to 7, values that fit both FieldFilterDate and
                        ' FieldFilter, since they share that numbering.
                        Output = 7
                End Select
        End Select

        ConvertFieldFilterValueToInteger = Output

    End Function

    Public Sub New()


        MyBase.New()

        ' Creates the helper that DateVariable and the relative-date path of SQLWhere call. An
        ' instance built without this constructor would fail there.
        mobjUtility = New Utility

    End Sub
    Private mobjUtility As Utility
End Class
