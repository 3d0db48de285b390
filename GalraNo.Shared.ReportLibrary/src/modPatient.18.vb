' Builds SQL fragments and report-column metadata for the patient report module, and looks up
' report and provider records in the report database. The ID lookups and the provider check send
' single-quoted SQL through SmartDataReader on gcTopReport's connection and return True only when
' a row comes back. CreateReportTableColumn and CreateReportSPColumn add a select list and a from
' list to caller-supplied ByRef strings and trim the trailing separators. CreateReportSPColumn and
' CreateReportColumns also fill the shared gacColumns array and gcTrans.FormatCol, and
' RemoveColumns and RemoveItem shrink that same array. Errors go to WriteErrorLog under a
' "modPatient.<name>" source, and the routine then exits with whatever result it already had.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Filters
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Tables
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Core
Imports GalraNo.Data
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module modPatient

    '**************
    Private Function FindReportID(ReportTypeDescription As String, _
                                  ReportDescription As String, _
                                  ByRef ReportTypeID As String, _
                                  ByRef ReportID As String) As Boolean
        ' Any error jumps to the handler, which logs it and exits, so the function returns False
        ' unless the True assignment already ran.
        On Error GoTo ERROR_Renamed

        ' Quotes are doubled so the descriptions fit inside the single-quoted SQL literals below;
        ' the parameters are passed by value, so the caller's strings stay as they were.
        ReportTypeDescription = Replace(ReportTypeDescription, "'", "''")
        ReportDescription = Replace(ReportDescription, "'", "''")
        Dim sSql As String
        sSql = "        SELECT rp.report_id, rp.report_type_id "

        sSql = sSql & " FROM report_properties rp Inner Join report_type_mstr rpm" _
        & " ON (rpm.report_type_id = rp.report_type_id) "

        sSql = sSql & " WHERE rpm.description = '" & ReportTypeDescription & "'"
        sSql = sSql & " AND rp.description = '" & ReportDescription & "'"
        ' Limits the match to the current practice. Only the first row read is used, so if several
        ' rows share both descriptions, the row order the database returns decides which IDs come
        ' back.
        sSql = sSql & " AND rpm.practice_id = '" & Replace(gsPracticeID, "'", "''") & "'"

        Using rs = New SmartDataReader(sSql, gcTopReport.ReportDB.DBClient)
            If rs.Read Then
                With rs
                    ReportTypeID = CType(!report_type_id, NGValue).ToString()
                    ReportID = CType(!report_id, NGValue).ToString()
                End With

                ' Braces are stripped one side at a time: "{A1B2}" becomes "A1B2", while "{A1B2"
                ' loses only its leading brace and "A1B2" is left as it is.
                If Mid(ReportTypeID, 1, 1) = "{" Then
                    ReportTypeID = Mid(ReportTypeID, 2)
                End If

                If Mid(ReportID, 1, 1) = "{" Then
                    ReportID = Mid(ReportID, 2)
                End If

                If Mid(ReportTypeID, Len(ReportTypeID), 1) = "}" Then
                    ReportTypeID = Mid(ReportTypeID, 1, Len(ReportTypeID) - 1)
                End If

                If Mid(ReportID, Len(ReportID), 1) = "}" Then
                    ReportID = Mid(ReportID, 1, Len(ReportID) - 1)
                End If

                FindReportID = True
            Else
                'No Records Found
                FindReportID = False
            End If
        End Using
EXIT_Renamed:
        Exit Function
ERROR_Renamed:
        Err.Source = "modPatient.FindReportID"
        WriteErrorLog(Err, String.Empty)
        Resume EXIT_Renamed
    End Function
    '**************
    Private Function FindReport(ByRef ReportTypeID As String, ByRef ReportID As String) As Boolean
        On Error GoTo ERROR_Renamed

        Dim sSql As String
        ' Reports whether report_properties holds a row with exactly this type and report ID pair.
        ' The ByRef IDs are only read, and they are compared as quoted text, so their form must
        ' match what the table holds.
        sSql = "select rp.report_id, rp.report_type_id "

        sSql = sSql & " from report_properties rp "

        sSql = sSql & " where rp.report_type_id = '" & Replace(ReportTypeID, "'", "''") & "'"
        sSql = sSql & " and rp.report_id = '" & Replace(ReportID, "'", "''") & "'"

        Using rs = New SmartDataReader(sSql, gcTopReport.ReportDB.DBClient)
            ' True when at least one row exists; on an error the handler logs it and the result
            ' stays False.
            FindReport = rs.Read
        End Using
EXIT_Renamed:
        Exit Function
ERROR_Renamed:
        Err.Source = "modPatient.FindReport"
        WriteErrorLog(Err, String.Empty)
        Resume EXIT_Renamed
    End Function
    '**************
    Public Function UserIsProvider() As Boolean
        On Error GoTo ERROR_Renamed

        Dim sSql As String
        UserIsProvider = False
        Dim sProviderID As String = String.Empty

        ' True when the current user is linked through user_provider_xref to a provider in the
        ' current enterprise and in any practice that PracticesList returns.
        sSql = "Select provider_mstr.provider_id from provider_mstr "

        sSql = sSql + " INNER JOIN user_provider_xref ON (provider_mstr.provider_id = user_provider_xref.provider_id) "

        ' glUserID goes into the SQL without quotes, so it is compared as a number. PracticesList
        ' must return text that is already valid inside the IN (...) list.
        sSql = sSql & " Where(user_provider_xref.user_id = " & glUserID & ") "
        sSql = sSql & " AND user_provider_xref.enterprise_id = '" & Replace(gsEnterpriseID, "'", "''") & "'"
        sSql = sSql & " AND user_provider_xref.practice_id IN (" & PracticesList() & ")"

        Using rs = New SmartDataReader(sSql, gcTopReport.ReportDB.DBClient)
            If rs.Read Then

                UserIsProvider = True
            End If
        End Using
EXIT_Renamed:
        Exit Function
ERROR_Renamed:
        Err.Source = "modPatient.UserIsProvider"
        WriteErrorLog(Err, String.Empty)
        Resume EXIT_Renamed
    End Function
    '**************
    Public Function SelectNumeric(ByRef ArrayRecordset As Object, _
                                  ByRef ColumnNum As Short) As Boolean
        Dim i As Integer
        Dim sValue As String
        '
        For i = 1 To mobjUtility.GetUpper(ArrayRecordset)
            sValue = ArrayRecordset(i, ColumnNum)
        Next
    End Function
    '**************
    Public Function ConvertTextFieldToNumeric(ByRef TableName As String, _
                                     ByRef FieldName As String, _
                                     Optional ByRef FieldsName As Object = Nothing) As String

        On Error GoTo ERROR_Renamed
        Dim sSql As String
        Dim iLBound As Short
        Dim iLUbound As Short
        '
        sSql = " (select * from " + TableName
        ' A missing FieldsName array selects the single-field branch, which filters on FieldName;
        ' otherwise every listed column is filtered.
        If IsNothing(FieldsName) Then
            iLUbound = -1
        Else
            iLUbound = mobjUtility.GetUpper(FieldsName)
        End If
        '
        If iLUbound < 0 Then
            sSql = sSql & " WHERE " & FieldName & " Is Not NULL "
            If geDBType = 1 Then
                ' For database type 1, the PATINDEX tests also drop values that contain a comma,
                ' dollar, plus or minus sign, even when isnumeric accepts them. The closing
                ' parenthesis of the derived table is added on the next line.
                sSql = sSql + " AND  isnumeric(" + FieldName + ") = 1 AND PATINDEX ('%,%', " + FieldName + ") = 0  AND PATINDEX ('%$%', " + FieldName + ") = 0 "
                sSql = sSql + " AND PATINDEX ('%+%', " + FieldName + ") = 0 AND PATINDEX ('%-%', " + FieldName + ") = 0 ) "
            ElseIf geDBType = Data.DatabaseType.Oracle Then
                ' TRANSLATE keeps spaces and deletes every sign, dot and digit. If nothing is left
                ' after TRIM, Oracle treats the empty string as NULL, so LENGTH is null and the
                ' row is kept; "12.5" passes but "12a" does not.
                sSql = sSql + " AND LENGTH (TRIM (TRANSLATE (" + FieldName + ", ' +-.0123456789',' ') ) ) is null)"
            ElseIf (geDBType = 4) Then
                ' For database type 4 no filtering is done, and the bare table name is returned in
                ' place of a subquery.
                sSql = TableName
            End If
        Else 'This Is For Columns
            ' Example for type 1 with TableName "lab" and FieldsName {"a","b"}: " (select * from
            ' lab WHERE a Is Not NULL  AND  isnumeric(a) = 1 AND b Is Not NULL  AND  isnumeric(b)
            ' = 1)". Each condition is joined with AND, so a row must pass for every column.
            sSql += " WHERE "
            For iLBound = 0 To iLUbound
                If iLBound > 0 Then sSql += " AND "
                sSql = sSql & FieldsName(iLBound) & " Is Not NULL "
                If geDBType = 1 Then
                    sSql = sSql & " AND  isnumeric(" & FieldsName(iLBound) & ") = 1"
                ElseIf geDBType = Data.DatabaseType.Oracle Then
                    sSql = sSql & " AND LENGTH (TRIM (TRANSLATE (" & FieldsName(iLBound) & ", ' +-.0123456789',' ') ) ) is null"
                ElseIf (geDBType = 4) Then
                    ' Overwrites whatever was built so far with the bare table name; that is why
                    ' the closing parenthesis below is skipped for type 4.
                    sSql = TableName
                End If
            Next iLBound
            If geDBType <> 4 Then sSql += ")"
        End If
        ConvertTextFieldToNumeric = sSql
EXIT_Renamed:
        Exit Function
        '
ERROR_Renamed:
        ' On an error the caller gets the unfiltered table name, so the query can still be built
        ' without the numeric filter.
        sSql = TableName
        ConvertTextFieldToNumeric = TableName
        Err.Source = "modPatient.ConvertTextFieldToNumeric"
        WriteErrorLog(Err, String.Empty)
        Resume EXIT_Renamed
    End Function
    '**************
    Public Function FindIndexByValue(ByRef sValue As String, ByRef objComboBox As System.Windows.Forms.ComboBox) As Short

        Dim i As Short
        Dim sTemp As String

        ' Compares the text that GetItemString gives for each item and returns the index of the
        ' first match. If nothing matches, the Short result keeps its default of 0.
        For i = 0 To objComboBox.Items.Count - 1
            sTemp = GetItemString(objComboBox, i)
            If sTemp = sValue Then
                sTemp = (objComboBox.Items(i)).ToString
                FindIndexByValue = i
                Exit For
            End If
        Next i
        Exit Function
    End Function
    '**************
    Public Sub CreateReportTableColumn(ByRef sColumns As String, ByRef sTable As String, _
                                       ByRef iColumnNum As Short)

        ' Adds a "table.column, " entry to sColumns for each checked template column of each
        ' selected table, and adds each selected table to sTable with its alias. iColumnNum rises
        ' once per added column.
        On Error GoTo ERROR_Renamed
        Dim oCol As ZALRONIXColumn
        Dim ocTable As ZALRONIXTable
        Dim sFieldsName() As String

        ' Starts with an empty array; it is emptied again for each table that is converted, so
        ' each table's subquery filters only that table's own checked columns.
        ReDim sFieldsName(-1)

        If Not gcReport Is Nothing Then
            For Each ocTable In gcReport.Tables
                If ocTable.Selected Then
                    ' When the report asks for numeric conversion, the table reference becomes the
                    ' filtered subquery from ConvertTextFieldToNumeric, followed by the alias, and
                    ' it is appended after that table's columns have been gathered.
                    If gcReport.ConvertToNumeric = 1 Then
                        ReDim sFieldsName(-1)
                        'Loops Through Columns Collection
                        For Each oCol In ocTable.Columns
                            'If Column Was Selected Then Append To Query
                            'Shifts Field Values Into Array
                            If oCol.CheckedTemplateColumn Then
                                ' The two timestamp columns are wrapped in isnull(...,'') so that
                                ' a NULL comes back as an empty string and not as NULL.
                                If oCol.ColumnName = "modify_timestamp" Or oCol.ColumnName = "create_timestamp" Then
                                    sColumns &= " isnull(" & oCol.TableName & "." & oCol.ColumnName & ",''), "
                                Else
                                    sColumns &= oCol.TableName & "." & oCol.ColumnName & ", "
                                End If

                                ' iColumnNum keeps counting across all tables and starts from the
                                ' caller's value, while sFieldsName holds only this table's columns.
                                ReDim Preserve sFieldsName(UBound(sFieldsName) + 1)
                                sFieldsName(UBound(sFieldsName)) = oCol.ColumnName 'add strings to array for column name

                                iColumnNum = iColumnNum + 1

                            End If
                        Next oCol 'Moves To Next Column Of Table
                        'END Columns Loop

                        sTable &= ConvertTextFieldToNumeric(ocTable.TableName, Nothing, sFieldsName) + " " & ocTable.TableNameAlias & ", "
                    Else

                        ' Without conversion the table is listed by its plain name and alias; the
                        ' columns still use oCol.TableName and not the alias.
                        sTable &= ocTable.TableName + " " & ocTable.TableNameAlias & ", "

                        'Loops Through Columns Collection
                        For Each oCol In ocTable.Columns
                            'If Column Was Selected Then Append To Query

                            'Shifts Field Values Into Array
                            If oCol.CheckedTemplateColumn Then

                                If oCol.ColumnName = "modify_timestamp" Or oCol.ColumnName = "create_timestamp" Then
                                    sColumns &= " isnull(" & oCol.TableName & "." & oCol.ColumnName & ",''), "
                                Else
                                    sColumns &= oCol.TableName & "." & oCol.ColumnName & ", "
                                End If
                                iColumnNum = iColumnNum + 1

                            End If
                        Next oCol 'Moves To Next Column Of Table
                        'END Columns Loop
                    End If
                End If
            Next

            ' Both lists end in ", " after the loops, so two characters are cut off: "patient p, "
            ' becomes "patient p". The cut is skipped when a string is empty.
            If Len(sTable) > 0 Then
                sTable = Mid(sTable, 1, Len(sTable) - 2)
            End If
            If Len(sColumns) > 0 Then
                sColumns = Mid(sColumns, 1, Len(sColumns) - 2)
            End If
        End If
EXIT_Renamed:
        Exit Sub
        '
ERROR_Renamed:
        Err.Source = "modPatient.CreateReportTableColumn"
        WriteErrorLog(Err, String.Empty)
        Resume EXIT_Renamed
    End Sub
    '**************
    Public Sub CreateReportSPColumn(ByRef sColumns As String, ByRef sTable As String, _
                                    ByRef iColumnNum As Short)

        On Error GoTo ERROR_Renamed
        Dim iColNum As Short
        Dim oCol As ZALRONIXColumn
        Dim ocDbObj As ZALRONIXDbObject


        ' Builds the select and from lists for stored-procedure and view sources and fills
        ' gacColumns for them. An empty DbObjects collection makes Item(0) raise an error, which
        ' is logged, and the sub then exits.
        If Not gcReport.DbObjects Is Nothing Then
            ' The array is first sized from the first object's column count and grows as needed.
            ' Slot 0 is left unused and columns are written from slot 1.
            ReDim gacColumns(gcReport.DbObjects.Item(0).Columns.count)
            iColNum = 1
            For Each ocDbObj In gcReport.DbObjects
                ' Each object, selected or not, is given the temp table name of the "StorProc"
                ' tab, so every stored procedure reads from that same temp table.
                ocDbObj.TempTableName = gcReport.Tabs("StorProc").TempTableName
                If ocDbObj.Selected Then
                    If ocDbObj.ReportDbObjectType = ZALRONIXDbObject.DbObjectType.StoredProcedure Then
                        ' A stored procedure is queried through its temp table, while a view is
                        ' queried by its own object name.
                        sTable = sTable + ocDbObj.TempTableName + ", "
                    ElseIf ocDbObj.ReportDbObjectType = ZALRONIXDbObject.DbObjectType.View Then
                        sTable = sTable + ocDbObj.DBObjectName + ", "
                    End If
                    'Loops Through Columns Collection
                    For Each oCol In ocDbObj.Columns
                        ' Every column of a selected object is added, whether or not it is
                        ' checked; the checked state is only copied into the Checked flag below.
                        oCol.TableName = ocDbObj.DBObjectName
                        'If Column Was Selected Then Append To Query
                        'Shifts Field Values Into Array
                        If ocDbObj.ReportDbObjectType = ZALRONIXDbObject.DbObjectType.StoredProcedure Then
                            sColumns = sColumns + ocDbObj.TempTableName + "." + _
                            oCol.ColumnName + ", "
                        ElseIf ocDbObj.ReportDbObjectType = ZALRONIXDbObject.DbObjectType.View Then
                            sColumns = sColumns + ocDbObj.DBObjectName + "." + _
                            oCol.ColumnName + ", "
                        End If
                        ' iColumnNum keeps counting from the caller's value, while iColNum
                        ' restarts at 1 and is the slot used in both gacColumns and
                        ' gcTrans.FormatCol.
                        iColumnNum = iColumnNum + 1

                        ' Grows the array one slot at a time when the objects hold more columns
                        ' than the first object used to size it; slots that already exist are
                        ' reused and not cleared.
                        If iColNum > UBound(gacColumns) Then
                            ReDim Preserve gacColumns(iColNum)
                        End If
                        If gacColumns(iColNum) Is Nothing Then
                            gacColumns(iColNum) = New MITAREXReportColumns
                        End If

                        With gacColumns(iColNum)
                            .ColumnName = " " + ocDbObj.DBObjectName + "." + oCol.ColumnName
                            .OrigColumnName = .ColumnName
                            .Checked = oCol.SPCheckedColumn
                            ' The filter column prefix follows the collection-wide ReportDbObject
                            ' type and not each object's own type.
                            If gcReport.DbObjects.ReportDbObject = ZALRONIXDbObject.DbObjectType.StoredProcedure Then
                                .FilterColumn = ocDbObj.TempTableName + "." + oCol.ColumnName
                            ElseIf gcReport.DbObjects.ReportDbObject = ZALRONIXDbObject.DbObjectType.View Then
                                .FilterColumn = ocDbObj.DBObjectName + "." + oCol.ColumnName
                            End If
                            .TableName = oCol.TableName
                            .FilterType = oCol.DataType
                            .FilterData = oCol.FieldValue
                            .ANDOR = oCol.ANDOR
                            .FilterExp = CByte(oCol.FieldFilter_Renamed)
                            .TabName = "StorProc"
                            ' A column gets width 2200 only if its slot already had a positive
                            ' width and the column is checked; any other column is hidden with
                            ' width 0.
                            If .ColumnWidth <= 0 Or .Checked = False Then
                                .ColumnWidth = 0
                            Else
                                .ColumnWidth = 2200
                            End If
                        End With
                        ' Date columns get the date format. Date-time columns get MMFormatDateTime
                        ' on database type 1 and TimeOfDay on every other type.
                        If oCol.DataType = ZALRONIXColumn.FieldType.Date_Field Then
                            gcTrans.FormatCol(iColNum) = TransTypeFormat.mmFormatDate
                        End If

                        If oCol.DataType = ZALRONIXColumn.FieldType.DateTime_Field Then
                            If geDBType = 1 Then
                                gcTrans.FormatCol(iColNum) = TransTypeFormat.MMFormatDateTime
                            Else
                                gcTrans.FormatCol(iColNum) = TransTypeFormat.TimeOfDay
                            End If
                        End If
                        iColNum += 1
                    Next oCol 'Moves To Next Column Of Table
                    'END Columns Loop
                End If
            Next
            If Len(sTable) > 0 Then
                sTable = Mid(sTable, 1, Len(sTable) - 2)
            End If
            If Len(sColumns) > 0 Then
                sColumns = Mid(sColumns, 1, Len(sColumns) - 2)
            End If
        End If
EXIT_Renamed:
        Exit Sub
        '
ERROR_Renamed:
        Err.Source = "modPatient.CreateReportSPColumn"
        WriteErrorLog(Err, String.Empty)
        Resume EXIT_Renamed
    End Sub
    '**************
    Public Sub CreateReportColumns( _
                                ByRef iStaticColumNum As Short, _
                                ByRef iDynamicColumNum As Short, _
                                ByRef bDynamic As Boolean)
        On Error GoTo ERROR_Renamed
        Dim i As Short
        Dim iCumCol As Short
        Dim iColNum As Short
        Dim oCol As ZALRONIXColumn
        Dim ocTable As ZALRONIXTable
        Dim iUBND As Short

        'Get bounds
        iUBND = mobjUtility.GetUpper(gacColumns)

        iColNum = iUBND

        ' In dynamic mode the array is set to exactly static plus dynamic, which can drop slots at
        ' the end. Otherwise it only grows, so slots beyond that total are kept.
        If bDynamic Then
            ReDim Preserve gacColumns(iDynamicColumNum + iStaticColumNum)
        Else
            If iUBND <= iDynamicColumNum + iStaticColumNum Then
                ReDim Preserve gacColumns(iDynamicColumNum + iStaticColumNum)
            Else
                ReDim Preserve gacColumns(iUBND)
            End If
        End If


        For i = 1 To iStaticColumNum
            If gacColumns(i) Is Nothing Then
                gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            End If

            ' Static slots above 21 are reset to filter type 1 and format 0 and unchecked; slots 1
            ' to 21 keep their settings, and only missing entries are created.
            If i > 21 Then
                gacColumns(i).FilterType = 1
                gacColumns(i).FormatCol = 0
                gacColumns(i).Checked = False
            End If
        Next
        iCumCol = 0
        If Not gcReport Is Nothing Then
            For Each ocTable In gcReport.Tables
                For Each oCol In ocTable.Columns
                    If oCol.CheckedTemplateColumn Then
                        ' When the For loop ends, i is one past iStaticColumNum. With 25 static
                        ' columns, the first checked template column goes to slot 26 and the next
                        ' one to slot 27.
                        If gacColumns(i + iCumCol) Is Nothing Then
                            gacColumns(i + iCumCol) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
                        End If

                        With gacColumns(i + iCumCol)
                            .ColumnName = " " + oCol.TableName + "." + oCol.ColumnName
                            .OrigColumnName = .ColumnName
                            .FilterColumn = oCol.TableName + "." + oCol.ColumnName
                            .TableName = oCol.TableName
                            .FilterType = CByte(oCol.DataType)
                            .FilterData = oCol.FieldValue
                            .ANDOR = oCol.ANDOR
                            .FilterExp = 0
                            .TabName = "Template"
                            ' Here the width does not depend on a checked flag: a slot that had a
                            ' positive width gets 2200, and a slot without one gets 0.
                            If .ColumnWidth <= 0 Then
                                .ColumnWidth = 0
                            Else
                                .ColumnWidth = 2200
                            End If
                        End With
                        If oCol.DataType = ZALRONIXColumn.FieldType.Date_Field Then
                            gcTrans.FormatCol(i + iCumCol) = TransTypeFormat.mmFormatDate
                        End If

                        If oCol.DataType = ZALRONIXColumn.FieldType.DateTime_Field Then
                            If geDBType = 1 Then
                                gcTrans.FormatCol(i + iCumCol) = TransTypeFormat.MMFormatDateTime
                            Else
                                gcTrans.FormatCol(i + iCumCol) = TransTypeFormat.TimeOfDay
                            End If
                        End If
                        iCumCol += 1
                    End If
                Next oCol 'Moves To Next Column Of Table
                'END Columns Loop
            Next
        End If
EXIT_Renamed:
        Exit Sub
        '
ERROR_Renamed:
        Err.Source = "modPatient.CreateReportColumns"
        WriteErrorLog(Err, String.Empty)
        Resume EXIT_Renamed
    End Sub
    '**************
    Private Sub RemoveColumns(ByRef TabName As String)
        On Error GoTo ERROR_Renamed

        Dim i, j As Short
        'If template tab is visible remove all columns loaded for faster selection of qualifier
        For i = 1 To mobjUtility.GetUpper(gacColumns)
            For j = i To mobjUtility.GetUpper(gacColumns)
                ' A For loop reads its upper bound only once, at the start. After RemoveItem
                ' shrinks the array, this recheck stops the inner loop before it indexes past the
                ' new end.
                If j > mobjUtility.GetUpper(gacColumns) Then Exit For
                If gacColumns(j).TabName = TabName Then
                    RemoveItem(gacColumns, j)
                End If
            Next
        Next
EXIT_Renamed:
        Exit Sub
        '
ERROR_Renamed:
        Err.Source = "modPatient.RemoveColumns"
        WriteErrorLog(Err, String.Empty)
        Resume EXIT_Renamed
    End Sub
    '**************
    Private Sub RemoveItem(ByRef aColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns(), _
                           ByRef iIndex As Short)
        On Error GoTo ERROR_Renamed

        Dim iLUbound As Short
        Dim count As Short
        'Get array bounds
        iLUbound = mobjUtility.GetUpper(aColumns)
        'copy to array
        For count = iIndex To iLUbound - 1
            aColumns(count) = Nothing
            aColumns(count) = aColumns(count + 1)
        Next
        ' aColumns is passed ByRef, so this ReDim replaces the caller's array; called with
        ' gacColumns, it shortens the shared global.
        ReDim Preserve aColumns(iLUbound - 1)
EXIT_Renamed:
        Exit Sub
        '
ERROR_Renamed:
        Err.Source = "modPatient.RemoveItem"
        WriteErrorLog(Err, String.Empty)
        Resume EXIT_Renamed
    End Sub
    '**************
    Public Function ColumnExists(ByRef ColumnName As String, _
                           ByRef objColumns As ZALRONIXColumns) As Boolean
        On Error GoTo ERROR_Renamed
        Dim objColumn As ZALRONIXColumn
        ' Returns True if any column's name or alias equals ColumnName. The loop does not stop at
        ' the first match, and with no match the result stays False.
        For Each objColumn In objColumns
            If objColumn.ColumnName = ColumnName Or objColumn.ColumnAlias = ColumnName Then
                ColumnExists = True
            End If
        Next
EXIT_Renamed:
        Exit Function
        '
ERROR_Renamed:
        Err.Source = "modPatient.ColumnExists"
        WriteErrorLog(Err, String.Empty)
        Resume EXIT_Renamed
    End Function
    '**************
End Module
