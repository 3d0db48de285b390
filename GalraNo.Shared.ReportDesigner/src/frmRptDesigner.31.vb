Option Explicit On

Imports GalraNo.Epm
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Shared.ReportLibrary.DocumentData
Imports GalraNo.Shared.MemClean
Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Shared.ReportDesigner.ReportsXmlBuilder
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.App

Partial Public Class frmRptDesigner
    Inherits Base.NGEPMBaseForm

#Region "Class-Level Var/Consts/etc."

    'This is passed in from the form call. It determines what mode we will open in.

#End Region

#Region "Column Handler Code"

    Public Sub ReportColumns(acColumns() As MITAREXReportColumns)

        Dim iCounter As Short
        miColumns = CShort(UBound(acColumns))

        ReDim macColumns(miColumns)
        For iCounter = 1 To miColumns
            macColumns(iCounter) = New MITAREXReportColumns
            macColumns(iCounter) = acColumns(iCounter)
            With macColumns(iCounter)
                If .DataColumn <= 0 Then .DataColumn = iCounter
                'ADDED 2 STATMENT BELOW FOR MULTI PRAC REPORTS
                If mcRptProps.ReportName.Contains("Statistical Analysis") Or mcRptProps.ReportName.Contains("Task Analysis") Then
                    If .ColumnType = MITAREXReportColumns.NGColumnTypes.ngNotMultiPractice Then
                        mcRptProps.ReportMultiPractice = False
                    End If
                Else
                    If .ColumnType = MITAREXReportColumns.NGColumnTypes.ngNotMultiPractice Then
                        mcRptProps.ReportMultiPractice = True
                    End If
                End If
                If .FilterType = EpmCTypeConst.ngNumeric And .ColumnFormat = Nothing Then .ColumnFormat = mmMoneyFormat
                If .FilterType = EpmCTypeConst.ngUnits And .ColumnFormat = Nothing Then .ColumnFormat = "#,##0;-#,##0"
                If .FilterType = EpmCTypeConst.ngPercent And .ColumnFormat = Nothing Then .ColumnFormat = "#,##0.##;-#,##0.##"

                'i use this later only if there are repeating columns, to determine if 
                'i need to put a split bar in the spread.  the report must have this type
                'of column with repeating, for the 2 to be separated by a split bar, else,
                'it will just run all together.
                If .RepeatColumn = True Then
                    mbRepeatingCols = True
                End If
                If .DrillColumn = True Then
                    mcRptProps.DrillColumn = .DataColumn
                End If
            End With
        Next iCounter

    End Sub
    Public Sub SetReportTempTable(sName As String,
                                  Optional yType As Byte = 1,
                                  Optional bAll As Boolean = True,
                                  Optional bMemorized As Boolean = False,
                                  Optional sFilterName As String = vbNullString,
                                  Optional bFilterNotExist As Boolean = False)

        Dim asSetSQL() As Components.Odbc.MITAREXTransTSType
        Dim iElement As Short
        On Error GoTo PROC_ERR

        iElement = UBound(macTempTbls) + 1
        ReDim Preserve macTempTbls(iElement)
        macTempTbls(iElement) = New Components.Reports.TempTables.BelraVo()
        With macTempTbls(iElement)
            .TempTblName = sName
            .TempTblType = yType
            .TempTblAll = bAll
            .TempTblFilterVal = sFilterName
            .TempTblFilterNotExist = bFilterNotExist
        End With


        If macTempTbls(iElement).TempTblType = 1 Then
        ElseIf macTempTbls(iElement).TempTblType = 6 Then
            mcReportMisc.CreateRptTempTable(macTempTbls(iElement).TempTblType, sName)
            If bMemorized = False Then
                Erase asSetSQL
                ReDim asSetSQL(1)
                asSetSQL(1) = New Components.Odbc.MITAREXTransTSType
                asSetSQL(1).Sql = "INSERT INTO " & sName & " VALUES ('" & Replace(mcMisc.PracticeID, "'", "''") & "')"
                iElement = mcMisc.Process(mcODBC.DBExecManyTS(asSetSQL, False, False))

                If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReport Then
                    If Not (mcODBCRS Is Nothing) Then
                        If mcODBC.DBServer <> mcODBCRS.DBServer Then
                            If mcODBCRS.DBName <> vbNullString Then
                                iElement = mcMisc.Process(mcODBCRS.DBExecManyTS(asSetSQL, False, False))
                            End If
                        End If
                    End If
                End If
            End If
        End If

PROC_EXIT:
        Erase asSetSQL
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SetReportTempTable")
        Resume PROC_EXIT

    End Sub
    Private Sub SetPracticeNameColExists()
        Dim iColumnCounter As Integer

        For iColumnCounter = 1 To UBound(macColumns)
            If macColumns(iColumnCounter).ColumnType = MITAREXReportColumns.NGColumnTypes.ngPracticeName Then
                mbPracNameExistsOnReport = True
            End If
        Next iColumnCounter
    End Sub

    Public Sub SetReportColumn(sName As String,
                               Optional iWidth As Short = 1000,
                               Optional yAlign As Byte = MITAREXReportColumns.NGAlignTypes.ngLeftAlign,
                               Optional sFormat As String = vbNullString,
                               Optional bGroupBy As Boolean = eFalsity.eFalse,
                               Optional bSub As Boolean = eFalsity.eFalse,
                               Optional ySub As Byte = 0,
                               Optional bTotal As Boolean = eFalsity.eFalse,
                               Optional yTotal As Byte = 0,
                               Optional bBreak As Boolean = eFalsity.eFalse,
                               Optional bSkip As Boolean = eFalsity.eFalse,
                               Optional bCount As Boolean = eFalsity.eFalse,
                               Optional sEmpty As String = vbNullString,
                               Optional yType As Byte = 0,
                               Optional yFilter As Byte = 1,
                               Optional sColumn As String = vbNullString,
                               Optional iOrder As Short = -1,
                               Optional bRepeat As Boolean = eFalsity.eFalse,
                               Optional sColumnGroupBy As String = vbNullString,
                               Optional sAggregate As String = vbNullString,
                               Optional iDataColumn As Short = -1,
                               Optional bCalc As Boolean = eFalsity.eFalse,
                               Optional bDrill As Boolean = eFalsity.eFalse,
                               Optional sSortColumn As String = vbNullString)

        Dim iElement As Short

        iElement = UBound(macColumns) + 1
        ReDim Preserve macColumns(iElement)
        macColumns(iElement) = New MITAREXReportColumns()
        With macColumns(iElement)
            .ColumnName = sName
            .DataColumn = iElement
            .ColumnWidth = iWidth
            .ColumnAlign = yAlign
            .ColumnFormat = sFormat
            .ColumnGroupBy = bGroupBy
            .SubTotal = bSub
            .SubTotalType = ySub
            .ReportTotal = bTotal
            .ReportTotalType = yTotal
            .PageBreak = bBreak
            .SkipLine = bSkip
            .ColumnCount = bCount
            .EmptyText = sEmpty
            .ColumnType = yType
            .FilterType = yFilter
            .FilterData = vbNullString
            .FilterExp = 0
            .FilterColumn = sColumn
            .SortColumn = sSortColumn
            .SortOrder = iOrder
            .SortAsc = True
            .RepeatColumn = bRepeat
            .CalcColumn = bCalc
            .DrillColumn = bDrill
            .ColumnGroupByName = sColumnGroupBy
            .AggregateCountColumn = sAggregate

            If iDataColumn <> -1 AndAlso iDataColumn > 0 Then
                .DataColumn = iDataColumn
            End If

            If .ColumnType = MITAREXReportColumns.NGColumnTypes.ngNotMultiPractice Then
                mcRptProps.ReportMultiPractice = True
            End If

            If .FilterType = EpmCTypeConst.ngNumeric And .ColumnFormat = Nothing Then .ColumnFormat = mmMoneyFormat
            If .FilterType = EpmCTypeConst.ngUnits And .ColumnFormat = Nothing Then .ColumnFormat = "#,##0;-#,##0"
            If .FilterType = EpmCTypeConst.ngPercent And .ColumnFormat = Nothing Then .ColumnFormat = "#,##0.##;-#,##0.##"

            'i use this later only if there are repeating columns, to determine if 
            'i need to put a split bar in the spread.  the report must have this type
            'of column with repeating, for the 2 to be separated by a split bar, else,
            'it will just run all together.
            If .RepeatColumn = True Then
                mbRepeatingCols = True
            End If
            If .DrillColumn = True Then
                mcRptProps.DrillColumn = iElement
            End If


        End With

        miColumns = iElement

    End Sub

#End Region

#Region "Report Header and Footer Routines"

    Public Sub SetReportHeader(iSection As Short,
                               sValue As String,
                               yAlign As Byte,
                               Optional sFilter As String = vbNullString)

        If mbIsReportSnapshot = False Then PrepReportHeaderSnapshot(iSection, sValue, yAlign, sFilter)

        Select Case iSection
            Case Header.NGReportHeaderSections.ngHeadMainTitle
                mcHeader.MainTitle = sValue
                mcHeader.MainTitleAlign = yAlign
                If InStr(sValue, "^") > 0 Then
                    mcHeader.MainTitleFilter = sValue
                Else
                    mcHeader.MainTitleFilter = vbNullString
                End If
                If sFilter <> vbNullString Then mcHeader.MainTitleFilter = sFilter

            Case Header.NGReportHeaderSections.ngHeadReportTitle
                mcHeader.ReportTitle = sValue
                mcHeader.ReportTitleAlign = yAlign
                If InStr(sValue, "^") > 0 Then
                    mcHeader.ReportTitleFilter = sValue
                Else
                    mcHeader.ReportTitleFilter = vbNullString
                End If
                If sFilter <> vbNullString Then mcHeader.ReportTitleFilter = sFilter

            Case Header.NGReportHeaderSections.ngHeadSubTitle

                mcHeader.SubTitle = sValue
                mcHeader.SubTitleAlign = yAlign
                If InStr(sValue, "^") > 0 Then
                    mcHeader.SubTitleFilter = sValue
                Else
                    mcHeader.SubTitleFilter = vbNullString
                End If
                If sFilter <> vbNullString Then mcHeader.SubTitleFilter = sFilter

            Case Header.NGReportHeaderSections.ngHeadDatePrepared
                mcHeader.DatePreparedFormat = sValue
                mcHeader.DatePreparedAlign = yAlign
            Case Header.NGReportHeaderSections.ngHeadPageNumber
                mcHeader.PageNumFormat = sValue
                mcHeader.PageNumAlign = yAlign
            Case Header.NGReportHeaderSections.ngHeadPracticeName
                mcHeader.PracticeName = sValue
                mcHeader.PracticeNameAlign = yAlign
            Case Header.NGReportHeaderSections.ngHeadPracticeLogo
                mcHeader.PracticeLogo = sValue
                mcHeader.PracticeLogoAlign = yAlign
        End Select

    End Sub
    Public Sub PrepReportHeaderSnapshot(iSection As Short,
                                        sValue As String,
                                        yAlign As Byte,
                                        Optional sFilter As String = vbNullString)

        Dim iElement As Short

        If macHeaderSnapshot Is Nothing Then
            iElement = 1
        Else
            iElement = UBound(macHeaderSnapshot, 2) + 1
        End If
        ReDim Preserve macHeaderSnapshot(4, iElement)
        macHeaderSnapshot(1, iElement) = CStr(iSection)
        macHeaderSnapshot(2, iElement) = sValue
        macHeaderSnapshot(3, iElement) = CStr(yAlign)
        macHeaderSnapshot(4, iElement) = sFilter

    End Sub

    Public Sub SetReportFooter(iSection As Short,
                               sValue As String,
                               yAlign As Byte)

        If mbIsReportSnapshot = False Then PrepReportFooterSnapshot(iSection, sValue, yAlign)

        Select Case iSection
            Case Footer.NGReportFooterSections.ngFootFreeForm
                mcFooter.FreeForm = sValue
                mcFooter.FreeFormAlign = yAlign
            Case Footer.NGReportFooterSections.ngFootDatePrepared
                mcFooter.DatePreparedFormat = sValue
                mcFooter.DatePreparedAlign = yAlign
            Case Footer.NGReportFooterSections.ngFootPageNumber
                mcFooter.PageNumFormat = sValue
                mcFooter.PageNumAlign = yAlign
        End Select

    End Sub
    Public Sub PrepReportFooterSnapshot(iSection As Short,
                                        sValue As String,
                                        yAlign As Byte)

        Dim iElement As Short

        If macFooterSnapshot Is Nothing Then
            iElement = 1
        Else
            iElement = UBound(macFooterSnapshot, 2) + 1
        End If
        ReDim Preserve macFooterSnapshot(4, iElement)
        macFooterSnapshot(1, iElement) = CStr(iSection)
        macFooterSnapshot(2, iElement) = sValue
        macFooterSnapshot(3, iElement) = CStr(yAlign)

    End Sub

    'not storing an sql string, a type still (might matter later, but must clear a value because it is now
    'not a sql line in the rd fields


    Public Sub SetReportFilterSQL(iType As Short,
                                  sData As String,
                                  sCap As String)
        'not storing an sql string, a type still (might matter later, but must clear a value because it is now
        'not a sql line in the rd fields
        Dim iElement As Short

        iElement = UBound(masFilterWhere) + 1
        ReDim Preserve masFilterWhere(iElement)
        ReDim Preserve macFilterFields(iElement)
        macFilterFields(iElement) = New MITAREXRptFilterFields()

        masFilterWhere(iElement) = vbNullString

        With macFilterFields(iElement)
            .SQLInfo = vbNullString
            .DataType = iType
            .FormatString = vbNullString
            .DefaultData = sData
            .CaptionInfo = sCap
            .SQLStatement = -1
            .IncludeFilter = True
        End With

    End Sub

    Private Sub MMSetReportColumnSep()

        Dim iCount, iStart As Short
        Dim ssMain As Components.UI.MITAREXSpread

        Call GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pSplit, "REPORTCOLUMN")

        ssMain = sprReport

        'START IN AT COL 3
        iStart = 3

        'BACK IN START COL FROM START OF COLS, STOPPING WHEN HIT GROUP BY FIELD WORKING DOWN TO COL 1
        For iCount = miColumns To 1 Step -1
            If macColumns(iCount).ColumnGroupBy Then
                iStart = (iCount * 2) + 1 'deal with odd numbers only (11, 13, 15) etc
                Exit For
            End If
        Next iCount

        'NOW WORK DOWN FROM START COL (11,13,15 etc) TO LAST COLUMN (EVEN)
        For iCount = iStart To ssMain.MaxCols - 1
            If iCount Mod 2 = 1 And (Not ssMain.ColWidth(iCount) = 0) Then  'deal with odd numbers only  1, 3, 5, &
                ssMain.Col = iCount
                ssMain.Row = ssMain.RowsFrozen
                ssMain.CellType = 9
                ssMain.TypePictPicture = pSplit
                ssMain.TypePictCenter = False
            End If
        Next iCount

    End Sub
#End Region

#Region "Report Filter Routines"

    Public Sub SetReportFilter(sSQLWhere As String,
                               iType As Short,
                               sFormat As String,
                               sData As String,
                               sCap As String,
                               Optional iSQL As Short = -1,
                               Optional yDate As Byte = 0,
                               Optional bInclude As Boolean = True,
                               Optional bAgingDate As Boolean = False,
                               Optional sSpecialtyString As String = vbNullString,
                               Optional sTabType As String = "0",
                               Optional sFilterSelectionSQL As String = vbNullString,
                               Optional sTempTableSQL As String = vbNullString)

        Dim bInProgress As Boolean
        Dim iElement As Short
        Dim iInProgressStatus As Integer
        Dim sInProgressSQLInfo As String = vbNullString
        bInProgress = False
        iInProgressStatus = 0

        iElement = UBound(masFilterWhere) + 1
        ReDim Preserve masFilterWhere(iElement)
        ReDim Preserve macFilterFields(iElement)
        macFilterFields(iElement) = New MITAREXRptFilterFields()

        Dim sSpecialty As String
        If IsNothing(sSpecialtyString) Then
            sSpecialty = vbNullString
        Else
            sSpecialty = sSpecialtyString
        End If

        If Trim(sSQLWhere) <> vbNullString Then
            Select Case iType
                Case 1, 2, 4, 7, 10, 12, 14, 16, 17, 20, 23, 24, 25, 26, 29, 30, 31, 38, 40, 44, 46, 49
                    masFilterWhere(iElement) = sSQLWhere & " " & sData & " " & sSpecialty & " "
                Case 3
                    If bInProgress Then
                        masFilterWhere(iElement) = vbNullString
                    Else
                        masFilterWhere(iElement) = sSQLWhere & " " & sData & " " & sSpecialty & " "
                    End If
                Case 9
                    sInProgressSQLInfo = vbNullString
                    iInProgressStatus = 0
                    bInProgress = InProgressStatus(iInProgressStatus, iElement, sInProgressSQLInfo)
                    If iInProgressStatus = 1 Or iInProgressStatus = 2 Then
                        masFilterWhere(iElement) = sInProgressSQLInfo
                    Else
                        masFilterWhere(iElement) = sSQLWhere & " " & sData & " " & sSpecialty & " "
                    End If
                Case 45
                    If bInProgress Then
                        sInProgressSQLInfo = vbNullString
                        iInProgressStatus = 0
                        bInProgress = InProgressStatus(iInProgressStatus, iElement, sInProgressSQLInfo)
                        masFilterWhere(iElement) = sInProgressSQLInfo
                    Else
                        masFilterWhere(iElement) = vbNullString
                    End If
                Case 36
                    If Len(sData) = 0 Or sData = "none" Then
                        masFilterWhere(iElement) = vbNullString
                    Else
                        masFilterWhere(iElement) = sSQLWhere & " " & sData & " " & sSpecialty & " "
                    End If
                Case 22
                    If Len(sData) = 0 Then
                        masFilterWhere(iElement) = vbNullString
                    Else
                        masFilterWhere(iElement) = sSQLWhere & " > '" & mcODBC.DBGetDateTime("YYYYMMDD") & "' or " & mcODBC.GetDBIsBlankOrNull("expiration_date") & ") " & sSpecialty & " "
                    End If
                Case 18
                    masFilterWhere(iElement) = sSQLWhere & " " & sData & " "
                Case 21
                    masFilterWhere(iElement) = vbNullString
                Case Else
                    masFilterWhere(iElement) = sSQLWhere & " '" & Replace(sData, "'", "''") & "' "
            End Select
        Else
            masFilterWhere(iElement) = vbNullString
        End If

        With macFilterFields(iElement)
            .SQLInfo = sSQLWhere
            .DataType = iType
            .FormatString = sFormat
            .DefaultData = sData
            .CaptionInfo = sCap
            .SQLStatement = iSQL
            .DateType = yDate
            .IncludeFilter = bInclude
            .AgingDate = bAgingDate
            .SpecialtyString = sSpecialtyString
            .TabType = sTabType
            .FilterSelectionSQL = sFilterSelectionSQL
            .TempTableSQL = sTempTableSQL
        End With

    End Sub

    Private Function InProgressStatus(ByRef iInProgressStatus As Integer,
                                      i As Integer,
                                      ByRef sInProgressSQLInfo As String) As Boolean

        Dim iOrPos As Integer
        Dim bInProgress As Boolean
        Dim iDotPos, iSpacePos As Integer
        Dim iCounter As Short
        Dim sOtherSQL As String = vbNullString
        Dim sInProgSQL As String = vbNullString

        iOrPos = 0
        iDotPos = 0
        iSpacePos = 0
        Dim sTablePrefix As String = vbNullString
        bInProgress = False
        sOtherSQL = vbNullString
        sInProgSQL = vbNullString

        For iCounter = 1 To UBound(macFilterFields)
            If (macFilterFields(iCounter).DataType = 9 Or macFilterFields(iCounter).DataType = 18 Or macFilterFields(iCounter).DataType = 1) And macFilterFields(iCounter).SQLStatement = macFilterFields(i).SQLStatement Then
                iDotPos = macFilterFields(iCounter).SQLInfo.IndexOf(".")
            End If
            If macFilterFields(iCounter).DataType = 3 And macFilterFields(iCounter).SQLStatement = macFilterFields(i).SQLStatement Then
                If iDotPos > 0 Then
                    sTablePrefix = macFilterFields(i).SQLInfo.Substring(0, iDotPos)
                    sTablePrefix = Trim(sTablePrefix)
                    iSpacePos = sTablePrefix.IndexOf(" ", 1)
                    sTablePrefix = sTablePrefix.Substring(iSpacePos + 1)
                    sTablePrefix &= "."
                End If
                sOtherSQL = macFilterFields(iCounter).SQLInfo & " " & Replace(macFilterFields(iCounter).DefaultData, ",'I'", "", 1, -1, CompareMethod.Binary) & " " & macFilterFields(iCounter).SpecialtyString
                sInProgSQL = macFilterFields(iCounter).SQLInfo & " ('I') " & macFilterFields(iCounter).SpecialtyString
                If InStr(macFilterFields(iCounter).DefaultData, "('I')") > 0 Then
                    iInProgressStatus = 1
                    sInProgressSQLInfo = " and (" & sInProgSQL.Substring(5) & " and isnull(" & sTablePrefix & "closing_date,'') = '') "
                ElseIf InStr(macFilterFields(iCounter).DefaultData, "'I'") > 0 Then
                    iInProgressStatus = 2
                    iOrPos = InStr(macFilterFields(i).SQLInfo, "or")
                    If iOrPos = 0 Then
                        sInProgressSQLInfo = Replace(macFilterFields(i).SQLInfo, "AND", "", 1, -1, CompareMethod.Text)
                    Else
                        sInProgressSQLInfo = macFilterFields(i).SQLInfo.Substring(iOrPos + 2)
                    End If
                    sInProgressSQLInfo = " and ((" & Replace(sInProgSQL, "AND", "", 1, -1, CompareMethod.Text) & " and isnull(" & sTablePrefix & "closing_date,'') = '') Or (" & Replace(sOtherSQL, "AND", "", 1, -1, CompareMethod.Text) & " and " & sInProgressSQLInfo & " " & macFilterFields(i).DefaultData & ")) "
                End If
                Exit For
            End If
        Next iCounter

        If iInProgressStatus = 1 Or iInProgressStatus = 2 Then
            bInProgress = True
        Else
            bInProgress = False
        End If
        Return bInProgress

    End Function

#End Region


End Class 'frmRptDesigner
