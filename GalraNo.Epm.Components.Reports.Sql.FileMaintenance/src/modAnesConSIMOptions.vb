' Configures the anesthesia contract SIM options report as a temp table build followed by a plain
' select. The temp table name is registered in gacTempTbls. Then gacTransTS(1) creates the table,
' gacTransTS(2) fills it with one row per audit library configuration and turns its SIM option
' codes into display text, and gacTransTS(3) adds the contract transaction code description. The
' statements are only stored here, and each needs what the one before it produced: the insert
' needs the table, and the update needs the rows. gcTrans then reads the finished table, and
' gacColumns defines fourteen columns that filter on the temp table's own column names.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables

Module modAnesConSIMOptions
    Public Sub NGSetupAnesConSIMOptions()
        Dim I As Short
        Dim sSql As String
        Dim sWriteTempTable As String


        ' The array is cleared and rebuilt so that slots left over from a report set up earlier
        ' are dropped. Only slot 1 is used here.
        gacTempTbls = Nothing
        ReDim gacTempTbls(1)
        For I = 1 To UBound(gacTempTbls)
            gacTempTbls(I) = New BelraVo
        Next
        ' Every statement below uses this one name, so they all address the same table.
        sWriteTempTable = gcReportMisc.GetRptTempTableName("AD")

        With gacTempTbls(1)
            .TempTblName = sWriteTempTable
            .TempTblType = Odbc.TempTableType.ANESTHESIA_AUDIT_RPT
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' Five statement slots are created. gayFilterSQLType is sized from the same bound, so both
        ' arrays have equal length and each slot's filter type is the where-SQL type.
        ReDim gacTransTS(5)
        ReDim gayFilterSQLType(UBound(gacTransTS))
        For I = 1 To UBound(gacTransTS)
            gacTransTS(I) = New MITAREXTransTSType
            gayFilterSQLType(I) = modReport.FILTER_WHERE_SQL
        Next I


        '*****************************
        '*	Create write temp table
        '*****************************
        sSql = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sWriteTempTable, Nothing) & _
             "(ac_audit_lib_id uniqueidentifier   NULL, " & _
             "library_name varchar(80) NULL, " & _
             "ac_audit_lib_config_id uniqueidentifier NULL, " & _
             "description varchar(100) NULL, " & _
             "eff_date varchar(8) NULL," & _
             "exp_date varchar(8)   NULL," & _
             "default_ind char(1)   NULL, " & _
             "from_sim char(9) NULL, " & _
             "to_sim char(9) NULL, " & _
             "anes_min_per_unit char(3) NULL, " & _
             "min_per_unit_timespan_ind char(1) NULL, " & _
             "timespan_1_from varchar(12) NULL, " & _
             "timespan_1_to varchar(12) NULL, minutes_per_unit_1 INT," & _
             "timespan_2_from varchar(12) NULL, " & _
             "timespan_2_to varchar(12) NULL, minutes_per_unit_2 INT, " & _
             "timespan_3_from varchar(12) NULL, " & _
             "timespan_3_to varchar(12) NULL, minutes_per_unit_3 INT, " & _
             "flat_rate_ind char(1) NULL, " & _
             "exempt_con_ind char(1) NULL, " & _
             "override_unit_price numeric(19,2) NULL, " & _
            "include_on_claim_cd varchar(40) null, " & _
            "contract_sim_allwd numeric(19,2) NULL, " & _
            "contract_sim_exempt CHAR(1) NULL , " & _
            "contract_trans_code uniqueidentifier NULL, " & _
            "contract_trans_desc VARCHAR(80) NULL, " & _
            "anes_sim_price_type varchar(25) NULL )" & _
            MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
        ' The create statement is the prefix from CreateTempTableConversion, then the column list,
        ' then the suffix from CreateTempTableOnCommitPreserveRows. Dates are stored as varchar(8)
        ' and SIM bounds as char(9), so filters on those columns compare text. contract_trans_desc
        ' is declared here but is filled only by the update in slot 3.
        gacTransTS(1).Sql = sSql

        ' Insert into temp table

        sSql = "INSERT INTO " & sWriteTempTable & "(ac_audit_lib_id,	library_name,	ac_audit_lib_config_id,	description,	eff_date,	exp_date,	default_ind,from_sim, to_sim, anes_min_per_unit, min_per_unit_timespan_ind, flat_rate_ind,override_unit_price, include_on_claim_cd, contract_sim_allwd,contract_sim_exempt , contract_trans_code, anes_sim_price_type) " & _
             "select lm.library_id, lm.description as library_name, c.ac_audit_lib_config_id , c.description ,c.eff_date, c.exp_date,c.default_ind, sopt.from_sim, sopt.to_sim, sopt.anes_min_per_unit, sopt.min_per_unit_timespan_ind, sopt.flat_rate_ind, sopt.override_unit_price,CASE sopt.include_on_claim_cd WHEN 1 THEN 'Send charge on both claims' WHEN 2 THEN 'Send charge only on CRNA claim' WHEN 3 THEN 'Send charge only on MDA claim' ELSE '<none>' END, sopt.contract_sim_allwd, sopt.contract_sim_exempt , sopt.contract_trans_code, " & _
             " CASE sopt.flat_rate_ind WHEN 'Y' THEN 'Flat Rate' Else CASE sopt.anes_sim_price_type WHEN 1 THEN 'Flat Rate' WHEN 2 THEN 'Override Unit Price' ELSE '<none>' END  END " & _
             " from ac_audit_lib_config c " & _
             " inner join library_mstr lm on c.ac_audit_lib_id = lm.library_id " & _
             " left join Anes_Con_Audit_sim_opts sopt on c.ac_audit_lib_config_id = sopt.ac_audit_lib_config_id and c.ac_audit_lib_id = sopt.library_id "
        gacTransTS(2).Sql = sSql

        sSql = "UPDATE " & sWriteTempTable & " SET contract_trans_desc = tr.description " & _
                "FROM tran_code_mstr tr WHERE " & sWriteTempTable & ".contract_trans_code = tr.tran_code_id"

        ' This statement uses the UPDATE ... FROM form and is passed through
        ' OracleUpdateStatementConversion with a comma argument before it is stored. Rows whose
        ' contract_trans_code is NULL or has no tran_code_mstr match are not updated, so their
        ' description stays NULL.
        sSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, ",")
        gacTransTS(3).Sql = sSql

        '*****************************
        '*	Conversion SQL statement record
        '*****************************

        gcTrans = New MITAREXTransType
        ' This select reads only the finished temp table and sets no Where of its own, so it
        ' depends on slots 1 to 3 having run first.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sWriteTempTable
            .Columns = "ac_audit_lib_id, library_name, ac_audit_lib_config_id,description,eff_date,exp_date,default_ind, from_sim, to_sim, anes_min_per_unit, min_per_unit_timespan_ind,flat_rate_ind, override_unit_price, include_on_claim_cd, contract_sim_allwd, contract_sim_exempt, contract_trans_desc, anes_sim_price_type  "
            .OrderBy = "ORDER BY library_name, description"
        End With
        '*****************************
        '*	Setup column definitions
        '*****************************
        ' This must be done before the procedure is called
        ReDim gacColumns(14)

        ' The upper bound of 14 must equal the number of With blocks below. Each column starts as
        ' a character filter, and only columns 10 and 12 override that.
        For I = 1 To UBound(gacColumns)
            gacColumns(I) = New MITAREXReportColumns
            gacColumns(I).FilterType = modReport.FILTER_CHAR_FIELD
        Next I

        With gacColumns(1)
            .ColumnName = "Library Name"
            .ColumnWidth = 240
            .FilterColumn = "library_name"
            .ColumnGroupByName = "library name"
            ' Groups the rows by library, and the select orders by library name, then by
            ' configuration description.
            .ColumnGroupBy = True
            .SortOrder = 1
            .ColumnAlias = resAlias.LIBRARYNAME
        End With

        With gacColumns(2)
            .ColumnName = "Description"
            .ColumnWidth = 240
            .FilterColumn = "description"
            .ColumnAlias = resAlias.DESCRIPTION
        End With

        With gacColumns(3)
            .ColumnName = "Eff Date"
            .ColumnWidth = 80
            .FilterColumn = "eff_date"
            .ColumnAlias = resAlias.EFF_DATE
        End With

        With gacColumns(4)
            .ColumnName = "Exp Date"
            .ColumnWidth = 80
            .FilterColumn = "exp_date"
            .ColumnAlias = resAlias.EXP_DATE
        End With

        With gacColumns(5)
            .ColumnName = "default Indicator for all Payers"
            .FilterColumn = "default_ind"
            .ColumnWidth = 146
            .ColumnAlias = resAlias.DEFAULT_IND
        End With

        With gacColumns(6)
            .ColumnName = "SIM From"
            .ColumnWidth = 73
            .FilterColumn = "from_sim"
            .ColumnAlias = resAlias.FROMSIM
        End With

        With gacColumns(7)
            .ColumnName = "SIM To"
            .ColumnWidth = 73
            .FilterColumn = "to_sim"
            .ColumnAlias = resAlias.TOSIM
        End With

        With gacColumns(8)
            .ColumnName = "Anesthesia Minutes per Unit"
            .ColumnWidth = 73
            .FilterColumn = "anes_min_per_unit"
            .ColumnAlias = resAlias.ANESMINPERUNIT
            .ColumnDescription = "Anesthesia Minutes Per Unit"
        End With

        With gacColumns(9)
            .ColumnName = "Anes SIM Price"
            .ColumnWidth = 120
            .FilterColumn = "anes_sim_price_type"
            .ColumnAlias = resAlias.ANESSIMPRICETYPE
            .ColumnDescription = "Anes price by SIM Range"
        End With

        With gacColumns(10)
            .ColumnName = "SIM Override Unit Price"
            .ColumnWidth = 73
            ' This is a numeric filter because override_unit_price is numeric(19,2) in the temp
            ' table. Column 12 is set the same way for contract_sim_allwd.
            .FilterType = modReport.FILTER_NUM_FIELD
            .FilterColumn = "override_unit_price"
            .ColumnAlias = resAlias.SIMOVERRIDEPRICE
        End With

        With gacColumns(11)
            .ColumnName = "Include on Claim "
            .ColumnWidth = 146
            .FilterColumn = "include_on_claim_cd"
            .ColumnAlias = resAlias.INCL_ON_CLAIM
        End With
        With gacColumns(12)
            .ColumnName = "Contract SIM Allowed "
            .ColumnWidth = 93
            .FilterType = modReport.FILTER_NUM_FIELD
            .FilterColumn = "contract_sim_allwd"
            .ColumnAlias = resAlias.CON_SIM_ALLOWED
            .ColumnDescription = "Contract SIM Allowed for Override/Flat Rate Price"
        End With

        With gacColumns(13)
            .ColumnName = "Trans Code "
            .ColumnWidth = 146
            ' This filters on the description copied in by the update in slot 3, not on
            ' contract_trans_code. A row whose code had no match therefore has a NULL value here.
            .FilterColumn = "contract_trans_desc"
            .ColumnDescription = "Contract Transaction Code"
            .ColumnAlias = resAlias.CON_TRANS_CODE
        End With

        With gacColumns(14)
            .ColumnName = "Contract SIM Exempt "
            .ColumnWidth = 73
            .FilterColumn = "contract_sim_exempt"
            .ColumnAlias = resAlias.CON_SIM_EXE
            .ColumnDescription = "SIM Exempt from Contractual Adjustment"
        End With

    End Sub
End Module
