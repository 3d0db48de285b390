' Builds the SQL text for patient reports. It appends hidden drill-through ID columns to a report
' column array. It turns the filters on the global column array gacColumns into a WHERE fragment
' in gcTrans.Where, formatting each predicate by column type, operator and database engine. It
' also writes the CREATE TABLE and INSERT ... SELECT statements for a diagnosis temp table from
' the Diagnosis tab's selected columns. CreateSQLWhereExp and FormatSQLWhereExp share a running
' element counter: the first predicate opens " AND (" and the caller closes it. DiagnosisColumns
' is called twice and lists columns in the same order as the INSERT column list, so the positions
' stay aligned.
#Region "Option Statements"

Option Strict Off
Option Explicit On

#End Region

#Region "Imports Statements"

#End Region

Partial Module modPatient

#Region "Declarations"

#End Region

#Region "Patient Tab"

    ''' <summary>
    ''' Appends one or two hidden drill columns after the last element of acColumns, growing the
    ''' array with ReDim Preserve, and returns the index of the last column it added, not a count.
    ''' Example: with 5 existing elements, PersonID goes to index 5 and PracticeID to index 6, so it
    ''' returns 6. With blnSPReport True only PersonID is added and it returns 5. On error it logs
    ''' and returns whatever index had been reached.
    ''' </summary>
    Function DemographicsHiddenColumns(ByVal sTmpTblName As String, ByRef acColumns() As Epm.Components.Reports.Columns.MITAREXReportColumns, ByRef blnSPReport As Boolean) As Short
        On Error GoTo Err_

        Dim ColumnsIndex As Short

        ' Length is one past the highest index, so it is the first free slot after ReDim Preserve
        ' grows the array by one.
        ColumnsIndex = acColumns.Length
        ReDim Preserve acColumns(ColumnsIndex)

        acColumns(ColumnsIndex) = New Epm.Components.Reports.Columns.MITAREXReportColumns
        With acColumns(ColumnsIndex)
            .ColumnName = "PersonID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeNumber
            ' The filter column is qualified with the temp table name, so filters on this column
            ' hit that table's person_id.
            .FilterColumn = sTmpTblName & ".person_id"
            .ColumnAlias = 205
            .DrillColumn = True
        End With

        '### Schema 19 patients there is no practice_id in tmppatientdemos
        If Not blnSPReport Then
            ' The practice column takes the next slot, and only when blnSPReport is False.
            ColumnsIndex = ColumnsIndex + 1
            ReDim Preserve acColumns(ColumnsIndex)
            acColumns(ColumnsIndex) = New Epm.Components.Reports.Columns.MITAREXReportColumns
            With acColumns(ColumnsIndex)
                .ColumnName = "PracticeID (Hidden)"
                .ColumnWidth = -1
                .ColumnType = Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeNone
                .FilterColumn = sTmpTblName & ".practice_id"
                .DrillColumn = True
            End With
        End If

TheExit:
        DemographicsHiddenColumns = ColumnsIndex
        Exit Function
Err_:
        ' The source is tagged before logging, and Resume TheExit still returns the current index
        ' instead of raising.
        Err.Source = "modPatient.DemographicsHiddenColumns"
        WriteErrorLog(Err(), "")
        Resume TheExit
    End Function

#End Region

#Region "Standard WHERE"

    ''' <summary>
    ''' Walks gacColumns and builds one predicate for each column that has a filter operator and
    ''' filter column, or that is marked NotAndNot. Each predicate is appended to gcTrans.Where.
    ''' intElementNumber tells FormatSQLWhereExp whether it is writing the first element, which
    ''' opens " AND (", or a later one, which gets its own connector. Example: two filtered columns
    ''' give " AND (a = 'x'  AND b = 'y' ) ".
    ''' </summary>
    Public Sub CreateSQLWhereExp()

#Region "Declarations"

        Dim sElement As String
        Dim intElementNumber As Short
        Dim lngColumnIndex As Short

        sElement = String.Empty

#End Region

        ' The loop starts at index 1, so element 0 of gacColumns is never turned into a filter.
        For lngColumnIndex = 1 To mobjUtility.GetUpper(gacColumns)

            sElement = String.Empty

            '### In a standard (not SP) report, if there are no filters, don't create a WHERE
            If (gacColumns(lngColumnIndex).FilterExp <> 0 And gacColumns(lngColumnIndex).FilterColumn <> vbNullString) _
               Or (gacColumns(lngColumnIndex).ANDOR = Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR.NotAndNot) Then

                ' TypeNone columns are skipped and do not advance the element counter, so they
                ' never open the parenthesis.
                Select Case gacColumns(lngColumnIndex).FilterType
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeNone
                        '### Do nothing

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeText, _
                         Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeChar, _
                         Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypePick, _
                         Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeNumber, _
                         Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeMoney, _
                         Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeDate

                        ' Predicates are only added while gcReport.Where is empty; otherwise every
                        ' column is passed over and no parenthesis is opened.
                        If (gcReport.Where.Length = 0) Then

                            ' Only NotAndNot columns pass their NegativeFilterData, which
                            ' FormatSQLWhereExp reads as a create_timestamp date range to exclude.
                            If gacColumns(lngColumnIndex).ANDOR = Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR.NotAndNot Then
                                sElement = FormatSQLWhereExp(gacColumns(lngColumnIndex).FilterData, gacColumns(lngColumnIndex).FilterExp, _
                                                                gacColumns(lngColumnIndex).FilterType, gacColumns(lngColumnIndex).FilterColumn, _
                                                                gacColumns(lngColumnIndex).ANDOR, intElementNumber, gacColumns(lngColumnIndex).TableName, _
                                                                gacColumns(lngColumnIndex).NegativeFilterData)
                            Else
                                sElement = FormatSQLWhereExp(gacColumns(lngColumnIndex).FilterData, gacColumns(lngColumnIndex).FilterExp, _
                                                                gacColumns(lngColumnIndex).FilterType, gacColumns(lngColumnIndex).FilterColumn, _
                                                                gacColumns(lngColumnIndex).ANDOR, intElementNumber, gacColumns(lngColumnIndex).TableName, "")
                            End If
                            ' The counter advances even when sElement is only a connector, so the
                            ' later closing parenthesis still matches the opening one.
                            intElementNumber = intElementNumber + 1

                            '## 20040326 - Add to the gcTrans.Where so we can see is WHERE was truncated.
                            gcTrans.Where = gcTrans.Where & sElement

                        End If
                End Select
            End If
        Next lngColumnIndex

        ' This closes the parenthesis opened by the first element. If no element was added,
        ' nothing was opened and nothing is appended.
        If intElementNumber > 0 Then
            gcTrans.Where = gcTrans.Where & " ) "
        End If

    End Sub

    ''' <summary>
    ''' Returns a connector followed by a predicate for one filter. The connector is " AND (" for
    ''' element 0, " AND " or " OR " for later elements. The predicate is a left-hand column
    ''' expression chosen by yType and yExp, then a quoted or numeric literal. Between, In and Not
    ''' In build their own right-hand side. For NotAndNot the predicate is wrapped in NOT and may
    ''' gain an excluded create_timestamp range.
    ''' </summary>
    Private Function FormatSQLWhereExp(ByVal sData As String, ByVal yExp As Byte, ByVal yType As Byte, ByVal sColumn As String, ByVal eSQL_ANDOR As Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR, ByVal intElementNumber As Integer, ByVal sTableName As String, Optional ByVal sNegativeData As String = "") As String

#Region "Declarations"

        Dim sWhere, sWhereExp, sFirstDate, sSecondDate, sNegativeWhereExp As String

        sFirstDate = String.Empty
        sSecondDate = String.Empty
        sWhere = String.Empty
        sWhereExp = String.Empty
        sNegativeWhereExp = String.Empty

#End Region

        '### Standard report
        sData = mobjUtility.ReplaceAllOnce(sData, "'", "''")

        ' A value of "0" or "," counts as no data. Numeric types turn the empty value back into
        ' "0" further down.
        If Trim(sData) = "0" Or Trim(sData) = "," Then
            sData = ""
        End If

        If intElementNumber > 0 Then

            Select Case eSQL_ANDOR
                Case Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR.AndAnd, Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR.NotAndNot
                    sWhereExp = " AND "

                Case Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR.OrOr
                    sWhereExp = " OR "

                ' For any other ANDOR value the " AND " is placed in sWhere rather than sWhereExp.
                ' Each unsupported-operator branch that resets sWhere to empty therefore drops
                ' this connector as well.
                Case Else
                    sWhere = " AND "
            End Select
        Else
            ' The first element opens a parenthesis, which CreateSQLWhereExp closes once all
            ' columns are processed.
            sWhereExp = " AND ("
        End If

        Select Case yType

            ' Dates are compared as text. On SQL Server, Equals, Ge and Le use convert style 112
            ' (yyyymmdd), while the other operators compare the raw isnull value. On Oracle every
            ' operator uses to_char(...,'yyyymmdd'). Neither engine branch is taken for any other
            ' DBMS value, which leaves sWhere holding only any earlier connector.
            Case Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeDate
                Select Case yExp
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.EqualsEquals
                        If gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSqlServer Then
                            sWhere = sWhere & " convert(varchar,isnull(" & sColumn & ",''),112) = "
                        ElseIf gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ORACLE Then
                            sWhere = sWhere & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') = "
                        End If
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.DoesNotEqual
                        If gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSqlServer Then
                            sWhere = sWhere & "isnull(" & sColumn & ",'') <> "
                        ElseIf gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ORACLE Then
                            sWhere = sWhere & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') <> "
                        End If
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.GreaterThan
                        If gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSqlServer Then
                            sWhere = sWhere & "isnull(" & sColumn & ",'') > "
                        ElseIf gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ORACLE Then
                            sWhere = sWhere & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') > "
                        End If
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.LessThan
                        If gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSqlServer Then
                            sWhere = sWhere & "isnull(" & sColumn & ",'') < "
                        ElseIf gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ORACLE Then
                            sWhere = sWhere & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') < "
                        End If

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Ge
                        If gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSqlServer Then
                            sWhere = sWhere & " convert(varchar,isnull(" & sColumn & ",''),112) >= "
                        ElseIf gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ORACLE Then
                            sWhere = sWhere & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') >= "
                        End If
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Le
                        If gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSqlServer Then
                            sWhere = sWhere & " convert(varchar,isnull(" & sColumn & ",''),112) <= "
                        ElseIf gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ORACLE Then
                            sWhere = sWhere & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') <= "
                        End If

                    ' Between splits sData into two bounds. On SQL Server the upper bound gets "
                    ' 23:59:59.999", so rows from any time on the last day are included. On Oracle
                    ' both bounds go through ConvertDateToString and are compared with the
                    ' yyyymmdd text of the column.
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Between
                        mobjUtility.ParseDate(sData, sFirstDate, sSecondDate)
                        If gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSqlServer Then
                            'TTP # 46310
                            sWhere = sWhere & "(isnull(" & sColumn & ",'') >= '" & sFirstDate & "' AND isnull(" & sColumn & ",'') <= '" & sSecondDate & " 23:59:59.999')"
                        ElseIf gobjODBC.DBMS = Epm.Components.Odbc.DBMSList.ORACLE Then
                            sWhere = sWhere & "(isnull(to_char(" & sColumn & ",'yyyymmdd'),'') >= '" & mobjUtility.ConvertDateToString(sFirstDate) & "' AND isnull(to_char(" & sColumn & ",'yyyymmdd'),'') <= '" & mobjUtility.ConvertDateToString(sSecondDate) & "')"
                        End If

                    ' An operator not handled for dates clears the predicate, so only the
                    ' connector in sWhereExp is returned.
                    Case Else
                        sWhere = String.Empty
                End Select

            Case Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeText, _
                 Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeChar, _
                 Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeCustom

                ' Text-like columns are compared after trimming both sides, with NULL treated as
                ' an empty string, so NULL rows match an empty filter value.
                Select Case yExp
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.EqualsEquals
                        sWhere = sWhere & "rtrim(ltrim(isnull(" & sColumn & ",''))) = "

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.DoesNotEqual
                        sWhere = sWhere & "rtrim(ltrim(isnull(" & sColumn & ",''))) <> "

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.GreaterThan
                        sWhere = sWhere & "rtrim(ltrim(isnull(" & sColumn & ",''))) > "

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.LessThan
                        sWhere = sWhere & "rtrim(ltrim(isnull(" & sColumn & ",''))) < "

                    ' StartsWith and Contains both end in "Like ". The wildcard pattern is added
                    ' later, after checking that the text ends in LIKE and which operator was
                    ' used.
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.StartsWith, _
                         Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Contains
                        'Info: Concat the 'LIKE' exp the reflect LIKE 'data%' for StartsWith and LIKE '%data%' for Contains
                        sWhere = sWhere & "rtrim(ltrim(isnull(" & sColumn & ",''))) " & "Like "

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Ge
                        sWhere = sWhere & "rtrim(ltrim(isnull(" & sColumn & ",''))) >= "

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Le
                        sWhere = sWhere & "rtrim(ltrim(isnull(" & sColumn & ",''))) <= "

                    ' Inside this branch yType is never TypeDate, so the Else path is the one
                    ' taken. Unlike the date case, no end-of-day time is added to the upper bound.
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Between
                        mobjUtility.ParseDate(sData, sFirstDate, sSecondDate)

                        If yType = Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeDate Then
                            sWhere = sWhere & "(isnull(" & sColumn & ",'') >= '" & sFirstDate & "' AND isnull(" & sColumn & ",'') <= '" & sSecondDate & "')"
                        Else
                            sWhere = sWhere & "(isnull(" & sColumn & ",'') >= '" & sFirstDate & "' AND isnull(" & sColumn & ",'') <= '" & sSecondDate & "')"
                        End If

                    ' The IN list is produced by ParseIN from the raw data and the column type,
                    ' and this case supplies its own closing parenthesis.
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.InExp
                        sWhere = sWhere & "rtrim(ltrim(isnull(" & sColumn & ",''))) IN (" & mobjUtility.ParseIN(sData, yType) & ")"

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.NotInExp
                        sWhere = sWhere & "rtrim(ltrim(isnull(" & sColumn & ",''))) Not IN (" & mobjUtility.ParseIN(sData, yType) & ")"

                    Case Else
                        sWhere = String.Empty
                End Select

            Case Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeMoney, _
                 Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeNumber, _
                 Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypePick

                ' Empty numeric data becomes "0". A filter cleared above because it was "0" or ","
                ' therefore compares against zero.
                If sData = "" Then
                    sData = CStr(0)
                End If

                Select Case yExp
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.EqualsEquals
                        ' The ODBC escape functions trim the column and convert it to SQL_NUMERIC,
                        ' with NULL becoming 0. NULL rows therefore behave as zero in every
                        ' comparison.
                        sWhere = sWhere & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) = "
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.DoesNotEqual
                        If Len(sData) = 0 Then
                            sWhere = sWhere & " NOT " & sColumn & " IS NULL "
                        Else
                            sWhere = sWhere & "isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) <> "
                        End If

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.GreaterThan
                        sWhere = sWhere & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) > "
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.LessThan
                        sWhere = sWhere & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) < "

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Ge
                        sWhere = sWhere & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) >= "
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Le
                        sWhere = sWhere & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) <= "
                        '*** Changes start for completion TTP #45380
                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.InExp
                        sWhere = sWhere & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) IN (" & mobjUtility.ParseIN(sData, yType) & ")"

                    Case Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.NotInExp
                        sWhere = sWhere & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) Not IN (" & mobjUtility.ParseIN(sData, yType) & ")"

                        '*** Changes end for completion TTP #45380
                    Case Else
                        sWhere = String.Empty

                End Select
            Case Else
                sWhere = String.Empty
        End Select

        ' Between, In and Not In have already written their right-hand side, so only the other
        ' operators get a literal appended here.
        If yExp <> Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Between And _
           yExp <> Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.InExp And _
           yExp <> Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.NotInExp Then
            '*** Changes start for completion TTP #45380
            Select Case yType
                Case Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeText, _
                     Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeChar, _
                     Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeCustom, _
                     Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeDate
                    ' The last four characters of the trimmed predicate decide the LIKE pattern.
                    ' Example: Contains with data abc gives Like '%abc%', and StartsWith gives
                    ' Like 'abc%'.
                    If UCase(Microsoft.VisualBasic.Right(Trim(sWhere), 4)) = "LIKE" And yExp = Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.StartsWith Then
                        sWhere = sWhere & "'" & sData & "%' "
                    ElseIf UCase(Microsoft.VisualBasic.Right(Trim(sWhere), 4)) = "LIKE" And yExp = Epm.Components.Reports.Columns.MITAREXReportColumns.FILTER_EXPS.Contains Then
                        sWhere = sWhere & "'%" & sData & "%' "
                    Else
                        ' Dates and other text comparisons take the value as a quoted literal,
                        ' with quotes already doubled.
                        sWhere = sWhere & "'" & sData & "' "
                    End If
                Case Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeMoney, _
                     Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypeNumber, _
                     Epm.Components.Reports.Columns.MITAREXReportColumns.COLUMN_TYPES.TypePick
                    ' Numbers go through NumericFilterLiteral, which yields a bare number when the
                    ' text parses and a quoted string when it does not.
                    If Len(sData) > 0 Then
                        sWhere = sWhere & NumericFilterLiteral(sData) & " "
                    End If
                ' For any other type the predicate is cleared, including any connector held in
                ' sWhere.
                Case Else
                    sWhere = String.Empty
                    '*** Changes end for completion TTP #45380
            End Select
        End If
        ' NotAndNot negates the whole predicate and may add an exclusion on the row's create
        ' timestamp.
        If eSQL_ANDOR = Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR.NotAndNot Then

            If Not String.IsNullOrEmpty(sNegativeData) Then sNegativeData = sNegativeData.Replace("'", "''")
            ' sNegativeData is read as a date range. Both bounds must be non-empty before the
            ' timestamp exclusion is added.
            mobjUtility.ParseDate(sNegativeData, sFirstDate, sSecondDate)

            If Not String.IsNullOrEmpty(sWhere) Then
                sNegativeWhereExp = sNegativeWhereExp & " NOT " & sWhere
            End If
            ' The range is applied to sTableName.create_timestamp and reaches to the end of the
            ' second day. The result reads like " NOT a = 'x'  AND  NOT (t.create_timestamp >=
            ' 'd1'  AND ... <= 'd2 23:59:59.999')".
            If Not String.IsNullOrEmpty(sFirstDate) And Not String.IsNullOrEmpty(sSecondDate) Then
                If sNegativeWhereExp.Length > 0 Then sNegativeWhereExp = sNegativeWhereExp & " AND "
                sNegativeWhereExp = sNegativeWhereExp & " NOT (isnull(" & sTableName & ".create_timestamp,'') >= '" & sFirstDate & "' "
                sNegativeWhereExp = sNegativeWhereExp & " AND isnull(" & sTableName & ".create_timestamp,'') <= '" & sSecondDate & " 23:59:59.999')"
            End If
            ' The connector is always prefixed, so when both negative parts are empty the result
            ' is the connector alone.
            sNegativeWhereExp = sWhereExp & sNegativeWhereExp
            FormatSQLWhereExp = sNegativeWhereExp
        Else
            sWhere = sWhereExp & sWhere
            FormatSQLWhereExp = sWhere
        End If

    End Function

    ''' <summary>
    ''' Parses the text with invariant culture and Number style, which allows a sign, thousands
    ''' separators and a decimal point, and returns the canonical invariant form. Example: "
    ''' 1,234.50 " gives 1234.50. Text that does not parse is returned in single quotes exactly as
    ''' given.
    ''' </summary>
    Private Function NumericFilterLiteral(ByVal sData As String) As String
        Dim dValue As Decimal
        If Decimal.TryParse(Trim(sData), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, dValue) Then
            Return dValue.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "'" & sData & "'"
    End Function

    ''' <summary>
    ''' Produces two statements through the ByRef arguments: a CREATE TABLE with the full fixed set
    ''' of columns, and an INSERT ... SELECT that fills only the columns selected on the Diagnosis
    ''' tab. The optional columns in the INSERT list must stay in the same order as in
    ''' DiagnosisColumns, because the SELECT supplies values by position.
    ''' </summary>
    Private Sub DiagnosisTable(ByVal DiagnosisTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String)

#Region "Declarations"

        Dim sBSQL As String
        Dim PreQry As String 'alias

#End Region

        On Error GoTo Err_

        sBSQL = String.Empty

        '*** Changes start for completion TTP #45278 and TTP #45298
        CreateTableSQL = String.Empty
        InsertIntoSQL = String.Empty
        sBSQL = "create table " & DiagnosisTmpTbl & "  ("
        sBSQL = sBSQL & "person_id uniqueidentifier not null,enterprise_id char(10) null,practice_id char(10) null,"
        sBSQL = sBSQL & "enc_id uniqueidentifier null,uniq_id uniqueidentifier null,"
        sBSQL = sBSQL & "icd9cm_code_id varchar(50) null,severity_description varchar(200) null,status_description varchar(200) null,"
        sBSQL = sBSQL & "date_diagnosed varchar(50) null,date_resolved varchar(50) null, note varchar(1000) null, chronic_ind char(10) null,"
        sBSQL = sBSQL & "date_onset_sympt varchar(50) null,"
        sBSQL = sBSQL & "description varchar(1000) null, create_timestamp datetime null )"
        CreateTableSQL = sBSQL
        sBSQL = String.Empty

        sBSQL = "INSERT into " & DiagnosisTmpTbl & " " & _
                                "(person_id,enterprise_id,practice_id,enc_id,uniq_id"

        With gcReport.Tabs("Diagnosis")
            ' ColumnExists is checked before Item, so a column missing from the tab is skipped
            ' rather than looked up.
            If ColumnExists("icd9cm_code_id", .Columns) Then
                If .Columns.Item("icd9cm_code_id").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",icd9cm_code_id "
                End If
            End If
            If ColumnExists("description", .Columns) Then
                If .Columns.Item("description").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",description "
                End If
            End If
            If ColumnExists("date_onset_sympt", .Columns) Then
                If .Columns.Item("date_onset_sympt").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",date_onset_sympt "
                End If
            End If
            If ColumnExists("date_diagnosed", .Columns) Then
                If .Columns.Item("date_diagnosed").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",date_diagnosed "
                End If
            End If
            If ColumnExists("date_resolved", .Columns) Then
                If .Columns.Item("date_resolved").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",date_resolved "
                End If
            End If
            If ColumnExists("note", .Columns) Then
                If .Columns.Item("note").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",note "
                End If
            End If
            If ColumnExists("chronic_ind", .Columns) Then
                If .Columns.Item("chronic_ind").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",chronic_ind "
                End If
            End If
            If ColumnExists("severity_description", .Columns) Then
                If .Columns.Item("severity_description").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",severity_description "
                End If
            End If
            If ColumnExists("status_description", .Columns) Then
                If .Columns.Item("status_description").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",status_description "
                End If
            End If
            If ColumnExists("create_timestamp", .Columns) Then
                If .Columns.Item("create_timestamp").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",create_timestamp "
                End If
            End If
            ' The column list is closed and the SELECT and filters are attached only when the
            ' Diagnosis tab is Dirty.
            If .Dirty() Then
                ' "pd" matches the alias that DiagnosisSQL gives patient_diagnosis, so the filter
                ' helpers qualify their columns against it.
                PreQry = "pd"
                sBSQL = sBSQL & ")" & DiagnosisSQL()
                sBSQL = sBSQL & " WHERE 1 = 1 "

                ' Rows are limited to the report's practices and enterprise, and quotes in the
                ' enterprise ID are doubled before it is embedded.
                sBSQL = sBSQL & " AND pd.practice_id in (" & PracticesList() & ")"
                sBSQL = sBSQL & " AND pd.enterprise_id = '" & Replace(gcReport.EnterpriceID, "'", "''") & "'"

                '*** Changes start for completion TTP #45506
                If gcReport.Tabs("Providers").Dirty Then
                    sBSQL = sBSQL & " AND pd.enc_id IN (" & ProviderSQLGlobal() & ")"
                End If
                sBSQL = sBSQL & " " & DiagnosisWhereFilterSQL(PreQry, False)
                sBSQL = sBSQL & " " & DiagnosisWhereSelectedSQL(PreQry)
            End If
        End With

        ' Grouping by the fixed keys plus every selected column, added by DiagnosisColumns with
        ' its leading comma, collapses identical rows into one.
        sBSQL = sBSQL & " GROUP BY pd.person_id,pd.enterprise_id,pd.practice_id,pd.enc_id,uniq_id "

        sBSQL = sBSQL & DiagnosisColumns()

        InsertIntoSQL = sBSQL

TheExit:
        Exit Sub
Err_:
        Err.Source = "modPatient.DiagnosisTable"
        WriteErrorLog(Err(), "")
        Resume TheExit
    End Sub

    ''' <summary>
    ''' Returns the selected Diagnosis columns in the same fixed order as the INSERT list. Each
    ''' entry starts with a comma so it can follow a fixed column list. Most columns come from pd,
    ''' while the description, severity and status texts come from the joined master tables. Returns
    ''' an empty string when nothing is selected.
    ''' </summary>
    Private Function DiagnosisColumns() As String
        Dim sBSQL As String


        sBSQL = String.Empty

        With gcReport.Tabs("Diagnosis")
            If ColumnExists("icd9cm_code_id", .Columns) Then
                If .Columns.Item("icd9cm_code_id").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",pd.icd9cm_code_id "
                End If
            End If

            If ColumnExists("description", .Columns) Then
                If .Columns.Item("description").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",icd9cm_code_mstr.description "
                End If
            End If

            If ColumnExists("date_onset_sympt", .Columns) Then
                If .Columns.Item("date_onset_sympt").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",pd.date_onset_sympt "
                End If
            End If
            If ColumnExists("date_diagnosed", .Columns) Then
                If .Columns.Item("date_diagnosed").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",pd.date_diagnosed "
                End If
            End If
            If ColumnExists("date_resolved", .Columns) Then
                If .Columns.Item("date_resolved").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",pd.date_resolved "
                End If
            End If
            If ColumnExists("note", .Columns) Then
                If .Columns.Item("note").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",pd.note "
                End If
            End If
            If ColumnExists("chronic_ind", .Columns) Then
                If .Columns.Item("chronic_ind").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",pd.chronic_ind "
                End If
            End If
            If ColumnExists("severity_description", .Columns) Then
                If .Columns.Item("severity_description").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",diagnosis_severity_mstr.description "
                End If
            End If
            If ColumnExists("status_description", .Columns) Then
                If .Columns.Item("status_description").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",diagnosis_status_mstr.description "
                End If
            End If
            If ColumnExists("create_timestamp", .Columns) Then
                If .Columns.Item("create_timestamp").SelectedReportColumn = True Then
                    sBSQL = sBSQL & ",pd.create_timestamp "
                End If
            End If
        End With

        DiagnosisColumns = sBSQL

    End Function

    ''' <summary>
    ''' Builds the SELECT and FROM part of the diagnosis query. patient_diagnosis pd is inner-joined
    ''' to the code master, so rows whose code has no master entry are dropped. It can optionally
    ''' keep only each person's latest rows and only people with a given diagnosis count. Severity
    ''' and status use left joins, so rows missing those IDs are kept.
    ''' </summary>
    Private Function DiagnosisSQL() As String
        On Error GoTo Err_
        Dim sBSQL As String

        sBSQL = " SELECT pd.person_id,pd.enterprise_id,pd.practice_id,pd.enc_id,uniq_id  "

        sBSQL = sBSQL & DiagnosisColumns()

        sBSQL = sBSQL & " FROM "

        sBSQL = sBSQL & "  patient_diagnosis pd "

        sBSQL = sBSQL & " Inner Join icd9cm_code_mstr ON (pd.icd9cm_code_id = icd9cm_code_mstr.icd9cm_code_id )"

        With gcReport.Tabs("Diagnosis")
            '### MostRecent Filter and gap handling
            If .TabMostRecentRecords = 1 Then
                sBSQL = sBSQL & " Inner Join (select person_id, max(create_timestamp) create_time from patient_diagnosis "
                If Len(.TabSQL) > 0 Then
                    sBSQL = sBSQL & " Where patient_diagnosis.icd9cm_code_id in ( select icd9cm_code_id from (" & .TabSQL & ") my_dtable)"
                End If
                sBSQL = sBSQL & " group by person_id) as my_table "
                sBSQL = sBSQL & " ON (pd.person_id = my_table.person_id AND pd.create_timestamp = my_table.create_time)"

            End If

            sBSQL = sBSQL & " Left Join diagnosis_severity_mstr ON (pd.severity_id = diagnosis_severity_mstr.severity_id )"
            sBSQL = sBSQL & " Left Join diagnosis_status_mstr ON (pd.status_id = diagnosis_status_mstr.status_id)"

            ' The count join is added only when a count operator is chosen and the first selected
            ' SQL is empty. It counts all of a person's diagnoses in the listed practices and
            ' enterprise, not only the filtered codes. Example: with ">=" from NumberOfTimesFilter
            ' and NumberOfTimes 3, only people with at least 3 rows remain.
            If .NumberOfTimesFilterIndex > 0 AndAlso String.IsNullOrEmpty(.SelectedSQLs(0).SQL) Then
                sBSQL = sBSQL & " INNER JOIN (select person_id,count(*) pn From patient_diagnosis"
                sBSQL = sBSQL & " WHERE patient_diagnosis.practice_id in (" & PracticesList() & ")"
                sBSQL = sBSQL & " AND patient_diagnosis.enterprise_id = '" & Replace(gcReport.EnterpriceID, "'", "''") & "'"
                sBSQL = sBSQL & " Group by person_id Having count(*) " & .NumberOfTimesFilter() & " " & CStr(.NumberOfTimes) & " "
                sBSQL = sBSQL & " ) diagnosis_number "
                sBSQL = sBSQL & " ON (pd.person_id = diagnosis_number.person_id) "
            End If

        End With
TheExit:
        ' On error the handler resumes here, so the caller receives whatever SQL had been built up
        ' to that point.
        DiagnosisSQL = sBSQL
        '*** Changes end for completion TTP #45278 and TTP #45298
        Exit Function
Err_:
        Err.Source = "modPatient.DiagnosisSQL"
        WriteErrorLog(Err(), "")
        Resume TheExit
    End Function


#End Region


End Module
