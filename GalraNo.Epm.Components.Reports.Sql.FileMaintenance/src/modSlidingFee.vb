' Builds the sliding fee schedule report definition by filling shared global arrays that other
' code reads: two temp-table descriptors, five SQL statements, one filter field, the final select
' in gcTrans and 21 display columns. The five statements in gacTransTS form an ordered pipeline.
' The first creates the FA temp table and the second fills it from the schedule master left-joined
' to its detail descriptions. The last three updates resolve the transaction code description, the
' creator name and the modifier name. gcTrans then selects from that temp table, and its column
' list matches gacColumns(1) to gacColumns(21) one for one and in the same order.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance.modReport
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRptsGlobals
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security

Module modSlidingFee
    ''' <summary>
    ''' Every global array here is rebuilt with ReDim without Preserve, so nothing from a previously
    ''' configured report survives. Element 0 of each array is left unset, and only indexes 1
    ''' through UBound are created and used.
    ''' </summary>
    Sub NGSetupSlidingFee()
        'UPGRADE_NOTE: Object gacTempTbls may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        gacTempTbls = Nothing
        ReDim gacTempTbls(2)

        Dim lIndex As Short

        ' Each descriptor must exist before the With blocks below set its properties, because an
        ' unfilled element would still be Nothing there.
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New BelraVo
        Next

        'Set the names of the temp tables
        Dim sFAName As String = gcReportMisc.GetRptTempTableName("FA")
        ' No statement in this method creates the SF table; its name is used only in the filter
        ' field's join condition further down.
        Dim sSFName As String = gcReportMisc.GetRptTempTableName("SF")

        'Set Temp Table: Filter Fields
        With gacTempTbls(1)
            .TempTblName = sFAName
            .TempTblType = 1
            .TempTblAll = True
        End With

        'Set Temp Table: Sliding Fee
        With gacTempTbls(2)
            .TempTblName = sSFName
            .TempTblType = 50
            .TempTblAll = True
        End With

        'UPGRADE_NOTE: Object gacTransTS may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        gacTransTS = Nothing
        ' There are five statement slots, filled below in the order they have to run: CREATE,
        ' INSERT, then three UPDATEs that depend on the inserted rows. gayFilterSQLType is sized
        ' to match, and every slot gets 1.
        ReDim gacTransTS(5)

        'UPGRADE_NOTE: Object gayFilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(5)

        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New MITAREXTransTSType
            gayFilterSQLType(lIndex) = 1
        Next

        Dim sSql As String
        ' Statement 1 creates a 24-column temp table. created_by and modified_by hold user ids for
        ' the name lookups. tran_code_desc, creator_name and signature_name are left out of the
        ' INSERT below, so they stay null until statements 3 to 5 fill them.
        sSql = gcODBC.CreateTempTableConversion(sFAName, Nothing) & " (" & "sliding_fee_id uniqueidentifier, " & "description varchar(80), " & "eff_date char(8), " & "exp_date char(8), " & "reverify_days int, " & "tran_code_id uniqueidentifier, " & "tran_code_desc varchar(40), " & "alerts_reverify_ind char(1), " & "alerts_slidingfee_ind char(1), " & "delete_ind char(1), " & "create_timestamp datetime, " & "created_by char(20), " & "modify_timestamp datetime, " & "modified_by char(20), " & "detail_eff_date char(8), " & "detail_exp_date char(8), " & "detail_min_val_mode char(1), " & "family_size_nbr smallint, " & "percentage_nbr smallint, " & "detail_description varchar(80), " & "creator_name varchar(40), " & "signature_name varchar(40), " & "schedule_mode char(1), " & "use_cpt4_range_ind char(1)) " & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).SQL = sSql

        'Insert into FAName
        sSql = "INSERT into " & sFAName & " (" & "description, " & "eff_date, " & "exp_date, " & "reverify_days, " & "tran_code_id, " & "alerts_reverify_ind, " & "alerts_slidingfee_ind, " & "delete_ind, " & "create_timestamp, " & "created_by, " & "modify_timestamp, " & "modified_by, " & "detail_eff_date, " & "detail_exp_date, " & "detail_min_val_mode, " & "family_size_nbr, " & "percentage_nbr, " & "detail_description, " & "sliding_fee_id, " & "schedule_mode," & "use_cpt4_range_ind)"
        ' The select list pairs position by position with the 21-name INSERT list above, so a new
        ' column has to go at the same position in both. Unqualified names such as reverify_days
        ' and family_size_nbr must exist in only one of the two joined tables, or the statement
        ' becomes ambiguous.
        sSql = sSql & "SELECT " & "s.description, " & "s.eff_date, " & "s.exp_date, " & "reverify_days, " & "tran_code_id, " & "alerts_reverify_ind, " & "alerts_slidingfee_ind, " & "s.delete_ind, " & "s.create_timestamp, " & "s.created_by, " & "s.modify_timestamp, " & "s.modified_by, " & "sd.eff_date, " & "sd.exp_date, " & "sd.min_val_mode, " & "family_size_nbr, " & "percentage_nbr, " & "sd.description, " & "s.sliding_fee_id, " & "schedule_mode, " & "s.use_cpt4_range_ind "
        ' The LEFT JOIN keeps every schedule master row. A schedule with no detail descriptions
        ' gives one row with null detail values, and a schedule with three detail rows gives three
        ' rows that repeat the master values.
        sSql = sSql & "FROM sliding_fee_sched_mstr s LEFT JOIN sliding_fee_sch_dtl_descs sd "
        sSql = sSql & "ON s.sliding_fee_id = sd.sliding_fee_id "
        ' This statement has no WHERE clause. Alias s, which the filter field's condition refers
        ' to, is defined only here, and the filter field points at this statement through
        ' SQLStatement = 2.
        gacTransTS(2).SQL = sSql

        ' Because this is an UPDATE ... FROM join, a row whose tran_code_id is null or has no
        ' match in tran_code_mstr keeps a null tran_code_desc.
        sSql = "UPDATE " & sFAName & " SET tran_code_desc = t.description FROM tran_code_mstr t WHERE " & sFAName & ".tran_code_id = t.tran_code_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(3).SQL = sSql

        ' Composes "last, first mi" from the creator's user_mstr row, with isnull turning each
        ' missing part into an empty string. For example, last 'A', first 'B' and a null mi give
        ' 'A, B ' with a trailing space. A created_by with no user_mstr row leaves creator_name
        ' null.
        sSql = "UPDATE " & sFAName & " SET creator_name = isnull(um.last_name,'') " _
                   & gcODBC.GetDBConcat() & " ', ' " _
                   & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " _
                   & gcODBC.GetDBConcat() & " ' ' " _
                   & gcODBC.GetDBConcat() & " isnull(um.mi,'') FROM user_mstr um WHERE " _
                   & sFAName & ".created_by = um.user_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(4).SQL = sSql

        ' Uses the same name pattern as statement 4 but is keyed on modified_by. The result goes
        ' into signature_name, which the Modified By column shows.
        sSql = "UPDATE " & sFAName & " SET signature_name = isnull(um.last_name,'') " _
                   & gcODBC.GetDBConcat() & " ', ' " _
                   & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " _
                   & gcODBC.GetDBConcat() & " ' ' " _
                   & gcODBC.GetDBConcat() & " isnull(um.mi,'') FROM user_mstr um WHERE " _
                   & sFAName & ".modified_by = um.user_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(5).SQL = sSql

        'UPGRADE_NOTE: Object gacFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        gacFilterFields = Nothing
        ' A single filter field ties the SF temp table to the schedule rows.
        ReDim gacFilterFields(1)

        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New MITAREXRptFilterFields
        Next

        'Set the filter field attributes.
        With gacFilterFields(1)
            .DataType = 21
            .TabType = 50
            ' SQLStatement = 2 selects the INSERT ... SELECT, the only statement that defines the
            ' alias s used in TempTableSQL. TabType 50 equals the TempTblType given to the SF temp
            ' table.
            .SQLStatement = 2
            .TempTableSQL = "AND s.sliding_fee_id = " & sSFName & ".sliding_fee_id"
            .IncludeFilter = True
        End With

        'Set the gcTrans attributes.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The report reads the filled temp table rather than the base tables, so every name in
            ' Columns must exist in statement 1's CREATE list.
            .Table = sFAName
            .Columns = "description, eff_date, exp_date, " _
                & "reverify_days, " _
                & "tran_code_desc, " _
                & "alerts_reverify_ind, " _
                & "alerts_slidingfee_ind, " _
                & "schedule_mode, " _
                & "detail_description, " _
                & "detail_eff_date, detail_exp_date, " _
                & "detail_min_val_mode, " _
                & "family_size_nbr, " _
                & "percentage_nbr, " _
                & "delete_ind, " _
                & "create_timestamp, " _
                & "creator_name, " _
                & "modify_timestamp, " _
                & "signature_name, " _
                & "sliding_fee_id, " _
                & "use_cpt4_range_ind "
            ' No extra restriction is placed on the final select.
            .Where = Nothing
            ' The first two sort keys match the SortOrder 1 and 2 given to the Name and Eff Dt
            ' columns.
            .OrderBy = "order by description, eff_date, exp_date"
        End With

        'UPGRADE_NOTE: Object gacColumns may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        gacColumns = Nothing
        ' There are 21 entries, one for each name in gcTrans.Columns and in the same order.
        ReDim gacColumns(21)

        For lIndex = 1 To UBound(gacColumns)
            gacColumns(lIndex) = New MITAREXReportColumns
            ' FilterType 6 is the default for every column. The date, timestamp and family size
            ' columns override it below.
            gacColumns(lIndex).FilterType = 6
        Next

        'Set the gacColumns() attributes.
        With gacColumns(1)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "description"
            .ColumnAlias = 94
            .SortOrder = 1
        End With
        'Set the gacColumns() attributes.
        With gacColumns(2)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "eff_date"
            .FormatCol = 13
            .ColumnAlias = 1308

            .FilterType = 2
            .SortOrder = 2
        End With
        'Set the gacColumns() attributes.
        With gacColumns(3)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .FormatCol = 13

            .FilterType = 2
            .ColumnAlias = 1309
        End With
        'Set the gacColumns() attributes.
        With gacColumns(4)
            .ColumnName = "Re Days"
            .ColumnWidth = 33
            .FilterColumn = "reverify_days"
            .ColumnAlias = 1639
        End With
        'Set the gacColumns() attributes.
        With gacColumns(5)
            .ColumnName = "Tran Code"
            .ColumnWidth = 93
            .FilterColumn = "tran_code_desc"
            .ColumnAlias = 702

            ' Points at statement 3, the update that fills tran_code_desc. Columns 17 and 19
            ' likewise point at statements 4 and 5.
            .SQLStatement = "3"
        End With
        'Set the gacColumns() attributes.
        With gacColumns(6)
            .ColumnName = "Alt Re"
            .ColumnWidth = 24
            .FilterColumn = "alerts_reverify_ind"
            .FormatCol = 45
            .ColumnAlias = 704
        End With
        'Set the gacColumns() attributes.
        With gacColumns(7)
            .ColumnName = "Alt SF"
            .ColumnWidth = 24
            .FilterColumn = "alerts_slidingfee_ind"
            .FormatCol = 45
            .ColumnAlias = 1640
        End With
        'Set the gacColumns() attributes.
        With gacColumns(8)
            .ColumnName = "Sched Mode"
            .ColumnWidth = 24
            .FilterColumn = "schedule_mode"
            .ColumnAlias = 1641
        End With
        'Set the gacColumns() attributes.
        With gacColumns(9)
            .ColumnName = "Detail Desc"
            .ColumnWidth = 106
            .FilterColumn = "detail_description"
            ' Only columns 9 through 14, the detail-level group, carry RepeatColumn; the
            ' schedule-level columns 1 to 8 do not.
            .RepeatColumn = True
            .ColumnAlias = 1642
        End With
        'Set the gacColumns() attributes.
        With gacColumns(10)
            .ColumnName = "Dtl Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "detail_eff_date"
            .FormatCol = 13

            .RepeatColumn = True
            .ColumnAlias = 1643

            .FilterType = 2
        End With
        'Set the gacColumns() attributes.
        With gacColumns(11)
            .ColumnName = "Dtl Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "detail_exp_date"
            .FormatCol = 13

            .FilterType = 2
            .RepeatColumn = True
            .ColumnAlias = 1644
        End With
        'Set the gacColumns() attributes.
        With gacColumns(12)
            .ColumnName = "Dtl Min Val Mode"
            .ColumnWidth = 24
            .FilterColumn = "detail_min_val_mode"
            .RepeatColumn = True
            .ColumnAlias = 1645
        End With
        'Set the gacColumns() attributes.
        With gacColumns(13)
            .ColumnName = "Fam Sz"
            .ColumnWidth = 27
            .FilterColumn = "family_size_nbr"
            .RepeatColumn = True
            .ColumnAlias = 47

            .FilterType = 3
        End With
        'Set the gacColumns() attributes.
        With gacColumns(14)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 27
            .FilterColumn = "percentage_nbr"
            .RepeatColumn = True
            .ColumnAlias = 1646
        End With
        'Set the gacColumns() attributes.
        With gacColumns(15)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With
        'Set the gacColumns() attributes.
        With gacColumns(16)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39

            .FilterType = 9
            .ColumnAlias = 64
        End With
        'Set the gacColumns() attributes.
        With gacColumns(17)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .ColumnAlias = 65

            ' Points at statement 4, which fills creator_name from created_by.
            .SQLStatement = "4"
        End With
        'Set the gacColumns() attributes.
        With gacColumns(18)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39

            .FilterType = 9
            .ColumnAlias = 66
        End With
        'Set the gacColumns() attributes.
        With gacColumns(19)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "signature_name"
            .ColumnAlias = 67

            ' Points at statement 5, which fills signature_name from modified_by.
            .SQLStatement = "5"
        End With
        'Set the gacColumns() attributes.
        With gacColumns(20)
            .ColumnName = "sliding fee id"
            .ColumnWidth = -1
            .FilterColumn = "sliding_fee_id"

            ' sliding_fee_id is the only column flagged DrillColumn, and it gets width -1 instead
            ' of a display width like the others.
            .DrillColumn = True
            .ColumnAlias = 1647
        End With
        'Set the gacColumns() attributes.
        With gacColumns(21)
            .ColumnName = "CPT4 Range"
            .ColumnWidth = 69
            .ColumnAlign = 1
            .FilterColumn = "use_cpt4_range_ind"
            .FormatCol = 45
            ' use_cpt4_range_ind is last in both gcTrans.Columns and this array, so it stays at
            ' index 21.
            .ColumnAlias = 1648
        End With


    End Sub
End Module
