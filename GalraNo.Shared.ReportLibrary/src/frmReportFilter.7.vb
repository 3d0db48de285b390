Imports GalraNo.Epm
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App
Imports GalraNo.Data
Imports GalraNo.[Shared]
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Bbp
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.[Shared].CmnDlgs
Imports Microsoft.VisualBasic.Compatibility.VB6


Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Declarations"

#End Region
    'Checked
    Private Sub MMUpdateCustomFilterFields()
        ' Any error ends the whole loop. Columns handled before the error keep their new values,
        ' and later columns are left as they were.
        On Error GoTo ErrHandler
        'set the selected filter expressions for custom reports

        Dim iNumBoolFields As Short
        Dim iNumCharFields As Short
        Dim iNumDateFields As Short
        Dim iNumDecFields As Short
        Dim iNumIntFields As Short
        Dim iNumMoneyFields As Short

        Dim iCol As Short
        Dim iAll As Short
        Dim sData As String

        iNumCharFields = 0
        iNumDateFields = 0
        iAll = 0
        iNumIntFields = 0
        iNumMoneyFields = 0

        ' Walks columns 1 to miColumns, and only Template columns take part. The column named in
        ' the selected filter combo gets the entry settings. Every other Template column has them
        ' reset to False and 0.
        For iCol = 1 To miColumns
            'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If macColumns(iCol).TabName = "Template" Then
                'find columns with selected filter expression
                'UPGRADE_WARNING: Couldn't resolve default property of object cboSelectedFilter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object cboSelectedFilter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If macColumns(iCol).ColumnName = GetItemString(cboSelectedFilter(0), cboSelectedFilter(0).SelectedIndex) Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    macColumns(iCol).SelectedEntry = True
                    'UPGRADE_WARNING: Couldn't resolve default property of object cboNmbrEntries(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    macColumns(iCol).NumberEntries = cboNmbrEntries(0).SelectedIndex
                    'UPGRADE_WARNING: Couldn't resolve default property of object cboEntryFilter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    macColumns(iCol).EntryFilter = cboEntryFilter(0).SelectedIndex
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    macColumns(iCol).SelectedEntry = False
                    'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    macColumns(iCol).NumberEntries = 0
                    'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    macColumns(iCol).EntryFilter = 0
                End If

                'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case macColumns(iCol).FilterType
                    ' User-defined code columns raise no counter. They take no slot in any control
                    ' array and do not shift the slots of later columns.
                    Case eReportUserDefinedCodeFilterType
                        'do nothing

                    Case eReportDateFilterType
                        ' iAll counts filter columns of every type and indexes cboCustomFilterExp
                        ' and cboANDOR. Each per-type counter indexes that type's own input array.
                        ' Example: Template columns date, text, date get date slots 0 and 1, text
                        ' slot 0, and overall slots 0, 1 and 2.
                        iNumDateFields = iNumDateFields + 1
                        iAll = iAll + 1
                        ' filter element number and condition element number
                        sData = MMGetCustomFilterFieldData((iNumDateFields - 1), iAll - 1, eReportDateFilterType)
                        ' Order matters. This call and UpdateLogicalGroup both read the column's
                        ' current FilterData as the old value to find in the WHERE text, so
                        ' FilterData is overwritten only after both have run.
                        MMUpdateCustomFilterExp(iCol, iAll - 1)
                        Call UpdateLogicalGroup(iCol, sData)

                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iCol).FilterData = sData
                        ' gcReport.Columns is indexed with the same iCol, so it must list columns
                        ' in the same order as macColumns.
                        gcReport.Columns(iCol).FilterData = sData

                    Case eReportNonResizableDateType
                        iNumDateFields = iNumDateFields + 1
                        iAll = iAll + 1
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        sData = MMGetCustomFilterFieldData((iNumDateFields - 1), iAll - 1, eReportNonResizableDateType)
                        MMUpdateCustomFilterExp(iCol, iAll - 1)

                        Call UpdateLogicalGroup(iCol, sData)
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iCol).FilterData = sData
                        gcReport.Columns(iCol).FilterData = sData
                        ' Non-resizable dates also copy ColumnDateType and clear ColumnFormat on
                        ' both the local and the report copy.
                        gcReport.Columns(iCol).ColumnDateType = macColumns(iCol).ColumnDateType
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iCol).ColumnFormat = ""
                        gcReport.Columns(iCol).ColumnFormat = ""

                    Case eReportIntegerFilterType
                        iNumIntFields = iNumIntFields + 1
                        iAll = iAll + 1
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        sData = MMGetCustomFilterFieldData(iNumIntFields - 1, iAll - 1, eReportIntegerFilterType)
                        ' Only integer columns pass the new value on. The other types leave
                        ' strData at its empty default.
                        MMUpdateCustomFilterExp(iCol, iAll - 1, sData)
                        Call UpdateLogicalGroup(iCol, sData)
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iCol).FilterData = sData
                        gcReport.Columns(iCol).FilterData = sData

                    Case eReportCharFilterType
                        iNumCharFields = iNumCharFields + 1
                        iAll = iAll + 1
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        sData = MMGetCustomFilterFieldData(iNumCharFields - 1, iAll - 1, eReportCharFilterType)
                        MMUpdateCustomFilterExp(iCol, iAll - 1)
                        Call UpdateLogicalGroup(iCol, sData)
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iCol).FilterData = sData
                        gcReport.Columns(iCol).FilterData = sData

                    Case eReportMoneyFilterType
                        iNumMoneyFields = iNumMoneyFields + 1
                        iAll = iAll + 1
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        sData = MMGetCustomFilterFieldData(iNumMoneyFields - 1, iAll - 1, eReportMoneyFilterType)
                        MMUpdateCustomFilterExp(iCol, iAll - 1)
                        Call UpdateLogicalGroup(iCol, sData)
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iCol).FilterData = sData
                        gcReport.Columns(iCol).FilterData = sData

                    Case eReportDecimalFilterType
                        iNumDecFields = iNumDecFields + 1
                        iAll = iAll + 1
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        sData = MMGetCustomFilterFieldData(iNumDecFields - 1, iAll - 1, eReportDecimalFilterType)
                        MMUpdateCustomFilterExp(iCol, iAll - 1)
                        Call UpdateLogicalGroup(iCol, sData)
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iCol).FilterData = sData
                        gcReport.Columns(iCol).FilterData = sData

                    Case eReportBoolFilterType
                        iNumBoolFields = iNumBoolFields + 1
                        iAll = iAll + 1
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        sData = MMGetCustomFilterFieldData(iNumBoolFields - 1, iAll - 1, eReportBoolFilterType)
                        MMUpdateCustomFilterExp(iCol, iAll - 1)
                        Call UpdateLogicalGroup(iCol, sData)
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iCol).FilterData = sData
                        gcReport.Columns(iCol).FilterData = sData

                    Case Else
                        ' An unknown type shows this message once per such column, and the loop
                        ' then goes on.
                        Call MsgBox(mmMsgCustomFilterError, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "GalraNo Report Server")
                End Select
            End If
        Next iCol

        Exit Sub
' On error the remaining columns are skipped after the error is shown and logged.
ErrHandler:
        Err.Source = "frmReportFilter.MMUpdateCustomFilterFields"
        DisplayError(Err)
        WriteErrorLog(Err, "")
    End Sub
    ''' <summary>
    ''' Only acts when a WHERE text or logical groups exist and column i's stored value differs from
    ''' sData. In that case the whole WHERE and every logical group are dropped, not just this
    ''' column's part.
    ''' </summary>
    Private Sub ClearLogicalGroup(i As Integer, sData As String)
        If gcReport.Where.Length > 0 Or gcReport.LogicalGroups.Count > 0 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If macColumns(i).FilterData <> sData Then
                gcReport.Where = String.Empty
                gcReport.LogicalGroups.Clear()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Swaps column i's old value (its FilterData) for sData by plain text replacement, both in the
    ''' WHERE clause and in every logical group, so the two stay in step. Does nothing when both are
    ''' empty. Replace changes every occurrence of the old text. It leaves the text as it is when
    ''' the old text is absent or empty.
    ''' </summary>
    Private Sub UpdateLogicalGroup(i As Integer, sData As String)

        If gcReport.Where.Length > 0 Or gcReport.LogicalGroups.Count > 0 Then
            Dim c, o As String
            Dim counter As Integer

            'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If macColumns(i).FilterExp = eReportBetweenDateExp Then
                Dim st_date1 As String = String.Empty
                Dim st_date2 As String = String.Empty
                'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                o = sData

                'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                c = macColumns(i).FilterData
                ' Between-date values are stored as "from,to". Old and new are both rebuilt into
                ' the full range condition, so the whole condition is swapped. Example: "d1,d2" on
                ' column Col becomes "Col > 'd1' AND Col < 'd2'".
                mobjUtility.ParseDate(c, st_date1, st_date2)
                'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                c = macColumns(i).ColumnName & " > " & "'" & st_date1 & "'" & " AND " & macColumns(i).ColumnName & " < " & "'" & st_date2 & "'"

                ' Cleared so that a part the second parse leaves unset is empty rather than
                ' holding the old date.
                st_date1 = String.Empty
                st_date2 = String.Empty

                mobjUtility.ParseDate(sData, st_date1, st_date2)
                ' The rebuilt text must match the clause character for character, spacing and
                ' quotes included, or Replace finds nothing.
                o = macColumns(i).ColumnName & " > " & "'" & st_date1 & "'" & " AND " & macColumns(i).ColumnName & " < " & "'" & st_date2 & "'"

                gcReport.Where = Replace(gcReport.Where, c, o)

                'Replace value for all the logical groups 

                For counter = 0 To gcReport.LogicalGroups.Count - 1
                    gcReport.LogicalGroups(counter).LogicalGroupText = Replace(gcReport.LogicalGroups(counter).LogicalGroupText, c, o)
                Next

            ElseIf macColumns(i).FilterExp = eReportInINExp Or macColumns(i).FilterExp = eReportNotInINExp Then

                ' IN and NOT IN lists are formatted by ParseIN for the column's filter type on
                ' both sides, so old and new take the same form.
                gcReport.Where = Replace(gcReport.Where, mobjUtility.ParseIN(macColumns(i).FilterData, macColumns(i).FilterType), (mobjUtility.ParseIN(sData, macColumns(i).FilterType)))

                'Replace value for all the logical groups 

                For counter = 0 To gcReport.LogicalGroups.Count - 1
                    gcReport.LogicalGroups(counter).LogicalGroupText = Replace(gcReport.LogicalGroups(counter).LogicalGroupText, mobjUtility.ParseIN(macColumns(i).FilterData, macColumns(i).FilterType), (mobjUtility.ParseIN(sData, macColumns(i).FilterType)))
                Next

            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                gcReport.Where = Replace(gcReport.Where, macColumns(i).FilterData, sData)

                'Replace value for all the logical groups 

                For counter = 0 To gcReport.LogicalGroups.Count - 1
                    'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gcReport.LogicalGroups(counter).LogicalGroupText = Replace(gcReport.LogicalGroups(counter).LogicalGroupText, macColumns(i).FilterData, sData)
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets column iCol's filter expression and AND/OR from slot iField's combos, then rewrites the
    ''' matching condition in the WHERE text and the logical groups. iField is the overall filter
    ''' slot, not the column number. Nothing changes when that slot has no combo or no selection.
    ''' </summary>
    Private Sub MMUpdateCustomFilterExp(ByRef iCol As Short, _
                                        ByRef iField As Short, _
                                        Optional ByVal strData As String = "")
        ' CByte fails on a code that is not a whole number from 0 to 255. The error then skips all
        ' later steps, leaving AND/OR and the report's copy of the column unchanged.
        On Error GoTo ErrHandler

        Dim strNewExp As String
        ' Stays empty unless a WHERE or groups exist and the expression code changes. An empty old
        ' text makes the Replace calls below leave the text as it is.
        Dim strExpOld As String = String.Empty
        Dim strExp As String = String.Empty
        Dim i As Integer

        'set the report column filter expression for this column
        If cboCustomFilterExp.Count > iField Then

            If cboCustomFilterExp(iField).ListIndex < 0 Then Exit Sub

            'UPGRADE_WARNING: Couldn't resolve default property of object gobjMisc.MMGetCurrentComboValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object cboCustomFilterExp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

            If cboCustomFilterExp(iField).ListIndex < 7 Then

                ' For the first seven entries the code is read from the combo item, and an empty
                ' result leaves the column unchanged. Later entries use their position plus one,
                ' so entry 7 gives code "8".
                strNewExp = gobjMisc.MMGetCurrentComboValue(cboCustomFilterExp(iField), 1, cboCustomFilterExp(iField).ListIndex)
                If strNewExp = String.Empty Then
                    Exit Sub
                End If

            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object cboCustomFilterExp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                strNewExp = CStr(cboCustomFilterExp(iField).ListIndex + 1)
            End If

            ' Code "0" drops the whole WHERE and all logical groups, and the rewrite steps below
            ' then find nothing to change.
            If strNewExp = "0" Then
                gcReport.Where = String.Empty
                gcReport.LogicalGroups.Clear()
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If gcReport.Where.Length > 0 Or gcReport.LogicalGroups.Count > 0 Then

                'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterExp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If macColumns(iCol).FilterExp <> CByte(strNewExp) Then

                    'UPGRADE_WARNING: Couldn''t resolve default property of object macColumns(). Click for more: ''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''
                    strExpOld = EMRFormatSQLWhereExp(macColumns(iCol).FilterData,
                                                     macColumns(iCol).FilterExp,
                                                     macColumns(iCol).FilterType,
                                                     macColumns(iCol).FilterColumn,
                                                     macColumns(iCol).ANDOR,
                                                     1)


                End If

            End If

            'UPGRADE_WARNING: Couldn'''t resolve default property of object macColumns(). Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
            macColumns(iCol).FilterExp = CByte(strNewExp)

            ' AND/OR is set only here, after the old expression was built with the previous
            ' AND/OR. Slot 0 maps index 0 to AND, 1 to OR, and anything else, no selection
            ' included, to AND. Other slots cast the index straight to SQL_ANDOR, so their list
            ' order must follow the enum values.
            If iField = 0 Then
                'UPGRADE_WARNING: Couldn'''t resolve default property of object cboANDOR(). Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                'UPGRADE_WARNING: Couldn'''t resolve default property of object macColumns(). Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                Select Case cboANDOR(iField).SelectedIndex
                    Case 0
                        macColumns(iCol).ANDOR = MITAREXReportColumns.SQL_ANDOR.eANDOR_AND
                    Case 1
                        macColumns(iCol).ANDOR = MITAREXReportColumns.SQL_ANDOR.eANDOR_OR
                    Case Else
                        macColumns(iCol).ANDOR = MITAREXReportColumns.SQL_ANDOR.eANDOR_AND
                End Select
            Else
                'UPGRADE_WARNING: Couldn'''t resolve default property of object cboANDOR(). Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                'UPGRADE_WARNING: Couldn'''t resolve default property of object macColumns(). Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                macColumns(iCol).ANDOR = CType(cboANDOR(iField).SelectedIndex, MITAREXReportColumns.SQL_ANDOR)
            End If


            ' Only OR conditions carry the negative time period settings. NegativeFilterData is
            ' from and to joined by a comma; when both are empty it holds only ",".
            If macColumns(iCol).ANDOR = MITAREXReportColumns.SQL_ANDOR.eANDOR_OR Then
                macColumns(iCol).NegativeFilter = cboFilterNegativeTimePeriod.SelectedIndex
                With macColumns(iCol)
                    .YearAgo = miFilterNegativeYear
                    .MonthAgo = miFilterNegativeMonth
                    .DayAgo = miFilterNegativeDay


                    .NegativeFilterData = msFilterNegativeFrom & "," & msFilterNegativeTo

                End With
            End If

            If gcReport.Where.Length > 0 Or gcReport.LogicalGroups.Count > 0 Then


                ' The new condition uses strData with the new code and AND/OR. The WHERE text is
                ' rewritten only when it has text, while the groups are always walked.
                strExp = EMRFormatSQLWhereExp(strData,
                                              macColumns(iCol).FilterExp,
                                              macColumns(iCol).FilterType,
                                              macColumns(iCol).FilterColumn,
                                              macColumns(iCol).ANDOR,
                                              1)


                If gcReport.Where.Length > 0 Then
                    gcReport.Where = Replace(gcReport.Where, strExpOld, strExp)
                End If

                'Replace value for all the logical groups 

                For i = 0 To gcReport.LogicalGroups.Count - 1
                    gcReport.LogicalGroups(i).LogicalGroupText = Replace(gcReport.LogicalGroups(i).LogicalGroupText, strExpOld, strExp)

                Next

            End If

            'UPGRADE_WARNING: Upper bound of collection gcReport.Columns has changed since previous dimension statement. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0EF00E25-32FC-43ED-920B-07A5E91E2008"'
            If mobjUtility.GetUpper(gcReport.Columns) >= iCol Then
                ' Written through to the report only when gcReport.Columns reaches iCol. Otherwise
                ' only the local copy changes.
                gcReport.Columns(iCol).FilterExp = CByte(strNewExp) 'select filter expressions
                If iField = 0 Then
                    'UPGRADE_WARNING: Couldn'''t resolve default property of object cboANDOR(). Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                    'UPGRADE_WARNING: Couldn'''t resolve default property of object macColumns(). Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                    Select Case cboANDOR(iField).SelectedIndex
                        Case 0
                            gcReport.Columns(iCol).ANDOR = MITAREXReportColumns.SQL_ANDOR.eANDOR_AND
                        Case 1
                            gcReport.Columns(iCol).ANDOR = MITAREXReportColumns.SQL_ANDOR.eANDOR_OR
                        Case Else
                            gcReport.Columns(iCol).ANDOR = MITAREXReportColumns.SQL_ANDOR.eANDOR_AND
                    End Select
                Else
                    gcReport.Columns(iCol).ANDOR = CType(cboANDOR(iField).SelectedIndex, MITAREXReportColumns.SQL_ANDOR)
                End If
            End If
        End If

        Exit Sub

ErrHandler:
        Err.Source = "frmReportFilter.MMUpdateCustomFilterExp"
        DisplayError(Err)
        WriteErrorLog(Err, "")
    End Sub
    ''' <summary>
    ''' Maps a type name to that type's input control at iIndex. Any other name returns Nothing, so
    ''' a caller must check before use.
    ''' </summary>
    Private Function MMGetTextBoxControl(ByRef sType As String, ByRef iIndex As Short) As Object

        Select Case sType
            Case "DATE"
                'UPGRADE_WARNING: Couldn'''t resolve default property of object MMGetTextBoxControl. Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                MMGetTextBoxControl = txtCustomDate(iIndex)

            Case "NUMERIC"
                'UPGRADE_WARNING: Couldn'''t resolve default property of object MMGetTextBoxControl. Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                MMGetTextBoxControl = txtCustomInt(iIndex)

            Case "CHAR"
                'UPGRADE_WARNING: Couldn'''t resolve default property of object MMGetTextBoxControl. Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                MMGetTextBoxControl = txtCustomChar(iIndex)

            Case "MONEY"
                'UPGRADE_WARNING: Couldn'''t resolve default property of object MMGetTextBoxControl. Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                MMGetTextBoxControl = txtCustomMoney(iIndex)

            Case "DECIMAL"
                'UPGRADE_WARNING: Couldn'''t resolve default property of object MMGetTextBoxControl. Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                MMGetTextBoxControl = txtCustomDecimal(iIndex)

            Case "BOOL"
                'UPGRADE_WARNING: Couldn'''t resolve default property of object MMGetTextBoxControl. Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                MMGetTextBoxControl = txtCustomBool(iIndex)

            Case Else
                'UPGRADE_WARNING: Couldn'''t resolve default property of object MMGetTextBoxControl. Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
                MMGetTextBoxControl = Nothing

        End Select
    End Function
    ''' <summary>
    ''' Reads the new filter value for one field. iField indexes the type's own input array, and
    ''' iNumFields indexes cboCustomFilterExp. Returns empty when that combo slot is missing or
    ''' unselected, or on error.
    ''' </summary>
    Private Function MMGetCustomFilterFieldData(ByRef iField As Short, _
                                                ByRef iNumFields As Short, _
                                                ByRef yType As Byte) As String
        On Error GoTo ErrHandler2

        'get a custom filter piece from the text/masked edit boxes
        'handle REPORT_DATE_FIELD vs REPORT_DATERANGE_FIELD
        Dim sTemp As String
        Dim sText As String

        MMGetCustomFilterFieldData = String.Empty

        If cboCustomFilterExp.Count > iNumFields Then
            If cboCustomFilterExp(iNumFields).ListIndex < 0 Then Exit Function
            Select Case yType
                Case eReportDateFilterType
                    MMGetCustomFilterFieldData = gobjODBC.DBFormat(txtCustomDate(iField).CtlText, TransTypeFormat.MMFormatDateTime, False)
                    ' When the single date comes back as eight underscores, the range boxes are
                    ' read instead and joined as "from,to". An empty from value returns empty, and
                    ' the to box is then not read.
                    If MMGetCustomFilterFieldData = "________" Then
                        MMGetCustomFilterFieldData = gobjODBC.DBFormat(txtCustomDateFrom.Item(iField).Text, TransTypeFormat.MMFormatDateTime, False)
                        If Len(MMGetCustomFilterFieldData) > 0 Then
                            MMGetCustomFilterFieldData = MMGetCustomFilterFieldData & "," & gobjODBC.DBFormat(txtCustomDateTo.Item(iField).Text, TransTypeFormat.MMFormatDateTime, False)
                        End If
                    End If

                Case eReportNonResizableDateType
                    MMGetCustomFilterFieldData = gobjODBC.DBFormat(txtCustomDate(iField).CtlText, TransTypeFormat.MMFormatDateTime, False)
                    If MMGetCustomFilterFieldData = "________" Then
                        ' Same as the date case, except that from and to are each formatted with
                        ' their own non-resizable kind.
                        MMGetCustomFilterFieldData = gobjODBC.DBFormat(txtCustomDateFrom.Item(iField).Text, TransTypeFormat.eNonResizableDateType, False)
                        If Len(MMGetCustomFilterFieldData) > 0 Then
                            MMGetCustomFilterFieldData = MMGetCustomFilterFieldData & "," & gobjODBC.DBFormat(txtCustomDateTo.Item(iField).Text, TransTypeFormat.eNonResizableDateToType, False)
                        End If
                    End If

                Case eReportIntegerFilterType

                    ' Single and double quotes are removed from integer input before it becomes
                    ' filter text.
                    sTemp = mobjUtility.RemoveAllOnce(Trim(txtCustomInt(iField).Text), "'")
                    sTemp = mobjUtility.RemoveAllOnce(sTemp, Chr(34))

                    MMGetCustomFilterFieldData = sTemp

                Case eReportCharFilterType
                    sText = txtCustomChar(iField).Text
                    ' The trimmed text is also kept in Tag.
                    txtCustomChar(iField).Tag = sText.Trim
                    MMGetCustomFilterFieldData = sText.Trim

                Case eReportMoneyFilterType
                    ' An empty box filters on 0 rather than on nothing. The test uses the
                    ' untrimmed text, so a box holding only blanks does not count as empty.
                    If txtCustomMoney(iField).Text = String.Empty Then
                        MMGetCustomFilterFieldData = "0"
                    Else
                        MMGetCustomFilterFieldData = txtCustomMoney(iField).Text
                    End If

                Case eReportDecimalFilterType
                    ' An empty box filters on 0.00, under the same untrimmed test as money.
                    If txtCustomDecimal(iField).Text = String.Empty Then
                        MMGetCustomFilterFieldData = "0.00"
                    Else
                        MMGetCustomFilterFieldData = txtCustomDecimal(iField).Text
                    End If

                Case eReportBoolFilterType
                    MMGetCustomFilterFieldData = Trim(txtCustomBool(iField).Text)

                Case Else

            End Select
        End If

' The normal path falls through this label to the exit. The error path resumes here as well, which
' also clears the error.
ErrHandler:
        Exit Function

ErrHandler2:
        MMGetCustomFilterFieldData = String.Empty
        'UPGRADE_WARNING: Couldn'''t resolve default property of object Err.Source. Click for more: '''ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''''
        Err.Source = "frmReportFilter.MMGetCustomFilterFieldData"
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume ErrHandler

    End Function
    Private Function MMValidateForm() As Boolean
        Dim bRet As Boolean
        Dim bFilterFieldsVisible As Boolean
        Dim bColumnTabVisible As Boolean

        bRet = False
        bColumnTabVisible = False

        'check for at least one column checked
        If mclstColumns.CheckedCount < 1 Then
            ' With no column checked, the first tab is shown and False is returned. Otherwise the
            ' result is True.
            tabFilter.CurrTab = 0
            Call MsgBox(mmMsgValidateColumns, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "GalraNo Report Server")
            Exit Function
        End If

        'visible tab flags convert to property in VB5
        bFilterFieldsVisible = tabFilter.TabPages(1).Visible
        If Not bFilterFieldsVisible Then tabFilter.TabPages(1).Visible = True

        'make sure the controls on tab are visible for processing
        If Not bFilterFieldsVisible Then tabFilter.TabPages(1).Visible = False
        bRet = True

        MMValidateForm = bRet
    End Function
    ''' <summary>
    ''' True when every character is A to Z or 0 to 9; any other character, a period included, gives
    ''' False. Empty input gives True. sValue is ByRef and is upper-cased in place, so the caller's
    ''' variable changes.
    ''' </summary>
    Private Function CheckAlphaNumericString(ByRef sValue As String) As Boolean

        'make sure we have an alphanumeric string (no special characters other than period.)
        Dim iChar As Short

        CheckAlphaNumericString = True

        If Len(sValue) > 0 Then
            sValue = UCase(sValue)
            For iChar = 1 To Len(sValue)
                If InStr(1, "ABCDEFGHIJKLMNOPQRSTUVWXYZ" & "0123456789", Support.Format(Mid(sValue, iChar, 1), ">")) = 0 Then
                    CheckAlphaNumericString = False
                    Exit For
                End If
            Next iChar
        End If

    End Function
    ''' <summary>
    ''' Resets each array to a single element at index 0. The column loops start at 1, so index 0
    ''' holds no column.
    ''' </summary>
    Public Sub SetDefaults()
        macFilterFields = Nothing
        ReDim macFilterFields(0)

        macTempTbls = Nothing
        ReDim macTempTbls(0)

        macColumns = Nothing
        ReDim macColumns(0)

        mbCallBack = False

    End Sub

End Class
