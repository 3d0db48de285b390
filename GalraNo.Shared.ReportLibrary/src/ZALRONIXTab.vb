' Holds the settings of one report filter tab: the code being searched, the had, not-had and
' never-had patient flags with their date comparisons, relative-date and count filters, entry
' filters, and three parallel sets of XML, SQL and restore SQL text (main, exclude and
' cross-reference). Setters normalise input as it arrives. SQL setters strip CRLF pairs and seed
' the matching restore text from the first non-empty value, and clearing a patient flag clears its
' operator and date. Dirty, DirtyTabFilter and DirtyLogicalGroup then inspect this state, together
' with the owned column and selected-SQL collections, to tell whether the tab carries any filter.
' TabFilterSQLWhere joins the column and tab SQL into one AND-chained clause, and the constructor
' must have filled Columns before these run.
Imports System.Runtime.InteropServices

<ProgId("ZALRONIXTab_NET.ZALRONIXTab"), Serializable()> Public Class ZALRONIXTab

    ''' <summary>
    ''' Kind of order the tab filters on, held in meOrderType and read or written through
    ''' OrderTypeSelect; a new tab starts at Laboratory.
    ''' </summary>
    Public Enum OrderType
        Laboratory = 0
        Radiology = 1
        Immunization = 2
    End Enum

    ''' <summary>
    ''' Active: the legend codes ZALRONIXReport.Status gives (0 All, 1 Active, 2 Inactive, 3 Pending).
    ''' </summary>
    Public Enum ActiveStates
        All = 0
        Active = 1
        Inactive = 2
        Pending = 3
    End Enum

    ''' <summary>
    ''' NGApplicationTab: the code table frmReportFilter gives (all 0, next 1, other 2, neato 3, exclude 4).
    ''' </summary>
    ' NGApplicationTab keeps these codes in glNGApplication, which the patient SQL reads as
    ' NGAppTypes.
    Public Enum ApplicationTab
        all_type = 0
        next_type = 1
        other_type = 2
        neato_type = 3
        exclude_type = 4
    End Enum

    ''' <summary>
    ''' NumberOfTimesFilterIndex: the operators NumberOfTimesFilter gives (0 none, 1 to 6).
    ''' </summary>
    Public Enum FilterNumberIndex
        ''' <summary>
        ''' Each member's value is the index NumberOfTimesFilter switches on, so EqualTo (1) yields
        ''' " = " and LessOrEqual (6) yields " &lt;= ".
        ''' </summary>
        None = 0
        EqualTo = 1
        NotEqualTo = 2
        GreaterThan = 3
        LessThan = 4
        GreaterOrEqual = 5
        LessOrEqual = 6
    End Enum

    Private msTabName As String

    Private msCode As String
    Private msCodeDesc As String
    Private msCodeType As String

    ''' <summary>
    ''' Three patient-history flags; Dirty, and DirtyTabFilter for Allergy and Laboratory tabs,
    ''' count any of them being True as a filter.
    ''' </summary>
    Private mbPatientHaveHad As Boolean
    Private mbPatientHaveNotHad As Boolean
    Private mbPatientHaveNeverHad As Boolean

    ''' <summary>
    ''' Each index is stored as given and drives its operator string. The positive side maps 1 to
    ''' "&gt;" and 2 to "&lt;=", and the negative side maps 0 to "&gt;" and 1 to "&lt;=". Any other
    ''' index clears both the operator and its date.
    ''' </summary>
    Private miBeforeAfterIndex As Short
    Private miBeforeAfterIndexNot As Short
    Private msBeforeAfter As String
    Private msBeforeAfterNot As String

    ''' <summary>
    ''' Dates are kept only when the assigned text is exactly eight characters; any other length
    ''' leaves the previous value in place.
    ''' </summary>
    Private msBeforeAfterDate As String
    Private msBeforeAfterDateNot As String

    ''' <summary>
    ''' Owned column collection; Dirty, DirtyTabFilter and TabFilterSQLWhere iterate it without a
    ''' null check.
    ''' </summary>
    Private mcColumns As ZALRONIXColumns

    Private mcPKs As NGEMRCPKs

    ''' <summary>
    ''' Main filter text triplet. msSQL and msXML are stored with CRLF pairs removed, and
    ''' msRestoreSQL is seeded from the first non-empty SQL with its &lt;SQL&gt; tags renamed to
    ''' &lt;RestoreSQL&gt;.
    ''' </summary>
    Private msXML As String
    Private msSQL As String
    Private msRestoreSQL As String
    ''' <summary>
    ''' Any value above zero marks the tab dirty in both Dirty and DirtyTabFilter.
    ''' </summary>
    Private miActive As Short

    Private miTabReportID As Short

    Private mbTabDirty As Boolean

    ''' <summary>
    ''' Any count above zero marks the tab dirty in both Dirty and DirtyTabFilter.
    ''' </summary>
    Private miTabMostRecentRecords As Short

    Private mbHideColumns As Boolean
    Private miReportColumnNumber As Short

    ''' <summary>
    ''' Exclude triplet, handled like the main one, except that TabRestoreSQL_Exclude stores its
    ''' value without removing CRLF pairs.
    ''' </summary>
    Private msXML_Exclude As String
    Private msSQL_Exclude As String
    Private msRestoreSQL_Exclude As String

    ''' <summary>
    ''' Selected-SQL entries. Dirty and DirtyLogicalGroup treat any entry with SQL, restore SQL or
    ''' XML text as a filter, and DirtyLogicalGroup also counts the entry's patient flags.
    ''' </summary>
    Private mcSelectedSQLs As ZALRONIXSelectedSQLs

    ''' <summary>
    ''' Relative offsets that DateVariable passes to Utility.ConvertDate.
    ''' </summary>
    Private miYearAgo As Short
    Private miMonthAgo As Short
    Private miDayAgo As Short

    ''' <summary>
    ''' The count, and the index of the comparison that NumberOfTimesFilter turns into an operator;
    ''' of the two, only the index feeds the dirty checks.
    ''' </summary>
    Private miNumberOfTimes As Short
    Private miNumberOfTimesFilterIndex As Short

    Private msTempTableName As String

    ''' <summary>
    ''' Entry filter settings are only stored and returned through their properties; no method in
    ''' this class reads them.
    ''' </summary>
    Private msEntryFilterData As String
    Private miEntryFilter As Short
    Private mbSelectedEntry As Boolean
    Private miEntryNumber As Short
    Private miEntryDayAgo As Short
    Private miEntryMonthAgo As Short
    Private miEntryYearAgo As Short
    Private miEntryDateType As Short
    Private msEntryFilterName As String

    Private miLabEntryIndex As Short

    Private mbLogicalGroupMember As Boolean

    ''' <summary>
    ''' Per-tab Utility instance, used only by DateVariable.
    ''' </summary>
    Private mobjUtility As New Utility

    ''' <summary>
    ''' Cross-reference triplet, handled like the main SQL and XML set; Dirty checks its SQL and
    ''' restore SQL.
    ''' </summary>
    Private msXML_XREF As String
    Private msSQL_XREF As String
    Private msRestoreSQL_XREF As String

    Private meOrderType As OrderType = OrderType.Laboratory

#Region "PROPERTIES"

    Public Property Active() As Short
        Get
            Active = miActive
        End Get
        Set(ByVal Value As Short)
            miActive = Value
        End Set
    End Property

    Public Property TabName() As String
        Get
            TabName = msTabName
        End Get
        Set(ByVal Value As String)
            msTabName = Value
        End Set
    End Property

    Public Property BeforeAfterIndex() As Short
        Get
            BeforeAfterIndex = miBeforeAfterIndex
        End Get
        Set(ByVal Value As Short)
            miBeforeAfterIndex = Value

            ' Example: setting 2 yields "<=". Setting 0 or 3 leaves BeforeAfter as Nothing and
            ' also discards BeforeAfterDate, so a date assigned before an out-of-range index is
            ' lost and must be assigned again.
            If miBeforeAfterIndex = 1 Then
                msBeforeAfter = ">"
            ElseIf miBeforeAfterIndex = 2 Then
                msBeforeAfter = "<="
            Else
                msBeforeAfter = Nothing
                msBeforeAfterDate = Nothing
            End If
        End Set
    End Property

    Public Property BeforeAfterIndexNot() As Short
        Get
            BeforeAfterIndexNot = miBeforeAfterIndexNot
        End Get
        Set(ByVal Value As Short)
            miBeforeAfterIndexNot = Value

            ' Unlike BeforeAfterIndex, 0 selects ">" and 1 selects "<=". Only other values, such
            ' as 2, clear BeforeAfterNot and BeforeAfterDateNot.
            If miBeforeAfterIndexNot = 0 Then
                msBeforeAfterNot = ">"
            ElseIf miBeforeAfterIndexNot = 1 Then
                msBeforeAfterNot = "<="
            Else
                msBeforeAfterNot = Nothing
                msBeforeAfterDateNot = Nothing
            End If
        End Set
    End Property

    Public Property BeforeAfterDate() As String
        Get
            BeforeAfterDate = msBeforeAfterDate
        End Get
        Set(ByVal Value As String)
            ' An eight-character string is kept, and a shorter or longer one is ignored without
            ' error. Callers therefore cannot clear the date through this setter; only
            ' BeforeAfterIndex and PatientHaveHad clear it.
            If Value.Length = 8 Then
                msBeforeAfterDate = Value
            End If
        End Set
    End Property

    Public Property BeforeAfterDateNot() As String
        Get
            BeforeAfterDateNot = msBeforeAfterDateNot
        End Get
        Set(ByVal Value As String)
            ' Same length rule as BeforeAfterDate. This date is cleared only by
            ' BeforeAfterIndexNot or PatientHaveNotHad.
            If Value.Length = 8 Then
                msBeforeAfterDateNot = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Operator derived from BeforeAfterIndex. It is Nothing when the index last set was outside 1
    ''' to 2, or when PatientHaveHad was set False after it.
    ''' </summary>
    Public ReadOnly Property BeforeAfter() As String
        Get
            BeforeAfter = msBeforeAfter
        End Get
    End Property

    Public ReadOnly Property BeforeAfterNot() As String
        Get
            BeforeAfterNot = msBeforeAfterNot
        End Get
    End Property

    Public Property PatientHaveHad() As Boolean
        Get
            PatientHaveHad = mbPatientHaveHad
        End Get
        Set(ByVal Value As Boolean)
            mbPatientHaveHad = Value

            ' Turning the flag off drops the operator and date but keeps miBeforeAfterIndex, so
            ' BeforeAfterIndex still returns the old index while BeforeAfter is Nothing. Setting
            ' the flag True again does not restore them; the index must be set again.
            If mbPatientHaveHad = False Then
                msBeforeAfter = Nothing
                msBeforeAfterDate = Nothing
            End If
        End Set
    End Property

    Public Property PatientHaveNotHad() As Boolean
        Get
            PatientHaveNotHad = mbPatientHaveNotHad
        End Get
        Set(ByVal Value As Boolean)
            mbPatientHaveNotHad = Value

            ' Same reset for the negative side; the stored BeforeAfterIndexNot value survives it.
            If mbPatientHaveNotHad = False Then
                msBeforeAfterNot = Nothing
                msBeforeAfterDateNot = Nothing
            End If
        End Set
    End Property

    Public Property PatientHaveNeverHad() As Boolean
        Get
            PatientHaveNeverHad = mbPatientHaveNeverHad
        End Get
        Set(ByVal Value As Boolean)
            ' Unlike the other two flags, changing this one resets no comparison fields.
            mbPatientHaveNeverHad = Value
        End Set
    End Property
    Public Property CodeType() As String
        Get
            CodeType = msCodeType
        End Get
        Set(ByVal Value As String)
            msCodeType = Value
        End Set
    End Property
    Public Property Code() As String
        Get
            Code = msCode
        End Get
        Set(ByVal Value As String)
            msCode = Value
        End Set
    End Property

    Public Property CodeDesc() As String
        Get
            CodeDesc = msCodeDesc
        End Get
        Set(ByVal Value As String)
            msCodeDesc = Value
        End Set
    End Property

    Public Property Columns() As ZALRONIXColumns
        Get
            Columns = mcColumns
        End Get
        Set(ByVal Value As ZALRONIXColumns)
            mcColumns = Value
        End Set
    End Property

    Public Property PKs() As NGEMRCPKs
        Get
            PKs = mcPKs
        End Get
        Set(ByVal Value As NGEMRCPKs)
            mcPKs = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only alias returning the same collection object as PKs.
    ''' </summary>
    Public ReadOnly Property NGEMRCPKs() As NGEMRCPKs
        Get
            NGEMRCPKs = mcPKs
        End Get
    End Property

    Public Property TabXML() As String
        Get
            TabXML = msXML
        End Get
        Set(ByVal Value As String)
            ' Only CRLF pairs are removed; a lone CR or LF remains in the stored XML.
            msXML = Replace(Value, vbCrLf, "")
        End Set
    End Property

    Public Property TabSQL() As String
        Get
            TabSQL = msSQL
        End Get
        Set(ByVal Value As String)
            ' The restore copy is taken only while msRestoreSQL is empty, so the first non-empty
            ' SQL fixes it and later assignments leave it alone. The copy keeps the raw value's
            ' line breaks. Example: "<SQL>a=1</SQL>" gives the restore text
            ' "<RestoreSQL>a=1</RestoreSQL>".
            If (Len(Value) > 0) And (Len(msRestoreSQL) = 0) Then
                msRestoreSQL = Replace(Value, "<SQL>", "<RestoreSQL>")
                msRestoreSQL = Replace(msRestoreSQL, "</SQL>", "</RestoreSQL>")
            End If
            msSQL = Replace(Value, vbCrLf, "")
        End Set
    End Property

    Public Property TabRestoreSQL() As String
        Get
            TabRestoreSQL = msRestoreSQL
        End Get
        Set(ByVal Value As String)
            ' Assigning here replaces whatever TabSQL seeded. Clearing it lets the next non-empty
            ' TabSQL seed it again.
            msRestoreSQL = Replace(Value, vbCrLf, "")
        End Set
    End Property

    Public Property TabReportID() As Short
        Get
            TabReportID = miTabReportID
        End Get
        Set(ByVal Value As Short)
            miTabReportID = Value
        End Set
    End Property

    Public Property TabDirty() As Boolean
        Get
            TabDirty = mbTabDirty
        End Get
        Set(ByVal Value As Boolean)
            mbTabDirty = Value
        End Set
    End Property

    Public Property TabMostRecentRecords() As Short
        Get
            TabMostRecentRecords = miTabMostRecentRecords
        End Get
        Set(ByVal Value As Short)
            miTabMostRecentRecords = Value
        End Set
    End Property

    Public Property HideColumns() As Boolean
        Get
            HideColumns = mbHideColumns
        End Get
        Set(ByVal Value As Boolean)
            mbHideColumns = Value
        End Set
    End Property

    Public Property ReportColumnNumber() As Short
        Get
            ReportColumnNumber = miReportColumnNumber
        End Get
        Set(ByVal Value As Short)
            miReportColumnNumber = Value
        End Set
    End Property
    Public Property TabXML_Exclude() As String
        Get
            TabXML_Exclude = msXML_Exclude
        End Get
        Set(ByVal Value As String)
            ' Replace is called on the value itself, so the value must not be Nothing. CRLF pairs
            ' are removed as in TabXML.
            msXML_Exclude = Value.Replace("" + Chr(13) + Chr(10), "")

        End Set
    End Property

    Public Property TabSQL_Exclude() As String
        Get
            TabSQL_Exclude = msSQL_Exclude
        End Get
        Set(ByVal Value As String)
            ' Seeds msRestoreSQL_Exclude the same way TabSQL seeds msRestoreSQL, and only while it
            ' is still empty.
            If (Len(Value) > 0) And (Len(msRestoreSQL_Exclude) = 0) Then
                msRestoreSQL_Exclude = Replace(Value, "<SQL>", "<RestoreSQL>")
                msRestoreSQL_Exclude = Replace(msRestoreSQL_Exclude, "</SQL>", "</RestoreSQL>")
            End If
            msSQL_Exclude = Value.Replace("" + Chr(13) + Chr(10), "")
        End Set
    End Property

    Public Property TabRestoreSQL_Exclude() As String
        Get
            TabRestoreSQL_Exclude = msRestoreSQL_Exclude
        End Get
        Set(ByVal Value As String)
            ' Stored exactly as given, without the CRLF removal the other restore setters apply.
            msRestoreSQL_Exclude = Value
        End Set
    End Property

    Public Property SelectedSQLs() As ZALRONIXSelectedSQLs
        Get
            SelectedSQLs = mcSelectedSQLs
        End Get
        Set(ByVal Value As ZALRONIXSelectedSQLs)
            mcSelectedSQLs = Value
        End Set
    End Property

    Public ReadOnly Property Key() As String
        'key for table name in tabs collection
        Get
            Key = msTabName
        End Get

    End Property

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

    Public Property NumberOfTimes() As Short
        Get
            NumberOfTimes = miNumberOfTimes
        End Get
        Set(ByVal Value As Short)
            miNumberOfTimes = Value
        End Set
    End Property

    Public Property NumberOfTimesFilterIndex() As Short
        Get
            NumberOfTimesFilterIndex = miNumberOfTimesFilterIndex
        End Get
        Set(ByVal Value As Short)
            miNumberOfTimesFilterIndex = Value
        End Set
    End Property

    Public Property TempTableName() As String
        Get
            TempTableName = msTempTableName
        End Get
        Set(ByVal Value As String)
            msTempTableName = Value
        End Set
    End Property

    Public Property EntryYearAgo() As Short
        Get
            EntryYearAgo = miEntryYearAgo
        End Get
        Set(ByVal Value As Short)
            miEntryYearAgo = Value
        End Set
    End Property

    Public Property EntryMonthAgo() As Short
        Get
            EntryMonthAgo = miEntryMonthAgo
        End Get
        Set(ByVal Value As Short)
            miEntryMonthAgo = Value
        End Set
    End Property
    Public Property EntryDayAgo() As Short
        Get
            EntryDayAgo = miEntryDayAgo
        End Get
        Set(ByVal Value As Short)
            miEntryDayAgo = Value
        End Set
    End Property

    Public Property EntryNumber() As Short
        Get
            EntryNumber = miEntryNumber
        End Get
        Set(ByVal Value As Short)
            miEntryNumber = Value
        End Set
    End Property

    Public Property EntrySelected() As Boolean
        Get
            EntrySelected = mbSelectedEntry
        End Get
        Set(ByVal Value As Boolean)
            mbSelectedEntry = Value
        End Set
    End Property

    Public Property EntryFilter() As Short
        Get
            EntryFilter = miEntryFilter
        End Get
        Set(ByVal Value As Short)
            miEntryFilter = Value
        End Set
    End Property

    Public Property EntryFilterData() As String
        Get
            EntryFilterData = msEntryFilterData
        End Get
        Set(ByVal Value As String)
            msEntryFilterData = Value
        End Set
    End Property

    Public Property EntryDateType() As Short
        Get
            EntryDateType = miEntryDateType
        End Get
        Set(ByVal Value As Short)
            miEntryDateType = Value
        End Set
    End Property

    Public Property EntryFilterName() As String
        Get
            EntryFilterName = msEntryFilterName
        End Get
        Set(ByVal Value As String)
            msEntryFilterName = Value
        End Set
    End Property

    Public Property LabEntryIndex() As Short
        Get
            LabEntryIndex = miLabEntryIndex
        End Get
        Set(ByVal Value As Short)
            miLabEntryIndex = Value
        End Set
    End Property

    Public Property NGApplicationTab() As Integer
        Get
            ' Not stored per tab: it reads and writes glNGApplication, which is declared outside
            ' this class, so a value set through one tab is seen by every other reader of that
            ' variable.
            NGApplicationTab = glNGApplication
        End Get
        Set(ByVal Value As Integer)
            glNGApplication = Value
        End Set
    End Property

    ''' <summary>
    ''' Checks groups of state in a fixed order and stops after the first group that holds anything.
    ''' The order is: columns (selected, carrying XML, SQL or restore text, or a field or date
    ''' filter above zero), selected SQLs, tab and exclude strings, cross-reference SQL, code text,
    ''' before and after dates, patient flags, Active, the count filter index, the most-recent
    ''' count, and finally TabDirty. A fresh tab with no settings returns False.
    ''' </summary>
    Public Function Dirty() As Boolean
        Dim cColumn As ZALRONIXColumn
        Dirty = False
        For Each cColumn In Columns
            If cColumn.SelectedTabColumn Or Len(cColumn.XML) > 0 Or _
               Len(cColumn.SQL) > 0 Or Len(cColumn.RestoreSQL) > 0 Or cColumn.FieldFilter_Renamed > 0 _
               Or cColumn.FieldFilterDate_Renamed > 0 Then

                Dirty = True

            End If
        Next 'cColumn
        cColumn = Nothing

        If Dirty Then
            Exit Function
        End If

        If Not mcSelectedSQLs Is Nothing Then
            Dim cSelectedSQL As ZALRONIXSelectedSQL
            For Each cSelectedSQL In mcSelectedSQLs
                If Len(cSelectedSQL.RestoreSQL) > 0 Or Len(cSelectedSQL.SQL) > 0 Or Len(cSelectedSQL.XML) > 0 Then
                    Dirty = True
                End If
            Next cSelectedSQL
            cSelectedSQL = Nothing
        End If

        If Dirty Then Exit Function

        Dirty = Len(msSQL) > 0 Or Len(msRestoreSQL) > 0 Or Len(msXML_Exclude) > 0 Or Len(msSQL_Exclude) > 0 Or Len(msRestoreSQL_Exclude) > 0
        If Dirty Then Exit Function

        Dirty = Len(msSQL_XREF) > 0 Or Len(msRestoreSQL_XREF) > 0 Or Len(msXML_Exclude) > 0 Or Len(msSQL_Exclude) > 0 Or Len(msRestoreSQL_Exclude) > 0
        If Dirty Then Exit Function

        Dirty = Len(msCode) > 0 Or Len(msCodeDesc) > 0
        If Dirty Then Exit Function

        Dirty = Len(msBeforeAfterDate) > 0 Or Len(msBeforeAfterDateNot) > 0
        If Dirty Then Exit Function

        Dirty = mbPatientHaveHad Or mbPatientHaveNotHad Or mbPatientHaveNeverHad
        If Dirty Then Exit Function

        Dirty = miActive > 0
        If Dirty Then Exit Function

        Dirty = miNumberOfTimesFilterIndex > 0
        If Dirty Then Exit Function

        Dirty = miTabMostRecentRecords > 0
        If Dirty Then Exit Function

        Dirty = mbTabDirty

    End Function

#End Region

#Region "SUBS & FUNCTIONS"

    ''' <summary>
    ''' Creates the three owned collections so that the dirty checks and TabFilterSQLWhere have
    ''' something to iterate; setting Columns to Nothing afterwards would make their loops fail.
    ''' </summary>
    Public Sub New()
        mcColumns = New ZALRONIXColumns
        mcPKs = New NGEMRCPKs
        mcSelectedSQLs = New ZALRONIXSelectedSQLs
    End Sub

    ''' <summary>
    ''' Passes the year, month and day offsets to Utility.ConvertDate. When the flag is True, the
    ''' result is also run through ConvertDateToString. The flag is ByRef but is never changed here.
    ''' </summary>
    Public Function DateVariable(Optional ByRef blnConvertDateToString As Boolean = False) As String

        If blnConvertDateToString Then
            DateVariable = mobjUtility.ConvertDateToString(mobjUtility.ConvertDate(miYearAgo, miMonthAgo, miDayAgo))
        Else
            DateVariable = mobjUtility.ConvertDate(miYearAgo, miMonthAgo, miDayAgo)
        End If

    End Function

    ''' <summary>
    ''' Returns a space-padded SQL comparison for the count filter index; for example, 3 gives "
    ''' &gt; ". Index 0 returns Nothing, while an index outside 0 to 6 falls through to the initial
    ''' empty string.
    ''' </summary>
    Public Function NumberOfTimesFilter() As String
        NumberOfTimesFilter = Space(0)
        Select Case miNumberOfTimesFilterIndex
            Case 0
                NumberOfTimesFilter = Nothing
            Case 1
                NumberOfTimesFilter = " = "
            Case 2
                NumberOfTimesFilter = " <> "
            Case 3
                NumberOfTimesFilter = " > "
            Case 4
                NumberOfTimesFilter = " < "
            Case 5
                NumberOfTimesFilter = " >= "
            Case 6
                NumberOfTimesFilter = " <= "
        End Select
    End Function


    ''' <summary>
    ''' Narrower than Dirty. A column counts only when it is selected, carries XML, SQL or restore
    ''' text, has a non-empty FieldValue with a filter operator above zero, or has a From or To
    ''' value with a date filter above zero. Selected SQLs, cross-reference text and TabDirty are
    ''' not consulted.
    ''' </summary>
    Public Function DirtyTabFilter() As Boolean
        Dim c As ZALRONIXColumn
        For Each c In Columns
            If c.SelectedTabColumn Or Len(c.XML) > 0 Or Len(c.SQL) > 0 Or Len(c.RestoreSQL) > 0 Or _
                (c.FieldValue <> "" And c.FieldFilter_Renamed > 0) Or _
                ((c.FieldValueFrom <> "" Or c.FieldValueTo <> "") And c.FieldFilterDate_Renamed > 0) Then
                DirtyTabFilter = True
            End If
        Next
        c = Nothing

        ' Tab-level SQL, code, date and patient-flag checks apply only to tabs named exactly
        ' "Allergy" or "Laboratory". The Active, count-index and most-recent checks below apply to
        ' every tab.
        If (TabName = "Allergy" Or TabName = "Laboratory") Then

            If Not DirtyTabFilter Then DirtyTabFilter = Len(msSQL) > 0 Or Len(msRestoreSQL) > 0 Or Len(msXML_Exclude) > 0 Or Len(msSQL_Exclude) > 0 Or Len(msRestoreSQL_Exclude) > 0

            If Not DirtyTabFilter Then DirtyTabFilter = Len(msCode) > 0 Or Len(msCodeDesc) > 0
            If Not DirtyTabFilter Then DirtyTabFilter = Len(msBeforeAfterDate) > 0 Or Len(msBeforeAfterDateNot) > 0
            If Not DirtyTabFilter Then DirtyTabFilter = mbPatientHaveHad Or mbPatientHaveNotHad Or mbPatientHaveNeverHad

        End If

        If Not DirtyTabFilter Then DirtyTabFilter = miActive > 0
        If Not DirtyTabFilter Then DirtyTabFilter = miNumberOfTimesFilterIndex > 0
        If Not DirtyTabFilter Then DirtyTabFilter = miTabMostRecentRecords > 0
        DirtyTabFilter = DirtyTabFilter

    End Function


    ''' <summary>
    ''' Each piece is prefixed with " AND ", so a non-empty result always starts with " AND " and
    ''' can be appended to an existing condition; if no pieces are found, the result is an empty
    ''' string. Example: one column returning "x = 1" plus TabSQL "&lt;SQL&gt;y = 2&lt;/SQL&gt;"
    ''' produce " AND x = 1 AND  y = 2 ".
    ''' </summary>
    Public Function TabFilterSQLWhere() As String
        Dim c As ZALRONIXColumn
        TabFilterSQLWhere = Space(0)
        Dim sSQL As String = Space(0)

        For Each c In Columns
            sSQL = c.SQLWhere()
            If sSQL.Length > 0 Then
                TabFilterSQLWhere = TabFilterSQLWhere & " AND " & sSQL
            End If
        Next

        If Len(TabSQL) > 0 Then
            ' The tags become spaces rather than being removed, so the embedded text stays
            ' separated from the AND.
            TabFilterSQLWhere = TabFilterSQLWhere & " AND " & TabSQL.Replace("<SQL>", " ").Replace("</SQL>", " ")
        End If
        If Len(TabSQL_Exclude) > 0 Then
            TabFilterSQLWhere = TabFilterSQLWhere & " AND " & TabSQL_Exclude.Replace("<SQL>", " ").Replace("</SQL>", " ")
        End If

    End Function

    Public Property LogicalGroupMember() As Boolean
        Get
            LogicalGroupMember = mbLogicalGroupMember
        End Get
        Set(ByVal Value As Boolean)
            mbLogicalGroupMember = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when any selected SQL entry carries SQL, restore SQL or XML text, or has any of
    ''' its three patient flags set. Returns False when the collection is Nothing or empty. Columns
    ''' and tab-level strings play no part.
    ''' </summary>
    Public Function DirtyLogicalGroup() As Boolean
        Dim bPKHave As Boolean = False
        Dim bPKExist As Boolean = False

        If Not mcSelectedSQLs Is Nothing Then
            Dim cSelectedSQL As ZALRONIXSelectedSQL
            For Each cSelectedSQL In mcSelectedSQLs
                If Len(cSelectedSQL.RestoreSQL) > 0 Or Len(cSelectedSQL.SQL) > 0 Or Len(cSelectedSQL.XML) > 0 Then
                    bPKExist = True
                End If
                If cSelectedSQL.PatientHaveHad Or cSelectedSQL.PatientHaveNeverHad Or cSelectedSQL.PatientHaveNotHad Then
                    bPKExist = True
                End If
            Next 'cSelectedSQL
            cSelectedSQL = Nothing
        End If

        If bPKExist Then Return bPKExist

        Return bPKExist

    End Function

    Public Property TabXML_XREF() As String
        Get
            TabXML_XREF = msXML_XREF
        End Get
        Set(ByVal Value As String)
            msXML_XREF = Replace(Value, vbCrLf, "")
        End Set
    End Property

    Public Property TabSQL_XREF() As String
        Get
            TabSQL_XREF = msSQL_XREF
        End Get
        Set(ByVal Value As String)
            ' Seeds the cross-reference restore text from the first non-empty value, the same way
            ' TabSQL does for the main set.
            If (Len(Value) > 0) And (Len(msRestoreSQL_XREF) = 0) Then
                msRestoreSQL_XREF = Replace(Value, "<SQL>", "<RestoreSQL>")
                msRestoreSQL_XREF = Replace(msRestoreSQL_XREF, "</SQL>", "</RestoreSQL>")
            End If
            msSQL_XREF = Replace(Value, vbCrLf, "")
        End Set
    End Property

    Public Property TabRestoreSQL_XREF() As String
        Get
            TabRestoreSQL_XREF = msRestoreSQL_XREF
        End Get
        Set(ByVal Value As String)
            msRestoreSQL_XREF = Replace(Value, vbCrLf, "")
        End Set
    End Property

    Public Property OrderTypeSelect() As OrderType
        Get
            Return meOrderType
        End Get
        Set(value As OrderType)
            meOrderType = value
        End Set
    End Property

#End Region

End Class
