Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.[Shared].ReportSnapshot
Imports GalraNo.[Shared].ReportLibrary
Imports GalraNo.[Shared].Licensing
Imports GalraNo.Epm.Components.Playbook.Forms
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Utilities

Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm


    'B. Declarations...

    '11.19.09

    'Report Snapshot objects...

    'Autoflow variables...

    ''' <summary>
    ''' Copies the current header titles into the header snapshot and loads every snapshot field.
    ''' Assigning masSQLData shares the same array object rather than copying it. The two arrays
    ''' separate only when AppendToSnapshotSQLData replaces the snapshot array through ReDim
    ''' Preserve.
    ''' </summary>
    Private Sub PrepReportSnapshotForSave()
        'This function is primarily intended to spice up data that is only derived when 
        'it is time to save the report.  As an example, we don't need to update the header
        'like exists in a Report Set or New Report Run...

        'Cache SQL Data.....
        masSQLDataSnapshot = masSQLData


            If moReportSnapshot Is Nothing Then moReportSnapshot = New NGSnapshot
            Dim lHeaderIndex As Integer
            Dim sDispLineNum As String

        For lHeaderIndex = 0 To UBound(macHeaderSnapshot, 2)
            sDispLineNum = macHeaderSnapshot(1, lHeaderIndex)
            'Set Report Title......
            If sDispLineNum = CStr(1) Then
                ' The alignment is refreshed only when the text changed.
                If macHeaderSnapshot(2, lHeaderIndex) <> mcHeader.MainTitle Then
                    macHeaderSnapshot(2, lHeaderIndex) = mcHeader.MainTitle
                    macHeaderSnapshot(3, lHeaderIndex) = mcHeader.MainTitleAlign
                End If
                'Set Report SubTitle......
            ElseIf sDispLineNum = CStr(2) Then
                If macHeaderSnapshot(2, lHeaderIndex) <> mcHeader.ReportTitle Then
                    macHeaderSnapshot(2, lHeaderIndex) = mcHeader.ReportTitle
                    macHeaderSnapshot(3, lHeaderIndex) = mcHeader.ReportTitleAlign
                End If
                'Set Sub Title.....
            ElseIf sDispLineNum = CStr(3) Then
                If macHeaderSnapshot(2, lHeaderIndex) <> mcHeader.SubTitle Then
                    macHeaderSnapshot(2, lHeaderIndex) = mcHeader.SubTitle
                    macHeaderSnapshot(3, lHeaderIndex) = mcHeader.SubTitleAlign
                End If
            End If
        Next

        'need object !
            With moReportSnapshot
                .RDMode = meRDMode
                .AutoFlow = mbAutoFlow
                .ButtonType = msButtonType
                .SQLData = masSQLDataSnapshot
                .CalcData = masCalcData
                .NumRows = mlNumRows
                .NumCols = miNumCols
                .PreSQLCount = mlPreSQLCount
                .FinalSQLCount = mlFinalSQLCount
                .ReportDate = msDateTime
                .Columns = macColumns
                .FilterSQLType = mayFilterSQLType
                .RptProperties = mcRptProps
                .Header = macHeaderSnapshot
                .Footer = macFooterSnapshot
                .Addendum = macAddendumSnapshot

            End With

    End Sub

    ''' <summary>
    ''' Appends the rows of masSQLData after the existing snapshot rows. Rows run along dimension 2
    ''' because ReDim Preserve may only resize the last dimension. UBound(masSQLData, 2) must not
    ''' exceed iNumRow, and masSQLData must not have more columns than the snapshot, or the copy
    ''' goes out of range.
    ''' </summary>
    Private Sub AppendToSnapshotSQLData(ByVal iNumRow As Integer)

        'This function is a vehicle to prep the Snapshot data to handle pre-sql data
        'Note:  The issue here is that pre-run sql data occurs AFTER the report has started.
        '       So "after the fact" we find out what was done.  Snapshot wouldn't record this...
        'Note 2: iNumRow = # of rows pre-sql (stored globally)

        'Extend the current SQL data array to accommodate the addition of the new rows (from iNumRow)...
        ReDim Preserve masSQLDataSnapshot(UBound(masSQLDataSnapshot, 1), UBound(masSQLDataSnapshot, 2) + iNumRow)

        'Setup vars....
        Dim iDestRowIndx As Integer = UBound(masSQLDataSnapshot, 2) - iNumRow
        Dim iSrcColsIndex As Integer
        Dim iDestColsIndex As Integer

        'Save existing data from masSQLData into masSQLDataSnapshot from location 'iDestRowIndx'
        For iSrcColsIndex = 0 To UBound(masSQLData, 1) 'Default column value
            ' Row 0 of masSQLData is not copied; source rows start at 1. Example: a snapshot upper
            ' bound of 10 and iNumRow 3 give a new upper bound of 13 and iDestRowIndx 10, so
            ' source rows 1 to 3 land in rows 11 to 13.
            For iDestColsIndex = 1 To UBound(masSQLData, 2)
                masSQLDataSnapshot(iSrcColsIndex, iDestRowIndx + iDestColsIndex) = masSQLData(iSrcColsIndex, iDestColsIndex)
            Next
        Next


    End Sub

    ''' <summary>
    ''' Builds sLicenseTmpTbl with one row per provider and one varchar column per known licence
    ''' limit. A column holds 'X' where the provider holds that licence and '' otherwise.
    ''' </summary>
    Public Sub MMCreateProviderLicenseTempTable(ByVal sLicenseTmpTbl As String)
        'Desc:  This function act as a major onramp that leads to the creation of the various SQL
        'statements which define a report.  The main form or some other form of the "outside world" 
        'will notify report design that it needs a specific report.  This function will then flags
        'the originating module is identified and a default SQL statement is created.

        Dim lLoopIndex As Integer
        Dim lRowIndex As Integer
        Dim sSql As String
        Dim alID() As String
        Dim avTransSPData(,) As String
        Dim amValue(,) As String
        Dim aiColX() As Integer
        Dim iLimit As Integer
        Dim lRptNumCols As Short
        Dim lRptNumRows As Integer

        Dim rc As Short
        Dim lRptIndex As Short
        Dim avRptSPData(,) As String
        Dim alCurUsed() As Integer
        Dim abLimitUsed As Boolean
        Dim iProductToProcess() As License.Product
        Dim iLimitToProcess() As License.Limit
        Dim oTrans As MITAREXTransType = New MITAREXTransType
        Dim avTransTSData() As MITAREXTransTSType

        Dim bEPM As Boolean
        Dim bEMR As Boolean
        Dim bEPMPT As Boolean
        Dim bEPMML As Boolean
        Dim bEMRPT As Boolean
        Dim bEMRML As Boolean

        'mark fields....
        amValue = Nothing


        'need this....
        On Error GoTo ErrorHandler

        Dim eProduct As License.Product
        Dim eLimit As License.Limit

        'Check each product for a limit of this type before allocating the array size
        iLimit = -1
        ' The first pass only counts qualifying limits, to size the arrays. It does not skip
        ' repeated limit IDs, so the count can exceed what the second pass loads, and trailing
        ' slots may stay empty. With no qualifying limit, iLimit stays -1 and the arrays are
        ' empty.
        For eProduct = 0 To gcLicense.Definitions.ProductCount - 1
            If gcLicense.ValidateLicense(eProduct) = True Then
                For eLimit = 0 To gcLicense.Definitions.LimitCount - 1
                    If (((gcLicense.Definitions.Limits(eLimit).LimitType = License.LimitType.ProviderID) Or (gcLicense.Definitions.Limits(eLimit).LimitType = License.LimitType.ProviderIDGalraNo)) Or (gcLicense.Definitions.Limits(eLimit).LimitType = License.LimitType.LookupValueGalraNo)) Then
                        If (gcLicense.LimitUsed(eLimit, gcLicense.Definitions.Products(eProduct).ProductLimits) = True) And (gcLicense.Definitions.Limits(eLimit).LimitValue <> "0") Then
                            iLimit = iLimit + 1
                        End If
                    End If
                Next
            End If
        Next
        'Array to hold product names
        ReDim avTransSPData(iLimit, 4)
        'Array to hold the count of used licenses
        ReDim alCurUsed(iLimit)
        'Array to hold the column x or value amount
        ReDim aiColX(iLimit)
        'Array to hold limits
        ReDim iLimitToProcess(iLimit)
        'Array to hold Products
        ReDim iProductToProcess(iLimit)

        'Load the products and limits to process
        iLimit = -1
        ' The bEPM..bEMRML flags are not reset between products. Each of those six limit IDs is
        ' therefore loaded once, for the first licensed product that uses it, and later products
        ' with the same ID are skipped.
        For eProduct = 0 To gcLicense.Definitions.ProductCount - 1
            If gcLicense.ValidateLicense(eProduct) = True Then
                For eLimit = 0 To gcLicense.Definitions.LimitCount - 1
                    'First handle the specific products.
                    'The WFPP (multiple provider licenses) and explicit SDUser licenses will take care of themselves.  
                    'We just need to make sure we only load one of each product since PROVIDER, EPMPROV, EMRPROV and EATPROV would load the same things.
                    If ((gcLicense.Definitions.Limits(eLimit).LimitType = License.LimitType.ProviderID) Or (gcLicense.Definitions.Limits(eLimit).LimitType = License.LimitType.ProviderIDGalraNo) Or (gcLicense.Definitions.Limits(eLimit).LimitType = License.LimitType.LookupValueGalraNo)) AndAlso _
                       ((gcLicense.LimitUsed(eLimit, gcLicense.Definitions.Products(eProduct).ProductLimits) = True) And (gcLicense.Definitions.Limits(eLimit).LimitValue <> "0")) AndAlso _
                       ((Not ((gcLicense.Definitions.Limits(eLimit).LimitID = "EPMPROV") And (bEPM = True))) And (Not ((gcLicense.Definitions.Limits(eLimit).LimitID = "EPMPTPROV") And (bEPMPT = True))) And (Not ((gcLicense.Definitions.Limits(eLimit).LimitID = "EPMMLPROV") And (bEPMML = True))) And (Not ((gcLicense.Definitions.Limits(eLimit).LimitID = "EMRPROV") And (bEMR = True))) And (Not ((gcLicense.Definitions.Limits(eLimit).LimitID = "EMRPTPROV") And (bEMRPT = True))) And (Not ((gcLicense.Definitions.Limits(eLimit).LimitID = "EMRMLPROV") And (bEMRML = True)))) Then
                        iLimit = iLimit + 1
                        avTransSPData(iLimit, 0) = gcLicense.Definitions.Products(eProduct).ProductName
                        avTransSPData(iLimit, 1) = gcLicense.Definitions.Limits(eLimit).LimitName
                        avTransSPData(iLimit, 2) = gcLicense.Definitions.Limits(eLimit).LimitID
                        iLimitToProcess(iLimit) = eLimit
                        iProductToProcess(iLimit) = eProduct
                        alCurUsed(iLimit) = 0
                        If gcLicense.Definitions.Limits(eLimit).LimitValue <> vbNullString Then
                            ' LimitValue must convert to a Short here; anything else raises an
                            ' error and goes to ErrorHandler.
                            aiColX(iLimit) = CShort(gcLicense.Definitions.Limits(eLimit).LimitValue)
                        End If
                        'First handle the specific products.
                        'The WFPP (multiple provider licenses) and explicit SDUser licenses will take care of themselves.  
                        'We just need to make sure we only load one of each product since PROVIDER, EPMPROV, EMRPROV and EATPROV would load the same things.
                        If gcLicense.Definitions.Limits(eLimit).LimitID = "EPMPROV" Then
                            bEPM = True
                        ElseIf gcLicense.Definitions.Limits(eLimit).LimitID = "EPMPTPROV" Then
                            bEPMPT = True
                        ElseIf gcLicense.Definitions.Limits(eLimit).LimitID = "EPMMLPROV" Then
                            bEPMML = True
                        ElseIf gcLicense.Definitions.Limits(eLimit).LimitID = "EMRPROV" Then
                            bEMR = True
                        ElseIf gcLicense.Definitions.Limits(eLimit).LimitID = "EMRPTPROV" Then
                            bEMRPT = True
                        ElseIf gcLicense.Definitions.Limits(eLimit).LimitID = "EMRMLPROV" Then
                            bEMRML = True
                        End If
                    End If
                Next   'Always need to reset the search if we get another license
            End If
        Next

        'Get the number of products to process
        lRowIndex = iLimit

        'Select all the providers to process
        oTrans = New MITAREXTransType
        With oTrans
            .Init()
            .Trans = "select"
            .Columns = "provider_id "
            .Table = "provider_mstr "
            .Where = "where provider_id <> '00000000-0000-0000-0000-000000000000' "
            .FormatCol(4) = TransTypeFormat.DBCode
        End With
        ' Provider ids come back in amValue(1, 1..lRptNumRows). avRptSPData then gets column 0 for
        ' the id and columns 1 to lRowIndex + 1 for the loaded limits.
        rc = gcMisc.Process(gcODBC.DBLoadArray(oTrans, amValue, lRptNumCols, lRptNumRows, Nothing))
        'Resize the array to be large enough to hold the rows to process
        ReDim avRptSPData(lRptNumRows - 1, lRowIndex + 1)

        'Do this the old fashioned way.  
        'Create the new table with the license limits that we usually have in there and insert that creation code into avRptSPData
        sSql = "(provider_id uniqueidentifier NOT NULL, "
        sSql = sSql & "epmprov varchar(10) null, emrprov varchar(10) null, EPMPTPROV varchar(10) null, EPMMLPROV varchar(10) null, EMRPTPROV varchar(10) null, EMRMLPROV varchar(10) null, PDAPROV varchar(10) null, PATEDPROV varchar(10) null, RTFFMPROV varchar(10) null, PATSYNPROV varchar(10) null, EASPROV varchar(10) null, EASPTPROV varchar(10) null, RTSPROV varchar(10) null, NEXTMDPROV varchar(10) null, FORMPROV varchar(10) null, NEXTRTPROV varchar(10) null, DASHPROV varchar(10) null "
        ' alID must name only columns created above. One value is emitted per alID entry in this
        ' order. Split on "," leaves leading spaces, which the comparison below trims. A limit ID
        ' missing from alID gets no column.
        alID = Split("provider_id, epmprov, emrprov, EPMPTPROV, EPMMLPROV, EMRPTPROV, EMRMLPROV, PDAPROV, PATEDPROV, RTFFMPROV, PATSYNPROV, EASPROV, EASPTPROV, RTSPROV, NEXTMDPROV, FORMPROV, NEXTRTPROV, DASHPROV", ",")
        avTransTSData = Nothing
        ' Slot 0 is unused, slot 1 holds the CREATE statement and slot rc + 2 holds the insert for
        ' provider row rc, so the table comes before any insert in the batch. rc is a Short, so
        ' more than 32,766 providers overflows into ErrorHandler.
        ReDim avTransTSData(lRptNumRows + 1)
        For rc = 1 To CShort(lRptNumRows + 1)
            avTransTSData(rc) = New MITAREXTransTSType
        Next
        sSql = sSql & ") "

        sSql = gcODBC.CreateTempTableConversion(sLicenseTmpTbl, Nothing) & sSql & gcODBC.CreateTempTableOnCommitPreserveRows()

        avTransTSData(1).Sql = sSql

        'Now, Insert the Rows....
        For rc = 0 To lRptNumRows - 1

            avRptSPData(rc, 0) = amValue(1, rc + 1)

            sSql = "INSERT INTO " & sLicenseTmpTbl & " ("
            For lRptIndex = 0 To UBound(alID)
                If lRptIndex = 0 Then
                    sSql = sSql & alID(lRptIndex)
                Else
                    sSql = sSql & ", " & alID(lRptIndex)
                End If
            Next
            sSql = sSql & ") "

            ' Quotes are doubled so the id stays a single SQL literal.
            sSql = sSql & "VALUES ( '" & Replace(amValue(1, rc + 1), "'", "''") & "'"

            abLimitUsed = False
            For lLoopIndex = 1 To UBound(alID)
                abLimitUsed = False
                For lRptIndex = 1 To lRowIndex + 1
                    ' Matching trims both sides and ignores case. Row lRptIndex - 1 of
                    ' avTransSPData pairs with iProductToProcess and iLimitToProcess at the same
                    ' index.
                    If Trim(alID(lLoopIndex)).ToUpper = Trim(avTransSPData(lRptIndex - 1, 2).ToUpper) Then
                        abLimitUsed = True
                        If gcLicense.ValidateID(iProductToProcess(lRptIndex - 1), iLimitToProcess(lRptIndex - 1), amValue(1, rc + 1)) Then
                            avRptSPData(rc, lRptIndex) = "X"
                            ' aiColX counts down from the limit value, and alCurUsed counts up
                            ' only while aiColX is nonzero. Example: a limit of 5 with 7 matching
                            ' providers leaves aiColX at 0 and alCurUsed at 5.
                            If aiColX(lRptIndex - 1) <> 0 Then
                                aiColX(lRptIndex - 1) = aiColX(lRptIndex - 1) - 1
                                alCurUsed(lRptIndex - 1) = alCurUsed(lRptIndex - 1) + 1
                            End If
                            sSql = sSql & ", 'X'"
                        Else
                            sSql = sSql & ", ''"
                        End If
                        Exit For
                    End If
                Next
                ' A column with no loaded limit still receives '', so the value count matches the
                ' column list.
                If Not abLimitUsed Then
                    sSql = sSql & ", ''"
                End If
            Next
            sSql = sSql & ") "

            avTransTSData(rc + 2).Sql = sSql

        Next


        rc = mcODBC.DBExecManyTS(avTransTSData, False, False)

' Cleanup runs after both the normal path and ErrorHandler.
Cleanup:
        'Clean up
        oTrans = Nothing

        mcMisc.ReRaiseError()
        Exit Sub

        'a little error handle.....
ErrorHandler:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMCreateProviderLicenseTempTable")
        GoTo Cleanup

    End Sub

    ''' <summary>
    ''' Does nothing on MySQL or when mbUncommitted is False. Passing False issues READ COMMITTED
    ''' and clears the flag, so later calls do nothing until the flag is set again elsewhere.
    ''' Passing True leaves the flag set.
    ''' </summary>
    Private Sub SetReadUncommitted(ByVal bValue As Boolean)
        Dim avTransTSData() As MITAREXTransTSType

        If (mcODBC.DBMS = DBMSList.MySQL) Then
            Exit Sub
        End If

        If mbUncommitted = True Then
            avTransTSData = Nothing
            ReDim avTransTSData(1)
            avTransTSData(1) = New MITAREXTransTSType
            If bValue = True Then
                avTransTSData(1).Sql = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED"
            Else
                avTransTSData(1).Sql = "SET TRANSACTION ISOLATION LEVEL READ COMMITTED"
                mbUncommitted = False
            End If
            Dim eRc As Short = mcODBC.DBExecManyTS(avTransTSData, False, False)
        End If
        avTransTSData = Nothing

    End Sub

    ''' <summary>
    ''' Rewrites mcTrans into grouped form only when ReportTotalsOnly is set. Aggregate columns
    ''' become Sum(...) or stay as they are, and grouping columns are selected, grouped and ordered.
    ''' Every other column becomes null so the column count stays the same.
    ''' </summary>
    Private Sub ProcessTotalsOnlyReport()
        'Desc:  Change the "select" statement to a "select ... count(*) ... group by order by..."

        Dim alOBSortColX() As String
        Dim alOBSortColY() As String
        Dim bGroupByFound As Boolean
        Dim sOBSortColY As String
        Dim sOBPart1 As String
        Dim sOBPart2 As String
        Dim lStrPtr As Short
        Dim bGroupBy As Boolean
        Dim lColIndex As Short
        Dim lNumCols As Short

        sOBPart1 = String.Empty
        sOBPart2 = String.Empty

        On Error GoTo ErrorHandler

        If mcRptProps.ReportTotalsOnly = False Then Exit Sub

        lNumCols = UBound(macColumns)

        ReDim alOBSortColX(0)
        ReDim alOBSortColY(0)
        sOBPart1 = vbNullString
        sOBSortColY = vbNullString

        bGroupBy = False
        bGroupByFound = False

        For lColIndex = 1 To lNumCols
            If macColumns(lColIndex).ColumnGroupBy = True Or _
                macColumns(lColIndex).SubTotal = True Or _
                macColumns(lColIndex).ColumnCount = True Then

                'Update flags to indicate we have some grouping...
                bGroupByFound = True

                If macColumns(lColIndex).SubTotal = True Or _
                    macColumns(lColIndex).ColumnCount = True Then
                    bGroupBy = True

                    'Group on any SubTotal or Count column...
                    Select Case macColumns(lColIndex).SubTotalType
                        Case 1
                            ' service_item_id and cpt4_code_id columns are converted to numeric
                            ' before summing.
                            If InStr(macColumns(lColIndex).FilterColumn, "service_item_id") > 0 Or _
                                InStr(macColumns(lColIndex).FilterColumn, "cpt4_code_id") Then
                                sOBSortColY = sOBSortColY & "Sum(IsNull(" & mcODBC.GetDBConvert(macColumns(lColIndex).FilterColumn, "numeric", "") & ", 0)),"
                            Else
                                sOBSortColY = sOBSortColY & "Sum(IsNull(" & macColumns(lColIndex).FilterColumn & ", 0)),"
                            End If
                        ' SubTotal types 2 and 3 abandon the rewrite. mcTrans.Columns and OrderBy
                        ' keep their old values, and the select list built so far is discarded.
                        Case 2
                            'Disable "Detail and Total" option if the SubTotal Type = 2 (Total Only) and SubTotal = True
                            '2/16/2006 - allow to togle since new dev request
                            mcTrans.Subset = False
                            mcTrans.PreCount = False
                            mbAllowToggleDetailAndTotalsOnly = True
                            GoTo ExitHandler

                        Case 3
                            '2/16/2006 - allow to togle since new dev request
                            mcTrans.Subset = False
                            mcTrans.PreCount = False
                            mbAllowToggleDetailAndTotalsOnly = True
                            GoTo ExitHandler
                        Case Else
                            sOBSortColY = sOBSortColY & macColumns(lColIndex).FilterColumn & ","
                    End Select
                Else
                    'Generate Order By (Sort) and Group By Clauses...
                    If sOBPart1 = vbNullString Then
                        ' sOBPart1 and sOBPart2 are always set together, so both are empty or both
                        ' hold a prefix.
                        sOBPart1 = "GROUP BY "
                        sOBPart2 = "Order By "
                    End If
                    If macColumns(lColIndex).SQLColumn = vbNullString Then
                        sOBSortColY = sOBSortColY & macColumns(lColIndex).FilterColumn & ","
                    Else
                        sOBSortColY = sOBSortColY & macColumns(lColIndex).SQLColumn & ","
                    End If

                    'Generate Report On (Sort Column) in the correct order (as set by the User)....
                    If macColumns(lColIndex).SortOrder > UBound(alOBSortColX) Then
                        ' SortOrder is the slot in the group-by and order-by lists. Slot 0 is
                        ' never emitted, so only SortOrder 1 and up reach the SQL.
                        ReDim Preserve alOBSortColX(macColumns(lColIndex).SortOrder)
                        ReDim Preserve alOBSortColY(macColumns(lColIndex).SortOrder)
                    End If
                    alOBSortColX(macColumns(lColIndex).SortOrder) = macColumns(lColIndex).FilterColumn

                    ' When a SortColumn is set, ordering uses it instead of FilterColumn. It is
                    ' also grouped, in the same slot after FilterColumn, so the ORDER BY column
                    ' appears in the GROUP BY.
                    If macColumns(lColIndex).SortColumn = vbNullString Then
                        alOBSortColY(macColumns(lColIndex).SortOrder) = macColumns(lColIndex).FilterColumn
                    Else
                        alOBSortColX(macColumns(lColIndex).SortOrder) = macColumns(lColIndex).FilterColumn & ", " & macColumns(lColIndex).SortColumn
                        alOBSortColY(macColumns(lColIndex).SortOrder) = macColumns(lColIndex).SortColumn
                    End If
                End If
            Else
                'Retrieve the total number of (potential) columns being used for a larger data set....
                lStrPtr = InStr(1, macColumns(lColIndex).FilterColumn, ",")
                ' One null per comma-separated expression keeps the column positions aligned.
                ' Example: FilterColumn "a, b, c" has two commas and yields "null,null,null,".
                While lStrPtr > 0
                    sOBSortColY = sOBSortColY & "null,"
                    lStrPtr = InStr(lStrPtr + 1, macColumns(lColIndex).FilterColumn, ",")
                End While
                sOBSortColY = sOBSortColY & "null,"
            End If
        Next lColIndex


        'Rework SQL text....
        'Good place to check for to append 'totals between a date range within a query...
        'N/A....

        'Rework Select Clause....
        ' - account for case where there is no GroupBy or SubTotal...
        If UBound(alOBSortColX) = 0 And bGroupByFound = False And bGroupBy = False Then
            ' With nothing to group or total, the report falls back to a detail run.
            mcRptProps.ReportTotalsOnly = False
        Else
            mcTrans.Subset = False
            mcTrans.PreCount = False

            'Setup Group By....
            For lColIndex = 1 To UBound(alOBSortColX)
                sOBPart1 = sOBPart1 & alOBSortColX(lColIndex) & ", "
            Next lColIndex

            'Setup Order By....
            For lColIndex = 1 To UBound(alOBSortColY)
                sOBPart2 = sOBPart2 & alOBSortColY(lColIndex) & ", "
            Next lColIndex

            'Finally, update the columns element with a derivation of the existing Group By and specific column selections...
            mcTrans.Columns = String.Concat(Trim(sOBSortColY), " count(*) ")
            ' With aggregates only, no GROUP BY is produced and the query returns a single totals
            ' row. Left(..., Len - 1) strips the trailing comma. Example: "GROUP BY a, b, " trims
            ' to "GROUP BY a, b," and then to "GROUP BY a, b". sOBSortColY already ends with a
            ' comma, so count(*) becomes the last select item, as in "a,Sum(IsNull(b, 0)),
            ' count(*)".
            If Len(sOBPart1) > 0 Or Len(sOBPart2) > 0 Then
                mcTrans.OrderBy = String.Concat(Strings.Left(Trim(sOBPart1), Len(Trim(sOBPart1)) - 1), " ", Strings.Left(Trim(sOBPart2), Len(Trim(sOBPart2)) - 1))
            Else
                mcTrans.OrderBy = Nothing
            End If
        End If

ExitHandler:
        Exit Sub

ErrorHandler:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessTotalsOnlyReport")
        GoTo ExitHandler

    End Sub

    ''' <summary>
    ''' Stamps the current user and database time on a memorized report's row in report_properties.
    ''' It returns without writing when the report is not memorized or when its type or id is empty.
    ''' </summary>
    Private Sub MMUpdateLastRunInfo()
        Dim oTrans As MITAREXTransType = New MITAREXTransType
        Dim dtRunDate As DateTime
        Dim rc As Short

        'error traps...
        On Error GoTo ErrorHandler

        Dim oArgs() As Object = Nothing

        'Go....
        If mcRptProps.ReportMemorized = False Then Exit Sub
        If mcRptProps.ReportTypeID = vbNullString Then GoTo Cleanup
        If mcRptProps.ReportID = vbNullString Then GoTo Cleanup

        dtRunDate = CDate(mcODBC.DBFormat(mcODBC.DBGetDateTime("FULL"), TransTypeFormat.mmFormatDateTimeDateTime, True) & "M")

        With oTrans
            .Init()
            .Trans = "update"
            .Table = "report_properties"
            .VarColumns = "last_run_by_user_id, last_run_by_timestamp"
            .Where = "where report_type_id = '" & Replace(mcRptProps.ReportTypeID, "'", "''") & "' " & _
                     "and practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' " & _
                     "and report_id = '" & Replace(mcRptProps.ReportID, "'", "''") & "'"
            .Vars(1) = mcMisc.User
            .Vars(2) = CStr(dtRunDate)
            .VarFormat(2) = TransTypeFormat.DBDateTime
            .Signature = SignatureFormat.mmSigFull
        End With
        ' Report server runs write through mcODBCRS; other runs use mcODBC.
        If mcMisc.IsReportServer And ReportServerEXE Then
            rc = mcMisc.Process(mcODBCRS.DBTransSingle(oArgs, oTrans, Nothing))
        Else
            rc = mcMisc.Process(mcODBC.DBTransSingle(oArgs, oTrans, Nothing))
        End If

Cleanup:
        'Clean up
        Erase oArgs
        oTrans = Nothing
        Exit Sub

        'a little error handle.....
ErrorHandler:
        ' Errors are shown and not raised further, so callers continue after a failed stamp.
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMUpdateLastRunInfo")
        GoTo Cleanup

    End Sub

    Private Sub MMDynamicFormatCols()
        'Desc:  This function handle the formatting of the columns in the grid.

        Dim rc As Short

        For rc = 1 To UBound(macColumns)

            'Load master structure into grid....
            'Defaulting these to string format since the do not convert when db_convert is used in back-end.
            If mcRptProps.ReportTotalsOnly = True And macColumns(rc).ColumnCount = True And MMGetNumGroupByCols() > 0 Then
                ' In a grouped totals-only run, count columns take format 0, and every other
                ' column keeps its own FormatCol.
                mcTrans.FormatCol(rc) = 0
            Else
                mcTrans.FormatCol(rc) = macColumns(rc).FormatCol
            End If

        Next rc

    End Sub

    ''' <summary>
    ''' Returns True when a temp table of yTempTableType, or of its paired type, is present without
    ''' its all-selected flag. Types 64/94, 7/96 and 13/97 are paired, and the partner is checked
    ''' only when the type itself is not found. 0 returns False, and so does an empty macTempTbls.
    ''' </summary>
    Private Function ColumnTempTblFilterUsed(ByVal yTempTableType As Byte) As Boolean

        Dim aCons(,) As String = Nothing
        Dim bValReq As Boolean = False
        Dim bSkip As Boolean
        Dim rc As Short
        Dim yTempTableType2nd As Byte = 0

        ColumnTempTblFilterUsed = False

        ' Byte is unsigned, so this only catches 0.
        If yTempTableType <= 0 Then Exit Function

        If yTempTableType = 64 Or yTempTableType = 94 Then
            bValReq = True
            If yTempTableType = 64 Then
                yTempTableType2nd = 94
            Else
                yTempTableType2nd = 64
            End If
        End If

        If yTempTableType = 7 Or yTempTableType = 96 Then
            bValReq = True
            If yTempTableType = 7 Then
                yTempTableType2nd = 96
            Else
                yTempTableType2nd = 7
            End If
        End If

        '2/7/2007 - adding new value filter...
        If yTempTableType = 13 Or yTempTableType = 97 Then
            bValReq = True
            If yTempTableType = 13 Then
                yTempTableType2nd = 97
            Else
                yTempTableType2nd = 13
            End If
        End If

        'first, skip if this if it is the master temp table that is associated with the potential filter....
        'Also skip if there is an 'prevailing' all selected between tables

        bSkip = False
        'bValReq=False = always party if the bSkip block is skipped, i.e., "inner" block must be in process
        'bValRequ = True = always party in the bSkip code block, regardless of "inner" code in the bSkip block
        For rc = 1 To UBound(macTempTbls)
            If yTempTableType = macTempTbls(rc).TempTblType AndAlso macTempTbls(rc).TempTblAll = False Then
                bSkip = True
                Exit For
            End If
        Next rc

        'Look for the alternative for review purposes only.....
        If bSkip = False And bValReq = True Then
            For rc = 1 To UBound(macTempTbls)
                If yTempTableType2nd = macTempTbls(rc).TempTblType AndAlso macTempTbls(rc).TempTblAll = False Then
                    bSkip = True
                    Exit For
                End If
            Next rc
        End If

        ColumnTempTblFilterUsed = bSkip

    End Function

End Class
