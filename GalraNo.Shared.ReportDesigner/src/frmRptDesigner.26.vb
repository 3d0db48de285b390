Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.[Shared].MemClean
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.App
Imports GalraNo.[Shared].PersonLookup
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.[Shared].ReportLibrary
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm

    Private Sub AddFilterWhere(ByVal sWhere As String, ByVal iSQL As Short, ByVal iTabType As Short)
        Dim index As Short

        ' GROUP BY is looked for first, so when both clauses exist the filter goes before GROUP
        ' BY.
        index = InStr(UCase(macTransRptTS(iSQL).Sql), "GROUP BY")

        If index = 0 Then
            index = InStr(UCase(macTransRptTS(iSQL).Sql), "ORDER BY")
        End If

        If index > 0 Then
            'add the where clause before the group by or order by
            If InStr(UCase(macTransRptTS(iSQL).Sql), " WHERE") = 0 And UCase(Strings.Left(Trim(sWhere), 3)) = "AND" Then
                ' A leading AND becomes WHERE only when " WHERE" appears nowhere in the SQL,
                ' subqueries included. Mid from 4 drops the three letters. The trailing space
                ' keeps the condition apart from the keyword that follows.
                sWhere = " WHERE " & Mid(Trim(sWhere), 4) & " "
            End If
            ' The filter goes in front of the keyword, and everything from the keyword on is kept.
            ' E.g. " AND x=1" with "SELECT a FROM t ORDER BY a" gives "SELECT a FROM t  WHERE x=1
            ' ORDER BY a".
            macTransRptTS(iSQL).Sql = Strings.Left(macTransRptTS(iSQL).Sql, CInt(index) - 1) & sWhere & Strings.Right(macTransRptTS(iSQL).Sql, Len(macTransRptTS(iSQL).Sql) - CInt(index) + 1)
        Else
            'Added condition for Check Register Report
            'This report type does not have a where clause in the base sql
            If InStr(UCase(macTransRptTS(iSQL).Sql), " WHERE") = 0 And UCase(Strings.Left(Trim(sWhere), 3)) = "AND" Then
                ' The condition is appended at the end here, so no trailing space is needed.
                sWhere = " WHERE " & Mid(Trim(sWhere), 4)
            End If

            If iTabType = 94 Or iTabType = 95 Then 'Contact Type History and Multi Type Contact Report
                If Strings.Right(Trim(macTransRptTS(iSQL).Sql), 1) = ")" Then
                    ' The condition is placed just before the final ")" instead of after it.
                    macTransRptTS(iSQL).Sql = Strings.Left(macTransRptTS(iSQL).Sql, Len(Trim(macTransRptTS(iSQL).Sql)) - 1) & sWhere & ")"
                Else
                    macTransRptTS(iSQL).Sql = macTransRptTS(iSQL).Sql & sWhere
                End If
            Else
                macTransRptTS(iSQL).Sql = macTransRptTS(iSQL).Sql & sWhere
            End If


        End If
    End Sub


    ''' <summary>
    '''Determines if our Summary will be multi-Grid (Column being the grid header)
    ''' </summary>
    ''' <param name="iFilterColumn"></param>
    ''' <returns>Int that will be placed on the Columns object in the GridCollCategory property mcSections(6) property on Load</returns>
    ''' <remarks></remarks>
    Private Function MMSummaryReport(ByVal iFilterColumn As Integer) As Integer

        Dim iCnt As Integer
        Dim iSummaryColl As Integer

        iSummaryColl = -1
        ' There is no Exit For, so when several queries have type 7 the last one wins.
        For iCnt = 1 To UBound(macFilterSQL)
            If mayFilterSQLType(iCnt) = 7 Then
                iSummaryColl = iCnt
            End If
        Next
        ' get each col. index for report summary
        If iSummaryColl <> -1 AndAlso (macColumns(iFilterColumn).ColumnWidth <> 0 Or macColumns(iFilterColumn).ColumnGroupByName <> macColumns(iFilterColumn).FilterColumn) Then

            ' A visible column, or one whose group by name differs from its filter column, gets -1
            ' even when a type 7 query exists.
            iSummaryColl = -1

        End If
        Return iSummaryColl

    End Function

    ''' <summary>
    ''' Updates the base SQL of the grouped report queries so that group by fields
    ''' that have a detail column are replaced by null in the select and removed from the group by.
    ''' </summary>
    ''' <returns>True when the queries have been processed.</returns>
    ''' <remarks></remarks>
    Private Function MMFormatFilterSQLGroupBy() As Boolean

        Dim sGroupBy() As String
        Dim bChanged As Boolean              'true when a field of the current clause has been replaced
        Dim found As Boolean
        Dim sFind As Boolean
        Dim iPos As Short
        Dim iEndPos As Short
        Dim iGroupBy As Short
        Dim iSQLPos As Short
        Dim iFromPos As Short
        Dim iCommaPos As Short
        Dim iGroupByLen As Short
        Dim iDetail As Short
        Dim iSQL As Short
        Dim iCol As Short
        Dim iStartSearch As Short
        Dim sSubString1 As String
        Dim sSubString2 As String
        Dim sSelect As String
        Dim fResult As Boolean

        fResult = False

        ' With no filter queries there is nothing to rewrite, and the result is still True.
        If UBound(macFilterSQL) < 1 Then
            fResult = True
            Return fResult
        End If

        For iSQL = 1 To UBound(macFilterSQL)

            If (mayFilterSQLType(iSQL) = 7 Or mayFilterSQLType(iSQL) = 11) Then
                If macTransRptTS(iSQL).Sql <> vbNullString Then

                    For iDetail = 1 To UBound(macFilterColumns)
                        'if a group by exists and there is a corresponding detail column for the field
                        'then the field is replaced by null in the select and removed from the group by

                        If (macFilterColumns(iDetail).ColumnWidth = 0 Or macFilterColumns(iDetail).ColumnWidth = -1) Then
                            If macFilterColumns(iDetail).FilterData = vbNullString Then
                                If macFilterColumns(iDetail).ColumnGroupByName <> vbNullString Then

                                    Erase sGroupBy
                                    ' sGroupBy is rebuilt for each column and its element 0 is
                                    ' unused. A name without commas ends up as the single element
                                    ' 1.
                                    ReDim sGroupBy(1)

                                    iPos = 1
                                    If InStr(1, macFilterColumns(iDetail).ColumnGroupByName, "isnull", CompareMethod.Text) > 0 AndAlso InStr(1, macFilterColumns(iDetail).ColumnGroupByName, "isnull", CompareMethod.Text) < InStr(1, macFilterColumns(iDetail).ColumnGroupByName, ",") Then
                                        'make sure the comma is after isnull( 
                                        iEndPos = InStr(iPos, macFilterColumns(iDetail).ColumnGroupByName, ")")
                                        ' Commas inside isnull(...) are not split points. When
                                        ' "isnull" comes before the next comma, the split moves to the
                                        ' first comma after the next ")". E.g. "isnull(a.x,0),b.y"
                                        ' gives "isnull(a.x,0)" and "b.y".
                                        iEndPos = InStr(iEndPos, macFilterColumns(iDetail).ColumnGroupByName, ",")
                                    Else
                                        iEndPos = InStr(iPos, macFilterColumns(iDetail).ColumnGroupByName, ",")
                                    End If
                                    ' iStartSearch counts the pieces here and is reused below as
                                    ' the start offset of the scan.
                                    iStartSearch = 0
                                    If iEndPos <> 0 Then
                                        Do While iEndPos <> 0
                                            iStartSearch = iStartSearch + 1
                                            ReDim Preserve sGroupBy(iStartSearch)
                                            sGroupBy(iStartSearch) = Mid(macFilterColumns(iDetail).ColumnGroupByName, iPos, iEndPos - iPos)
                                            iPos = iEndPos + 1
                                            If InStr(iPos, macFilterColumns(iDetail).ColumnGroupByName, "isnull", CompareMethod.Text) > 0 AndAlso InStr(iPos, macFilterColumns(iDetail).ColumnGroupByName, "isnull", CompareMethod.Text) < InStr(iPos, macFilterColumns(iDetail).ColumnGroupByName, ",") Then
                                                'make sure the comma is after isnull( 
                                                iEndPos = InStr(iPos, macFilterColumns(iDetail).ColumnGroupByName, ")")
                                                iEndPos = InStr(iEndPos, macFilterColumns(iDetail).ColumnGroupByName, ",")
                                            Else
                                                iEndPos = InStr(iPos, macFilterColumns(iDetail).ColumnGroupByName, ",")
                                            End If
                                        Loop

                                        iStartSearch = iStartSearch + 1
                                        ReDim Preserve sGroupBy(iStartSearch)
                                        sGroupBy(iStartSearch) = Mid(macFilterColumns(iDetail).ColumnGroupByName, iPos)
                                    Else
                                        sGroupBy(1) = macFilterColumns(iDetail).ColumnGroupByName
                                    End If

                                    'process the select statement before the group by statement
                                    For iCol = 1 To 2

                                        If iCol = 1 Then
                                            'find the select statement
                                            iSQLPos = InStr(UCase(macTransRptTS(iSQL).Sql), "SELECT")
                                            iFromPos = InStr(UCase(macTransRptTS(iSQL).Sql), "FROM")
                                            sSelect = Mid(macTransRptTS(iSQL).Sql, iSQLPos, iFromPos - iSQLPos)
                                            ' 8 skips "SELECT ". The list ends at the first FROM
                                            ' in the SQL, so no select item may contain the text
                                            ' FROM.
                                            iStartSearch = 8
                                        Else
                                            'find the group by statement
                                            iSQLPos = InStr(UCase(macTransRptTS(iSQL).Sql), "GROUP BY")
                                            sSelect = Mid(macTransRptTS(iSQL).Sql, iSQLPos)

                                            ' 10 skips "GROUP BY ". The text runs to the end of
                                            ' the statement, so any clause after GROUP BY stays
                                            ' attached to the last item and keeps that item from
                                            ' matching.
                                            iStartSearch = 10
                                        End If

                                        bChanged = False

                                        'For Each group by name
                                        For iGroupBy = 1 To UBound(sGroupBy)
                                            found = True
                                            sFind = False

                                            iGroupByLen = Len(sSelect)
                                            ' While found is True, iPos is at the start of the
                                            ' first item; after that, only commas start new items.
                                            ' Items are compared whole and case-insensitively, so
                                            ' a name matches only an item written the same way,
                                            ' alias included.
                                            For iPos = iStartSearch To iGroupByLen
                                                'if we are at the begin of a field, then search
                                                'for the end of that field.
                                                If found Then
                                                    If Mid(sSelect, iPos, 1) <> vbNullString Then

                                                        iCommaPos = InStr(iPos, sSelect, ",")
                                                        If InStr(iPos, sSelect, "isnull", CompareMethod.Text) > 0 AndAlso InStr(iPos, sSelect, "isnull", CompareMethod.Text) < iCommaPos Then
                                                            iCommaPos = InStr(iCommaPos + 1, sSelect, ",")
                                                        End If

                                                        If iCommaPos = 0 Then
                                                            'if no comma found then take the text up to the end of the statement
                                                            sSubString1 = Trim(Mid(sSelect, iPos))
                                                        Else
                                                            sSubString1 = Trim(Mid(sSelect, iPos, iCommaPos - iPos))
                                                            If iCol = 2 Then
                                                                ' In the GROUP BY pass the first item is removed
                                                                ' together with its comma, so the end moves one past
                                                                ' that comma.
                                                                iCommaPos = iCommaPos + 1
                                                            End If
                                                        End If

                                                        If UCase(sSubString1) = UCase(Trim(sGroupBy(iGroupBy))) Then
                                                            ' iEndPos is where the kept prefix ends: just before
                                                            ' the first item, or at the comma that precedes a
                                                            ' later item.
                                                            iEndPos = iPos - 1
                                                            sFind = True
                                                            found = False
                                                            Exit For
                                                        Else
                                                            found = False
                                                        End If
                                                    End If
                                                Else
                                                    If Trim(Mid(sSelect, iPos, 1)) = "," Then
                                                        iCommaPos = InStr(iPos + 1, sSelect, ",")
                                                        If InStr(iPos, sSelect, "isnull", CompareMethod.Text) > 0 AndAlso InStr(iPos, sSelect, "isnull", CompareMethod.Text) < iCommaPos Then
                                                            iCommaPos = InStr(iCommaPos + 1, sSelect, ",")
                                                        End If
                                                        If iCommaPos = 0 Then
                                                            sSubString1 = Trim(Mid(sSelect, iPos + 1))
                                                        Else
                                                            sSubString1 = Trim(Mid(sSelect, iPos + 1, iCommaPos - (iPos + 1)))
                                                        End If

                                                        If UCase(sSubString1) = UCase(Trim(sGroupBy(iGroupBy))) Then
                                                            iEndPos = iPos
                                                            sFind = True
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            If (iCol = 1) And sFind Then
                                                'replace the field with null in the select statement
                                                bChanged = True
                                                If iCommaPos = 0 Then
                                                    ' The item is replaced by null and the text from its
                                                    ' trailing comma on is kept. E.g. "SELECT a, b, c "
                                                    ' with name "b" becomes "SELECT a, null , c ".
                                                    sSelect = Mid(sSelect, 1, CInt(iEndPos)) & " null "
                                                Else
                                                    sSelect = Mid(sSelect, 1, CInt(iEndPos)) & " null " & Mid(sSelect, iCommaPos)
                                                End If
                                            End If

                                            If (iCol = 2) And sFind Then
                                                'remove the field from the group by statement
                                                bChanged = True
                                                If iCommaPos = 0 Then
                                                    ' E.g. "GROUP BY a, b, c" without "b" becomes "GROUP
                                                    ' BY a, c". Removing the only item leaves "GROUP
                                                    ' BY".
                                                    sSelect = Mid(sSelect, 1, CInt(iEndPos) - 1)
                                                Else
                                                    sSelect = Mid(sSelect, 1, CInt(iEndPos) - 1) & Mid(sSelect, iCommaPos)
                                                End If
                                            End If

                                        Next

                                        If (iCol = 1) And (sFind Or bChanged) Then
                                            ' put the changed select statement into the sql
                                            sSubString2 = Mid(macTransRptTS(iSQL).Sql, 1, iSQLPos - 1) & " " & sSelect
                                            ' iSQLPos and iFromPos were taken from the SQL before
                                            ' this assignment. The old SQL is read on the
                                            ' right-hand side, so both positions still point into
                                            ' it.
                                            macTransRptTS(iSQL).Sql = Trim(sSubString2) & " " & Mid(macTransRptTS(iSQL).Sql, iFromPos)
                                        End If

                                        If (iCol = 2) And (sFind Or bChanged) Then
                                            macTransRptTS(iSQL).Sql = Mid(macTransRptTS(iSQL).Sql, 1, iSQLPos - 1) & " " & sSelect
                                        End If

                                        bChanged = False

                                    Next

                                End If

                            End If
                        End If

                    Next iDetail

                    'remove the empty group by from the end of the sql statement
                    iSQLPos = InStr(UCase(macTransRptTS(iSQL).Sql), "GROUP BY")

                    If iSQLPos > 0 Then
                        sSubString2 = Strings.Right(macTransRptTS(iSQL).Sql, Len(macTransRptTS(iSQL).Sql) - (iSQLPos - 1))
                        ' 9 is the first character after "GROUP BY". A clause left with no items
                        ' is cut off, so the SQL does not end in a bare GROUP BY.
                        If Trim(Mid(sSubString2, 9)) = vbNullString Then
                            macTransRptTS(iSQL).Sql = Strings.Left(macTransRptTS(iSQL).Sql, iSQLPos - 1)
                        End If
                    End If

                End If
            End If
        Next

        fResult = True

        Return fResult

    End Function

    ''' <summary>
    ''' Determines if the column name on the SELECT or GROUP BY clause of our detail report SQL
    ''' belongs to a detail group by column that has to be removed.
    ''' </summary>
    ''' <param name="sColumn">Name of the column on the SELECT itself</param>
    ''' <returns>True = column is to be removed</returns>
    ''' <remarks></remarks>
    Private Function MMRemoveColumnFromDetailQuery(ByVal sColumn As String) As Boolean
        Dim found As Boolean
        Dim iEndPos As Short
        Dim iPos As Short
        Dim iDetailColumn As Short
        Dim iIndex As Short
        Dim sGroupBy As String
        Dim bRemoveColumn As Boolean

        MMRemoveColumnFromDetailQuery = False
        bRemoveColumn = False

        ' An empty or blank name never matches.
        If Len(Trim(sColumn)) = 0 Then Exit Function

        'sColumn may be in form MASTER.ROTATIONKEY, we do not want the master.
        iPos = InStr(1, sColumn, ".")
        If iPos > 0 Then
            sColumn = Mid(sColumn, iPos + 1)
        End If

        For iDetailColumn = 1 To UBound(macFilterColumns)
            'Find the detail group by name
            If Len(Trim(macFilterColumns(iDetailColumn).ColumnDetailGroupByName)) > 0 Then
                ' ColumnDetailGroupByName holds names separated by "~". The pieces before each "~"
                ' are tested in the loop, and the piece after the last "~" is tested below. E.g.
                ' "A~B~C" tests A and B here and C afterwards.
                iEndPos = InStr(1, macFilterColumns(iDetailColumn).ColumnDetailGroupByName, "~")

                found = False
                If iEndPos > 0 Then
                    iIndex = 1
                    Do
                        sGroupBy = Trim(Mid(macFilterColumns(iDetailColumn).ColumnDetailGroupByName, iIndex, iEndPos - iIndex))
                        ' sColumn is not upper-cased at this point, so this test needs the caller
                        ' to pass upper case. The last piece is compared case-insensitively below.
                        If sColumn = UCase(Trim(sGroupBy)) Then
                            found = True
                            Exit Do
                        Else
                            found = False
                        End If
                        iIndex = iEndPos + 1
                        iEndPos = InStr(iIndex, macFilterColumns(iDetailColumn).ColumnDetailGroupByName, "~")
                    Loop While iEndPos <> 0

                    If Not found Then sGroupBy = Trim(Mid(macFilterColumns(iDetailColumn).ColumnDetailGroupByName, iIndex))
                Else
                    sGroupBy = Trim(macFilterColumns(iDetailColumn).ColumnDetailGroupByName)
                End If

                If Not found Then
                    If UCase(sColumn) = UCase(sGroupBy) Then
                        found = True
                    Else
                        found = False
                    End If
                End If

                If found Then

                    If (macFilterColumns(iDetailColumn).ColumnWidth = 0 Or macFilterColumns(iDetailColumn).ColumnWidth = -1) Then

                        'TTP#58757
                        If ColumnTempTblFilterUsed(macFilterColumns(iDetailColumn).ColumnTempTblType) Then
                            'do not add the column because we don't want this column in order by column on temp table.
                            bRemoveColumn = False

                            Exit For
                        End If

                        ' No Exit For after a hidden match. A later matching column that is
                        ' visible, or whose temp table filter is used, resets the result to False
                        ' and stops the search. So True is returned only when some matching column
                        ' is hidden and no matching column is visible or temp-table filtered.
                        bRemoveColumn = True

                    Else
                        bRemoveColumn = False
                        Exit For
                    End If

                End If
            End If
        Next

        MMRemoveColumnFromDetailQuery = bRemoveColumn


    End Function

    ''' <summary>
    ''' Determine the ending position of the column name (just name, NOT the alias).
    ''' </summary>
    ''' <param name="sSQLList">Our entire SQL statement - we will parse this.</param>
    ''' <param name="iPos">The start position of the parsing/searching</param>
    ''' <param name="sParse">Parse at what? Comma, or the name of a column alias</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DetermineColumnEnd(ByVal sSQLList As String, ByVal iPos As Short, ByVal sParse As String) As Short
        Dim iPosEnd As Short
        Dim iStartPos As Short
        Dim sFunction As String = String.Empty

        If sParse <> "~" Then
            ' The result is the position of the comma that ends the item starting after iPos, or 0
            ' when the item runs to the end of the text.
            iStartPos = InStr(iPos + 1, sSQLList, ",")

            'at this time we are allowing DATEDIFF and ISNULL to be imbeded within other functions.

            iPosEnd = InStr(iPos, sSQLList, "isnull", CompareMethod.Text)
            ' Only one function name is tracked: if isnull occurs anywhere ahead, datediff is not
            ' looked for.
            If iPosEnd = 0 Then
                'check for datediff
                iPosEnd = InStr(iPos, sSQLList, "datediff", CompareMethod.Text)
                If iPosEnd > 0 Then
                    sFunction = "datediff"
                End If
            Else
                sFunction = "isnull"
            End If

            Do While iPosEnd > 0

                If iPosEnd < iStartPos Then
                    If sFunction = "datediff" Then
                        'add an extra position to go past isnull/datediff colindex, literal, eg datediff(dd, conversioncolin1, today) startpos will be comma after conversioncolin1 thus infinite loop
                        iStartPos = InStr(iStartPos + 1, sSQLList, ")")
                        ' The +1 lands on the character after ")", which has to be the comma
                        ' ending the item. E.g. in ", datediff(dd, x, y), z" the result is the
                        ' comma before z.
                        iStartPos = iStartPos + 1
                    Else
                        ' An isnull that starts before the candidate comma skips exactly one
                        ' comma, which covers isnull(a, b).
                        iStartPos = InStr(iStartPos + 1, sSQLList, ",")
                    End If
                Else
                    Exit Do
                End If
                iPosEnd = InStr(iPosEnd + 1, sSQLList, sFunction, CompareMethod.Text)
            Loop

        Else
            'if "~" parse, then we are at the conditional fifth position and want the second "~" to mark end
            iStartPos = InStr(iPos + 2, sSQLList, "~")
        End If

        DetermineColumnEnd = iStartPos

    End Function

    ''' <summary>
    ''' This subroutine searches the detail query sql and removes all unwanted detail query fields added from 
    ''' the summary query sql group by statement.  It also adds null for existing fields on the select.
    ''' </summary>
    ''' <param name="iQuery">indicates which query to process i.e. MASTER or SPOUSE</param>
    ''' <remarks></remarks>
    Private Sub MMCollapseInsertDetailQueries(ByVal iQuery As Short)
        Dim iSelect As Short
        Dim iFromPos As Short
        Dim iGroupBy As Short
        Dim iCommaPos As Short
        Dim iGroupByLen As Short
        Dim iNextComma As Short
        Dim iQPos As Short
        Dim iGPos As Short
        Dim iFieldPos As Short
        Dim sSelectList As String
        Dim sNewList As String
        Dim sSubString As String

        Dim bBeginGroupField As Boolean              'true when we have found beginning of the next group by field name
        Dim bFound As Boolean

        Dim bAddAging As Boolean

        'if this is not and insert then we do not need and sql changes for a detail query
        On Error GoTo ErrorHandler

        ' The test is case-sensitive, and leading spaces count within the six characters.
        If Trim(Strings.Left(macTransRptTS(iQuery).Sql, 6)) <> "INSERT" Or mayFilterSQLType(iQuery) = 7 Then

            Exit Sub

        End If

        If Not CollapseDetailQueries() Then
            Exit Sub
        End If

        bAddAging = False
        For iSelect = 1 To 2
            sNewList = vbNullString
            If iSelect = 1 Then

                iGroupBy = InStr(UCase(macTransRptTS(iQuery).Sql), "SELECT")
                iFromPos = InStr(UCase(macTransRptTS(iQuery).Sql), "FROM")
                sSubString = Mid(macTransRptTS(iQuery).Sql, iGroupBy, iFromPos - iGroupBy)
                iGPos = 8
                ' iCommaPos is only a probe here. Without a GROUP BY, nothing is collapsed and the
                ' SQL is left as it is.
                iCommaPos = InStr(UCase(macTransRptTS(iQuery).Sql), "GROUP BY")
                If iCommaPos = 0 Then
                    Exit Sub
                End If
            Else
                iGroupBy = InStr(UCase(macTransRptTS(iQuery).Sql), "GROUP BY")
                sSubString = Mid(macTransRptTS(iQuery).Sql, iGroupBy)
                iGPos = 10
            End If

            bBeginGroupField = True
            bFound = False

            iGroupByLen = Len(sSubString)

            For iQPos = iGPos To iGroupByLen

                sSelectList = vbNullString
                'if we have found the begin of a new field then search for end of field
                If bBeginGroupField Then

                    If Mid(sSubString, iQPos, 1) <> vbNullString Then

                        iCommaPos = InStr(iQPos, sSubString, ",")
                        ' Here "isnull" is matched case-sensitively, so only a lower-case isnull
                        ' keeps its inner comma in the first item.
                        If InStr(iQPos, sSubString, "isnull", CompareMethod.Binary) > 0 AndAlso InStr(iQPos, sSubString, "isnull", CompareMethod.Binary) < iCommaPos Then
                            iCommaPos = InStr(iCommaPos + 1, sSubString, ",")
                        End If
                        If iCommaPos = 0 Then
                            'if no comma found then take the text up to the end of the statement
                            sSelectList = Trim(Mid(sSubString, iQPos))
                        Else
                            'if added isnull text in the select then the iCommaPos will need to be 1 greater for group by
                            sSelectList = Trim(Mid(sSubString, iQPos, iCommaPos - iQPos))
                            If iSelect = 2 Then
                                iCommaPos = iCommaPos + 1
                            End If
                        End If

                        'get column name
                        If MMRemoveColumnFromDetailQuery(UCase(sSelectList)) Then
                            iFieldPos = iQPos - 1
                            bFound = True
                            bBeginGroupField = False
                        Else
                            bBeginGroupField = False

                        End If

                    End If
                    ' search for start of field
                Else
                    If Trim(Mid(sSubString, iQPos, 1)) = "," Then


                        If Mid(sSubString, iQPos + 1, 1) = "~" Then

                            iNextComma = DetermineColumnEnd(sSubString, iQPos, "~")
                            ' Replace blanks the first two "~" of the whole text. Earlier pairs
                            ' were already blanked, so these are the pair just found. Swapping one
                            ' character for one keeps iNextComma and iGroupByLen pointing at the
                            ' same places.
                            sSubString = Replace(sSubString, "~", " ", 1, 2)

                        Else
                            iNextComma = DetermineColumnEnd(sSubString, iQPos, ",")
                        End If

                        If iNextComma = 0 Then
                            sSelectList = Trim(Mid(sSubString, iQPos + 1))
                        Else
                            sSelectList = Trim(Mid(sSubString, iQPos + 1, iNextComma - (iQPos + 1)))
                            ' Changing the loop variable makes the next pass start on the comma
                            ' that ends this item.
                            iQPos = iNextComma - 1
                        End If

                        'get column name
                        If MMRemoveColumnFromDetailQuery(UCase(sSelectList)) Then
                            iFieldPos = iQPos
                            bFound = True
                        End If

                    End If
                End If

                If iSelect = 1 Then
                    If bFound Then
                        If Len(sNewList) = 0 Then
                            sNewList = "SELECT "
                        End If
                        ' A removable select item becomes null in place, so the number and order
                        ' of select items stay the same.
                        sNewList = sNewList & " null, "
                    Else
                        If Len(sSelectList) > 0 Then
                            If Len(sNewList) = 0 Then
                                sNewList = "SELECT "
                            End If
                            sNewList = sNewList & sSelectList & ", "
                        End If
                    End If
                End If

                If iSelect = 2 Then
                    ' Removable items are dropped from GROUP BY entirely, unlike in the select
                    ' list.
                    If bFound Then
                        If Len(sNewList) = 0 Then sNewList = "GROUP BY "
                    Else
                        If Len(sSelectList) > 0 Then
                            If Len(sNewList) = 0 Then
                                sNewList = "GROUP BY "
                            End If
                            sNewList = sNewList & sSelectList & ", "
                        End If
                    End If
                End If
                bFound = False

            Next iQPos

            ' This drops the trailing comma left by the last ", ". If no item was collected, Left
            ' gets a length of -1, which raises an error that ends in ErrorHandler. A GROUP BY
            ' whose items were all removed becomes an empty list.
            If Trim(sNewList) = "GROUP BY" Then
                sNewList = vbNullString
            Else
                sNewList = Strings.Left(Trim(sNewList), Len(Trim(sNewList)) - 1)
            End If

            If iSelect = 1 Then
                ' Aging is added to GROUP BY only when the rebuilt select list still contains a
                ' datediff.
                bAddAging = (InStr(1, sNewList, "datediff", CompareMethod.Text) > 0)
                ' iGroupBy and iFromPos still refer to the SQL as it was before this assignment.
                sSelectList = Mid(macTransRptTS(iQuery).Sql, 1, iGroupBy - 1) & " " & sNewList
                macTransRptTS(iQuery).Sql = Trim(sSelectList) & " " & Mid(macTransRptTS(iQuery).Sql, iFromPos)
            End If

            If iSelect = 2 Then
                If bAddAging Then
                    ' This call must come before the next line, because it appends to sNewList by
                    ' reference.
                    AddAgingColumnToGroupBy(sNewList, iQuery)
                    If Strings.Left(sNewList, 2) = ", " Then sNewList = "GROUP BY " & Mid(sNewList, 3)
                End If
                macTransRptTS(iQuery).Sql = Mid(macTransRptTS(iQuery).Sql, 1, iGroupBy - 1) & " " & sNewList
            End If

        Next iSelect
LeaveFast:
        Exit Sub
ErrorHandler:
        ' Any error ends the sub here. A select list already written in the first pass stays in
        ' the SQL, even if the GROUP BY pass did not finish.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMCollapseInsertDetailQueries")
        GoTo LeaveFast

    End Sub

    ''' <summary>
    '''Add Column to the current grid groupby logic
    ''' </summary>
    ''' <param name="sSQLList">current SQL command</param>
    ''' <param name="iQuery">current SQL collection object (Master/Petty/Detail) that is in the array MACOLUMNS</param>
    ''' <remarks></remarks>
    Private Sub AddAgingColumnToGroupBy(ByRef sSQLList As String, ByVal iQuery As Short)
        Dim iFld As Short
        Dim sAgingText As String

        sAgingText = vbNullString

        'look for the aging column/aging condition field within the report
        Select Case mayFilterSQLType(iQuery)
            ' Types 18, 30, 31 and 32 take the first filter field of data type 11, and type 29 the
            ' first of data type 28. Any other type leaves the list unchanged.
            Case 18, 30, 31, 32
                For iFld = 1 To UBound(macFilterFields)
                    If macFilterFields(iFld).DataType = 11 Then
                        ' The aging text is the field's format string followed by its default
                        ' data.
                        sAgingText = macFilterFields(iFld).FormatString & macFilterFields(iFld).DefaultData
                        Exit For
                    End If
                Next
            Case 29
                For iFld = 1 To UBound(macFilterFields)
                    If macFilterFields(iFld).DataType = 28 Then
                        sAgingText = macFilterFields(iFld).FormatString & macFilterFields(iFld).DefaultData
                        Exit For
                    End If
                Next
            Case Else
                Exit Sub
        End Select


        'significant events relative number of days column not always part of sql/present in report
        'if found add the aging column and condition to the group by
        If Len(sAgingText) > 0 Then
            ' The text is appended only when it does not already appear anywhere in the list,
            ' compared case-insensitively. An empty text adds nothing.
            If InStr(1, sSQLList, sAgingText, CompareMethod.Text) = 0 Then
                sSQLList = sSQLList & ", " & sAgingText
            End If
        End If


    End Sub

End Class
