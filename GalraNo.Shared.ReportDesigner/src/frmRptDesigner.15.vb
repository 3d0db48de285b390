' Builds the report designer's header rows and column captions, puts filter dates into header
' titles, inserts table names into EXISTS subqueries, and handles row growth, page breaks,
' calculation data and load progress. Header building runs from MMSetupReportHeader to
' MMFormatReportHeader to MMReplaceHeaderTokens, which calls MMFormatFilterData for the first
' token. Report column i maps to spreadsheet column i*2 in MMSetupReportColumns and
' MMWriteCellText, while MMWriteColumnLine takes a spreadsheet column directly. MMIncrementRows
' advances the row cursor by the same amount it grows sprReport.MaxRows, and MMSetReportPageBreak
' relies on it twice. The methods share state through form fields such as macColumns, miColumns,
' macFilterFields, mcHeader, masCalcData and mbLoading.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities
Imports GalraNo.[Shared].ReportSnapshot

Imports GalraNo.[Shared].Licensing
Imports GalraNo.[Shared].ReportLibrary

Imports NGLicense

Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm
    ''Report Variables

    'Used to Calculate the Total for Each Group.

    Private Function MMReplaceHeaderTokens(ByVal sTitle As String, ByVal sFilter As String) As String
        ' Returns sTitle unchanged when sFilter has no "^". Otherwise the result is built from
        ' sFilter, not sTitle, with each "^" replaced in turn by a filter date. Nothing is
        ' returned when no suitable filter field exists or a token yields an empty string.
        Dim iTokens, iToken, iField As Short
        Dim sResult, sData As String
        Dim sFilterText As String = String.Empty
        sData = String.Empty
        sResult = sTitle
        sFilterText = sFilter
        iTokens = InCount(sFilterText, "^")
        If iTokens < 1 Then
            Return sResult
        End If
        For iToken = 1 To iTokens
            ' Tokens numbered past the filter-field upper bound fall back to field 1, taking the
            ' eight characters that end one before the last character of its DefaultData. If field
            ' 1 is not type 1, 9 or 18, the loop stops and any remaining carets stay in the
            ' returned text.
            If iToken > UBound(macFilterFields, 1) And UBound(macFilterFields, 1) > 0 Then
                If macFilterFields(1).DataType = 1 Or macFilterFields(1).DataType = 18 Then
                    sData = VB6.Format(VB6.Format(Strings.Left(Strings.Right(macFilterFields(1).DefaultData, 9), 8), "####/##/##"), "m/d/yyyy")
                ElseIf macFilterFields(1).DataType = 9 Then
                    sData = VB6.Format(VB6.Format(Strings.Left(Strings.Right(macFilterFields(1).DefaultData, 9), 8), "####/##/##"), "m/d/yyyy")
                Else
                    Exit For
                End If
            Else
                ' Picks the first field that is type 1 or 9 with IncludeFilter set, or type 18
                ' with DefaultData longer than 10 characters. When none matches, iField ends past
                ' the upper bound and the function returns Nothing.
                For iField = 1 To UBound(macFilterFields, 1)
                    If macFilterFields(iField).DataType = 1 And macFilterFields(iField).IncludeFilter Then
                        Exit For
                    End If
                    If macFilterFields(iField).DataType = 9 And macFilterFields(iField).IncludeFilter Then
                        Exit For
                    End If
                    If macFilterFields(iField).DataType = 18 And Len(macFilterFields(iField).DefaultData) > 10 Then
                        Exit For
                    End If
                Next iField
                If iField > UBound(macFilterFields, 1) Then
                    Return Nothing
                End If
                ' Token 1 goes to MMFormatFilterData with index 1 (the token number, not iField),
                ' so the data type checked there is field 1's. Token 2 takes the trailing date of
                ' the chosen field, and a third or later token in this branch reuses the previous
                ' sData.
                If iToken = 1 Then
                    sData = MMFormatFilterData(macFilterFields(iField).DefaultData, iToken)
                ElseIf iToken = 2 Then
                    sData = VB6.Format(VB6.Format(Strings.Left(Strings.Right(macFilterFields(iField).DefaultData, 9), 8), "####/##/##"), "m/d/yyyy")
                End If
            End If
            If sData = vbNullString Then
                Return Nothing
            End If
            ' Removes the caret and the one character after it. For "As of ^D" the caret is at 7
            ' of 8, so Right keeps 8 - 7 - 1 = 0 characters and the text becomes "As of " plus the
            ' date. Only the first remaining caret is replaced on each pass.
            sFilterText = Strings.Left(sFilterText, InStr(sFilterText, "^") - 1) & sData & Strings.Right(sFilterText, Len(sFilterText) - InStr(sFilterText, "^") - 1)
        Next iToken
        sResult = sFilterText
        Return sResult
    End Function

    ''' <summary>
    ''' For types 1, 9 and 18, index 1 reads characters 2 through 9 of sData, and any other index
    ''' reads the eight characters ending one before the last. The digits are shaped to ####/##/##
    ''' and then reformatted as m/d/yyyy; other types return sData unchanged. iFilterField indexes
    ''' macFilterFields, so it must lie within its bounds.
    ''' </summary>
    Private Function MMFormatFilterData(ByVal sData As String, ByVal iFilterField As Short) As String
        Dim sResult As String = sData
        Select Case macFilterFields(iFilterField).DataType
            Case 1, 9, 18
                If iFilterField = 1 Then
                    sResult = VB6.Format(VB6.Format(Strings.Right(Strings.Left(sData, 9), 8), "####/##/##"), "m/d/yyyy")
                Else
                    sResult = VB6.Format(VB6.Format(Strings.Left(Strings.Right(sData, 9), 8), "####/##/##"), "m/d/yyyy")
                End If
        End Select
        Return sResult
    End Function

    ''' <summary>
    ''' Only titles whose filter text contains "^" are replaced, and a title can become Nothing when
    ''' MMReplaceHeaderTokens finds no usable filter data.
    ''' </summary>
    Private Sub MMFormatReportHeader()
        If InStr(mcHeader.MainTitleFilter, "^") > 0 Then
            mcHeader.MainTitle = MMReplaceHeaderTokens(mcHeader.MainTitle, mcHeader.MainTitleFilter)
        End If
        If InStr(mcHeader.ReportTitleFilter, "^") > 0 Then
            mcHeader.ReportTitle = MMReplaceHeaderTokens(mcHeader.ReportTitle, mcHeader.ReportTitleFilter)
        End If
        If InStr(mcHeader.SubTitleFilter, "^") > 0 Then
            mcHeader.SubTitle = MMReplaceHeaderTokens(mcHeader.SubTitle, mcHeader.SubTitleFilter)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds rows 1-4 of sprHeader from mcHeader. Outside loading, the block action on rows 1-4
    ''' runs first; fonts and column alignment are applied only while mbLoading is set.
    ''' </summary>
    Private Sub MMSetupReportHeader()
        Dim iCol, iAlignCol, iRow As Integer
        Dim sDatePrepared As String
        Dim sDate As String = String.Empty
        Dim sTime As String = String.Empty
        sDatePrepared = String.Empty
        If Not mbLoading Then
            With sprHeader
                .BlockMode = True
                .Col = -1
                .Row = 1
                .Row2 = 4
                .Action = 12
                .BlockMode = False
            End With
        End If
        ' Tokens must be substituted before the titles are written below, because those writes
        ' read mcHeader directly.
        MMFormatReportHeader()
        With sprHeader
            .RowHeight(1) = 20
            .RowHeight(2) = 20
            .RowHeight(3) = 20
            .RowHeight(4) = 20
            ' Blanks every cell first, so any cell the settings below do not write ends up empty.
            For iRow = 1 To sprHeader.MaxRow
                For iCol = 1 To sprHeader.MaxCols
                    .SetText(iCol, iRow, vbNullString)
                Next iCol
            Next iRow
            If mcHeader.PracticeName Then
                iAlignCol = CInt(MMGetAlignmentColumn(mcHeader.PracticeNameAlign))
                .SetText(iAlignCol, 1, modDesigner.gcMisc.PracticeName)
            End If
            iAlignCol = CInt(MMGetAlignmentColumn(mcHeader.MainTitleAlign))
            .SetText(iAlignCol, 2, mcHeader.MainTitle)
            iAlignCol = CInt(MMGetAlignmentColumn(mcHeader.ReportTitleAlign))
            .SetText(iAlignCol, 3, mcHeader.ReportTitle)
            iAlignCol = CInt(MMGetAlignmentColumn(mcHeader.SubTitleAlign))
            .SetText(iAlignCol, 4, mcHeader.SubTitle)
            ' Date prepared, page number and subtitle all go to row 4. When two share an alignment
            ' column, the later SetText wins, so page number overrides date prepared, which
            ' overrides the subtitle.
            If mcHeader.DatePreparedFormat <> vbNullString Then
                iAlignCol = CInt(MMGetAlignmentColumn(mcHeader.DatePreparedAlign))
                ' The database date/time is formatted with DatePreparedFormat and split by
                ' MMFormatDateTime into sDate and sTime. These are joined with a space and
                ' trimmed, so a missing part leaves no stray blank.
                sDatePrepared = VB6.Format(mcODBC.DBGetDateTime("MM/DD/YY"), mcHeader.DatePreparedFormat)
                mcReportFunctions.MMFormatDateTime(sDatePrepared, msDateTime, mcHeader.DatePreparedFormat, True, sDate, sTime)
                If Not mcMisc.IsReportServer Then
                    .SetText(iAlignCol, 4, Trim(sDate & " " & sTime))
                Else
                    .SetText(iAlignCol, 4, Trim(sDate & " " & sTime) & " - Report Server")
                End If
            End If
            If mcHeader.PageNumFormat <> vbNullString Then
                iAlignCol = CInt(MMGetAlignmentColumn(mcHeader.PageNumAlign))
                .SetText(iAlignCol, 4, mcHeader.PageNumFormat)
            End If
        End With
        If mbLoading Then
            With sprHeader
                .BlockMode = True
                .Col = -1
                .Row = 1
                .Row2 = 4
                .Font = VB6.FontChangeName(.Font, "Arial")
                .Font = VB6.FontChangeSize(.Font, 12)
                .Font = VB6.FontChangeBold(.Font, True)
                .ForeColor = SystemColors.ActiveCaption
                ' With Row2 left at 4, each new Row value selects from that row through row 4, so
                ' rows 2-4 get the first style again and rows 3 and 4 end at size 10.
                .Row = 2
                .Font = VB6.FontChangeName(.Font, "Arial")
                .Font = VB6.FontChangeSize(.Font, 12)
                .Font = VB6.FontChangeBold(.Font, True)
                .ForeColor = SystemColors.ActiveCaption
                .Row = 3
                .Font = VB6.FontChangeSize(.Font, 10)
                .Row = 4
                .Font = VB6.FontChangeSize(.Font, 10)
                .Row = 1
                .Row2 = 4
                ' The three alignment columns, looked up by codes 0, 1 and 2, receive TypeHAlign
                ' 0, 2 and 1 respectively, so code and TypeHAlign differ for the last two.
                .Col = CInt(MMGetAlignmentColumn(0))
                .Col2 = .Col
                .TypeHAlign = 0
                .Col = CInt(MMGetAlignmentColumn(1))
                .Col2 = .Col
                .TypeHAlign = 2
                .Col = CInt(MMGetAlignmentColumn(2))
                .Col2 = .Col
                .TypeHAlign = 1
                .BlockMode = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Inserts a table name after the " WHERE " that follows each " EXISTS " (case-insensitive) in
    ''' the query's Sql. sSubString may hold two names split by "~": the first EXISTS gets the part
    ''' before the tilde and every later EXISTS the part after it, and without a tilde all get the
    ''' whole string. Nothing happens if Sql or sSubString is empty.
    ''' </summary>
    Private Sub MMAddSubQueryTableName(ByVal iQuery As Integer, ByVal sSubString As String)
        Dim iWherePos, iTildePos, iExistsPos As Integer
        Dim sPrefix As String = Nothing
        If macTransRptTS(iQuery).Sql = vbNullString Or sSubString = vbNullString Then
            Exit Sub
        End If
        iTildePos = InStr(1, sSubString, "~")
        Dim sExists, sWhere, sTable As String
        If iTildePos > 0 Then
            sTable = Mid(sSubString, 1, iTildePos - 1)
        Else
            sTable = sSubString
        End If
        iExistsPos = InStr(1, macTransRptTS(iQuery).Sql, " EXISTS ", CompareMethod.Text)
        If iExistsPos > 0 Then
            sPrefix = Mid(macTransRptTS(iQuery).Sql, 1, iExistsPos - 1)
        End If
        Do While iExistsPos > 0
            sExists = vbNullString
            sWhere = vbNullString
            ' Each EXISTS needs a later " WHERE "; otherwise iWherePos is 0, Mid receives a
            ' negative length and raises an error.
            iWherePos = InStr(iExistsPos, macTransRptTS(iQuery).Sql, " WHERE ", CompareMethod.Text)
            sExists = Mid(macTransRptTS(iQuery).Sql, iExistsPos, iWherePos - iExistsPos)
            sWhere = Mid(macTransRptTS(iQuery).Sql, iWherePos)
            ' " WHERE " is seven characters, so the name lands between two spaces after it: "
            ' WHERE x" becomes " WHERE  tbl x".
            sWhere = Mid(sWhere, 1, 7) & " " & sTable & " " & Mid(sWhere, 8)
            macTransRptTS(iQuery).Sql = sPrefix & sExists & sWhere
            ' The text up to and including the current EXISTS is unchanged by the rewrite, so
            ' searching from one past its position finds the next EXISTS in the new Sql.
            iExistsPos = InStr(iExistsPos + 1, macTransRptTS(iQuery).Sql, " EXISTS ", CompareMethod.Text)
            If iExistsPos > 0 Then
                sPrefix = Mid(macTransRptTS(iQuery).Sql, 1, iExistsPos - 1)
            End If
            If iTildePos + 1 <= Len(sSubString) Then
                sTable = Mid(sSubString, iTildePos + 1)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Writes column captions in the row whose index equals RowsFrozen, bold, underlined and in the
    ''' highlight color, across all columns. Report column i goes to spreadsheet column i*2, and
    ''' group-by columns get no caption.
    ''' </summary>
    Private Sub MMSetupReportColumns()
        Dim iCol As Short
        With sprReport
            .BlockMode = True
            .Col = -1
            .Row = -1
            .Row = .RowsFrozen
            .Row2 = .RowsFrozen
            .Font = VB6.FontChangeName(.Font, "Arial")
            .Font = VB6.FontChangeBold(.Font, True)
            .ForeColor = SystemColors.Highlight
            .Font = VB6.FontChangeUnderline(.Font, True)
            .TypeHAlign = 2
            .BlockMode = False
            For iCol = 1 To miColumns
                If Not macColumns(iCol).ColumnGroupBy Then
                    .SetText(iCol * 2, .Row, macColumns(iCol).ColumnName)
                End If
            Next iCol
        End With
    End Sub

    ''' <summary>
    ''' Sets a border on a single cell. iCol is a spreadsheet column used as is, unlike
    ''' MMWriteCellText, which doubles it.
    ''' </summary>
    Private Sub MMWriteColumnLine(ByVal iCol As Short, ByVal lRow As Integer)
        With sprReport
            .BlockMode = True
            .Col = iCol
            .Col2 = iCol
            .Row = lRow
            .Row2 = lRow
            .CellBorderType = 2
            .CellBorderColor = Color.Black
            .CellBorderStyle = 1
            .Action = 16
            .BlockMode = False
        End With
    End Sub

    ''' <summary>
    ''' Three column aliases get an 8000-character edit length before their text is set. The text
    ''' then goes to column iCol*2, and the cell is passed to MMSetupCellAlignment.
    ''' </summary>
    Private Sub MMWriteCellText(ByVal iCol As Short, ByVal lRow As Integer, ByVal sText As String)
        If macColumns(iCol).ColumnAlias = 2667 Or macColumns(iCol).ColumnAlias = 3158 Or macColumns(iCol).ColumnAlias = 3160 Then
            With sprReport
                .Col = iCol * 2
                .Row = lRow
                .TypeMaxEditLen = 8000
            End With
        End If
        sprReport.SetText(iCol * 2, lRow, sText)
        MMSetupCellAlignment(iCol, lRow)
    End Sub

    ''' <summary>
    ''' masCalcData holds only columns with SubTotal, ReportTotal, ColumnCount or CalcColumn set, so
    ''' its first index is the column's rank among those. For example, with column 1 a subtotal,
    ''' column 2 plain and column 3 a count, column 3 goes to slot 2. An upper bound of 0 means no
    ''' calculation data is kept, and the call returns.
    ''' </summary>
    Private Sub MMUpdateCalcArray(ByVal sCalcText As String, ByVal iCol As Short, ByVal lRow As Integer)
        If UBound(masCalcData, 1) = 0 Then
            Exit Sub
        End If
        If macColumns(iCol).SubTotal Or macColumns(iCol).ReportTotal Or macColumns(iCol).ColumnCount Or macColumns(iCol).CalcColumn Then
            Dim iLoop As Short
            Dim iCalcCol As Short = 0
            For iLoop = 1 To miColumns
                If macColumns(iLoop).SubTotal Or macColumns(iLoop).ReportTotal Or macColumns(iLoop).ColumnCount Or macColumns(iLoop).CalcColumn Then
                    iCalcCol = iCalcCol + 1
                End If
                If iLoop = iCol Then
                    Exit For
                End If
            Next iLoop
            masCalcData(iCalcCol, lRow) = sCalcText
        End If
    End Sub

    ''' <summary>
    ''' Keeps grid size and row cursor in step: the sheet grows by iValue rows and the returned row
    ''' moves by the same amount.
    ''' </summary>
    Private Function MMIncrementRows(ByVal iValue As Short, ByVal lCurrentRow As Integer) As Integer
        Dim lRow As Integer = lCurrentRow + iValue
        sprReport.MaxRows = sprReport.MaxRows + iValue
        Return lRow
    End Function

    ''' <summary>
    ''' Adds two rows and writes the page-break marker in the last column at lDataRow + lRow + 1,
    ''' then returns lRow + 2.
    ''' </summary>
    Private Function MMSetReportPageBreak(ByVal lDataRow As Integer, ByVal lRow As Integer) As Integer
        Dim lNewRow As Integer = lRow
        lNewRow = MMIncrementRows(1, lNewRow)
        sprReport.SetText(sprReport.MaxCols, lDataRow + lNewRow, mcReportFunctions.mmPageBreakRow)
        lNewRow = MMIncrementRows(1, lNewRow)
        Return lNewRow
    End Function

    ''' <summary>
    ''' Progress is shown only outside the four EMR modes, outside silent mode and for more than 200
    ''' rows. Without the report server flag, it drives the floating status form with mlNumRows as
    ''' its maximum. With the flag set and an MDI parent present, the message goes through
    ''' moStatusInfo instead. The caption names the recordset pass unless this is pass 1 and also
    ''' the last pass.
    ''' </summary>
    Private Sub MMInitFloatingRptStatus()
        If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
            Exit Sub
        End If
        If Not mcMisc.SilentMode AndAlso mlNumRows > 200 Then
            If Not mcMisc.IsReportServer Then
                With modDesigner.frmFloatingStatus
                    If mcTrans.SubsetPass = 1 And mcTrans.SubsetLast Then
                        .FloatingCaption = "Loading Report..."
                    Else
                        .FloatingCaption = "Loading Recordset " & CStr(CInt(mcTrans.SubsetPass)) & " of " & CStr(CInt(miRecordSets)) & " into Report..."
                    End If
                    .MaxRecValue = mlNumRows
                    .Go()
                End With
            ElseIf modDesigner.goMDIParent IsNot Nothing Then
                If mcTrans.SubsetPass = 1 And mcTrans.SubsetLast Then
                    moStatusInfo.StatusMsgNumber = -1
                    moStatusInfo.StatusMsgMessage = "Loading Report..."
                Else
                    moStatusInfo.StatusMsgNumber = -1
                    moStatusInfo.StatusMsgMessage = "Loading Recordset " & CStr(CInt(mcTrans.SubsetPass)) & " of " & CStr(CInt(miRecordSets)) & " into Report..."
                End If
                moStatusInfo.ProgressPanelVisible = True
                mcMisc.SendStatusInfo(Me, moStatusInfo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts columns flagged group-by or skip-line; a column with both flags is counted once.
    ''' </summary>
    Private Function MMGetNumGroupByCols() As Short
        Dim iCol, iCount As Short
        iCount = 0
        For iCol = 1 To miColumns
            If macColumns(iCol).ColumnGroupBy Or macColumns(iCol).SkipLine Then
                iCount = iCount + 1
            End If
        Next iCol
        Return iCount
    End Function
End Class
