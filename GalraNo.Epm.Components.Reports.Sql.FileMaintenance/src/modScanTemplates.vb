' Builds the scan template report in two phases. gacTransTS holds two statements: the first
' creates a temp table and the second fills it from scan_settings. gcTrans then selects from that
' table for the eight columns in gacColumns. The fill step turns the resolution and color mode ids
' into their mstr_lists descriptions, so the report shows text rather than ids. One temp table
' name, derived from "FA", is shared by the create, the insert and the select, and the create at
' index 1 must run before the insert at index 2.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings

Module modScanTemplates
    Sub NGSetupScanTemplates()
        Dim iTempTblCnt As Int16
        Dim sCurTemp As String
        Dim sCurTransSQL As String

        gacTempTbls = Nothing
        ReDim gacTempTbls(1)

        For iTempTblCnt = 1 To UBound(gacTempTbls)
            gacTempTbls(iTempTblCnt) = New BelraVo
        Next

        sCurTemp = gcReportMisc.GetRptTempTableName("FA")

        gacTransTS = Nothing
        ReDim gacTransTS(2)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(3)
        For iTempTblCnt = 1 To UBound(gacTransTS)
            gacTransTS(iTempTblCnt) = New MITAREXTransTSType
        Next

        ' The ODBC helper supplies the create statement header for the name. The column list and
        ' the helper's on-commit clause are appended after it, so that clause follows the closing
        ' parenthesis.
        sCurTransSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sCurTemp, Nothing)
        sCurTransSQL = sCurTransSQL & " ("
        ' Every column except the two flags is varchar(50), so brightness and contrast are stored
        ' as text. The looked-up descriptions for resolution and color mode land in the same type.
        sCurTransSQL = sCurTransSQL & "description varchar(50),"
        sCurTransSQL = sCurTransSQL & "station_id varchar(50),"
        sCurTransSQL = sCurTransSQL & "resolution varchar(50),"
        sCurTransSQL = sCurTransSQL & "color_mode varchar(50),"
        sCurTransSQL = sCurTransSQL & "brightness varchar(50),"
        sCurTransSQL = sCurTransSQL & "contrast varchar(50),"
        sCurTransSQL = sCurTransSQL & "duplex char(1),"
        ' The 'N' default only applies when an insert omits delete_ind, and the fill below always
        ' supplies it.
        sCurTransSQL = sCurTransSQL & "delete_ind char (1) NOT NULL DEFAULT ('N')"
        sCurTransSQL = sCurTransSQL & ")" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sCurTransSQL
        'Fill the scan template temp table
        sCurTransSQL = "INSERT into " & sCurTemp & "(delete_ind, description,station_id,resolution,color_mode,brightness,contrast,duplex) "
        ' Each scalar subquery looks up one description per row. An id with no mstr_lists match
        ' leaves NULL in that column, and an id with more than one match makes the statement fail.
        sCurTransSQL = sCurTransSQL & "SELECT s.delete_ind, s.description, s.station_id, (select mstr_list_item_desc from mstr_lists where mstr_list_item_id = s.resolution),(select mstr_list_item_desc from mstr_lists where mstr_list_item_id =  s.color_mode) , s.brightness, s.contrast, s.duplex "
        sCurTransSQL = sCurTransSQL & "FROM scan_settings s"

        gacTransTS(2).Sql = sCurTransSQL

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sCurTemp
            ' Field order here matches the column slots below, with delete_ind first.
            .Columns = "delete_ind, description, station_id, resolution, color_mode, brightness, contrast, duplex"
            .OrderBy = "order by description, station_id"
        End With

        gacColumns = Nothing
        ' Slot 0 is left Nothing because the loop starts at 1.
        ReDim gacColumns(8)

        For iTempTblCnt = 1 To UBound(gacColumns)
            gacColumns(iTempTblCnt) = New MITAREXReportColumns
            ' Every column first gets the detail filter; columns 1 and 8 switch to the combo
            ' filter below.
            gacColumns(iTempTblCnt).FilterType = NGEComboFilterFields.enumNGEFilterTypes.enumNGEDetailDueFilter
        Next

        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = NGEReportColumnAlignment.enumNGEReportColumnCenter
            .FilterColumn = "delete_ind"
            .FormatCol = TransTypeFormat.FormatCheckIcon
            .FilterType = NGEComboFilterFields.enumNGEFilterTypes.enumNGEComboFilter
            .ColumnAlias = 492
        End With

        With gacColumns(2)
            .ColumnName = "Template"
            .ColumnWidth = 146
            .ColumnAlign = NGEReportColumnAlignment.enumNGEReportColumnLeft
            .FilterColumn = "description"
            .ColumnAlias = 702
        End With

        With gacColumns(3)
            .ColumnName = "Station"
            .ColumnAlign = NGEReportColumnAlignment.enumNGEReportColumnLeft
            .ColumnWidth = 146
            .FilterColumn = "station_id"
            .ColumnAlias = 1812
        End With

        With gacColumns(4)
            .ColumnName = "Resolution"
            .ColumnAlign = NGEReportColumnAlignment.enumNGEReportColumnLeft
            .ColumnWidth = 76
            .FilterColumn = "resolution"
            .ColumnAlias = 1813
        End With

        With gacColumns(5)
            .ColumnName = "Color Mode"
            .ColumnAlign = NGEReportColumnAlignment.enumNGEReportColumnLeft
            .ColumnWidth = 146
            .FilterColumn = "color_mode"
            .ColumnAlias = 1814
        End With

        With gacColumns(6)
            .ColumnName = "Brightness"
            .ColumnAlign = NGEReportColumnAlignment.enumNGEReportColumnLeft
            .ColumnWidth = 76
            .FilterColumn = "brightness"
            .ColumnAlias = 1815
        End With


        With gacColumns(7)
            .ColumnName = "Contrast"
            .ColumnAlign = NGEReportColumnAlignment.enumNGEReportColumnLeft
            .ColumnWidth = 76
            .FilterColumn = "contrast"
            .ColumnAlias = 1816
        End With

        With gacColumns(8)
            .ColumnName = "Duplex"
            .ColumnAlign = NGEReportColumnAlignment.enumNGEReportColumnLeft
            .ColumnWidth = 24
            .FilterColumn = "duplex"
            .ColumnAlias = 1817
            ' Duplex is shown as a check icon with a combo filter, the same way as the Hid column.
            .FormatCol = TransTypeFormat.FormatCheckIcon
            .FilterType = NGEComboFilterFields.enumNGEFilterTypes.enumNGEComboFilter
        End With

    End Sub
End Module
