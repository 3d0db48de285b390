''' <summary>
''' Defines a report over pricing templates and their service items by filling shared report-setup
''' globals instead of returning a value. The one routine names two temp tables and queues twelve
''' SQL statements in gacTransTS: a CREATE of the working table, an INSERT that loads it from a
''' six-table join, and ten UPDATEs that fill in the description and name columns the INSERT leaves
''' empty. It then adds one filter field that joins the working table to the second temp table, a
''' SELECT in gcTrans that reads the working table back ordered by description, and 38 display
''' columns in gacColumns. Every global is set to Nothing and re-dimensioned first, so each call
''' replaces what an earlier call built.
''' </summary>
Module modSIMPricingTemplateWithSIMDetails

    '''***************************************************************************
    ''' <summary>Description: This module sets up the report within the NG system.</summary>
    Public Sub NGSetupSIMPricingTemplateWithSIMDetails()
        ' lCtr and lScreenCol are Short and are used as 1-based indexes into the global arrays
        ' below; slot 0 of each array is never filled.
        Dim lCtr As Short
        Dim lScreenCol As Short
        Dim sTempName As String
        Dim sSIMPricingTempName As String
        Dim sCrtd As String
        Dim sModd As String
        Dim lSQL As String = String.Empty ' SQL 


        ' Dropping the old array before ReDim means no descriptor from an earlier report survives
        ' into this one.
        gacTempTbls = Nothing
        ' ReDim(2) makes indexes 0 to 2; the loop starts at 1, so only slots 1 and 2 get a BelraVo
        ' and slot 0 stays Nothing.
        ReDim gacTempTbls(2)
        For lCtr = 1 To UBound(gacTempTbls)
            gacTempTbls(lCtr) = New BelraVo
        Next lCtr
        ' Get the temp table name.

        sTempName = gcReportMisc.GetRptTempTableName("FI")
        ' Two different codes are passed, giving two separate table names: sTempName for the
        ' working table built below and sSIMPricingTempName for the table the filter joins
        ' against.
        sSIMPricingTempName = gcReportMisc.GetRptTempTableName("LB")
        ' Slot 1 describes the working table that all twelve statements in gacTransTS create, load
        ' and update.
        With gacTempTbls(1)
            .TempTblName = sTempName
            .TempTblType = 1    ' Price
            .TempTblAll = True
        End With
        ' Slot 2's TempTblType is the same enum value used as the filter's TabType, which links
        ' this table to gacFilterFields(1); its name is reused in the filter's join text.
        With gacTempTbls(2)
            .TempTblName = sSIMPricingTempName
            .TempTblType = CShort(eGenericGenRptTempTblType.gc_eSIMPricingTemplate)
            .TempTblAll = True
        End With
        ' Twelve slots, one per statement built below; the order of assignment is create, insert,
        ' then updates, and the updates depend on the rows the insert adds.
        gacTransTS = Nothing
        ReDim gacTransTS(12)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(12)
        For lCtr = 1 To UBound(gacTransTS)
            ' Create the New Type
            gacTransTS(lCtr) = New MITAREXTransTSType
            ' All twelve statements get the same filter SQL type value of 1.
            gayFilterSQLType(lCtr) = 1
        Next lCtr
        ' The create prefix comes from gcODBC rather than being written here, so the temp-table
        ' syntax can differ per database; the " (" opens the column list that is closed at the end
        ' of the statement.
        lSQL = gcODBC.CreateTempTableConversion(sTempName, Nothing) & " ("
        ' The first five columns (template, config name, BBP flag, config id, template
        ' description) come first so the report's grouping data leads each row.
        lSQL = lSQL & "pricing_template_lib_id  uniqueidentifier "
        lSQL = lSQL & ",SIMConfig_Lib_Name  varchar(50) "
        lSQL = lSQL & ",BBP_indicator  char(1) "
        lSQL = lSQL & ",sim_pricing_config_id  uniqueidentifier "
        lSQL = lSQL & ",SIMPrice_Desc  varchar(50) "
        lSQL = lSQL & ",service_item_lib_id uniqueidentifier"
        lSQL = lSQL & ",service_item_lib_name varchar(50)"
        lSQL = lSQL & ",service_item_id varchar(13)"
        lSQL = lSQL & ",description  varchar(80) "
        lSQL = lSQL & ",cpt4_code_id varchar(13) "
        lSQL = lSQL & ",cpt4_description  varchar(50) "
        lSQL = lSQL & ", current_price numeric(19, 2) "
        lSQL = lSQL & ", current_price_facility numeric(19, 2) "
        lSQL = lSQL & ", user_defined1_amt_lib uniqueidentifier "
        ' The four ud_lib description columns are declared null because the insert never fills
        ' them and the later updates leave them null when the amount library id has no match in
        ' library_mstr.
        lSQL = lSQL & ",ud_lib_1_desc varchar(50) null"
        lSQL = lSQL & ", user_defined1_amt numeric(19, 2) "
        lSQL = lSQL & ", user_defined2_amt_lib uniqueidentifier "
        lSQL = lSQL & ",ud_lib_2_desc varchar(50) null"
        lSQL = lSQL & ", user_defined2_amt numeric(19, 2) "
        lSQL = lSQL & ", user_defined1_amt_lib_facility uniqueidentifier "
        lSQL = lSQL & ",ud_lib_fac_1_desc varchar(50) null"
        lSQL = lSQL & ", user_defined1_amt_facility numeric(19, 2) "
        lSQL = lSQL & ", user_defined2_amt_lib_facility uniqueidentifier "
        lSQL = lSQL & ",ud_lib_fac_2_desc varchar(50) null"
        lSQL = lSQL & ", user_defined2_amt_facility numeric(19, 2) "
        lSQL = lSQL & ",unassigned_benefit numeric(19, 2) "
        lSQL = lSQL & ", unassigned_benefit_fac numeric(19, 2) "
        ' Two-character modifiers copied from pricing_template_mstr in the insert.
        lSQL = lSQL & ",modifier_1 char(2) , modifier_2 char(2) "
        lSQL = lSQL & ",cost_to_perform numeric(19,2)"
        lSQL = lSQL & ",time_to_perform numeric(19,2)"
        ' numeric(5,2) holds values from -999.99 to 999.99, so an RVU of 1000 or more in
        ' service_item_mstr cannot be stored in these columns.
        lSQL = lSQL & ",rvu1 numeric(5,2) null, rvu2 numeric(5,2) null,rvu3 numeric(5,2) null, rvu4 numeric(5,2) null,rvu5 numeric(5,2) null, rvu6 numeric(5,2) null, rvu7 numeric(5,2) null, rvu8 numeric(5,2) null"
        lSQL = lSQL & ",rvu_adj_tot numeric(5,2) null"
        lSQL = lSQL & ", delete_ind char(1) "
        lSQL = lSQL & ", create_timestamp datetime "
        lSQL = lSQL & ", created_by  int "
        lSQL = lSQL & ", creator_name  varchar(40) "
        lSQL = lSQL & ", modify_timestamp datetime "
        lSQL = lSQL & ", modified_by  int "
        lSQL = lSQL & ", modify_name  varchar(40) "
        ' The preserve-rows clause, taken from gcODBC, keeps the inserted rows through commits so
        ' the updates and the final select can still read them.
        lSQL = lSQL & ")" & gcODBC.CreateTempTableOnCommitPreserveRows

        ' Statement 1 only creates the table; every later statement assumes it exists.
        gacTransTS(1).Sql = lSQL
        'St details
        lSQL = "INSERT into " & sTempName & " (service_item_lib_id,sim_pricing_config_id,pricing_template_lib_id,service_item_id,description,cpt4_code_id,current_price,current_price_facility, user_defined1_amt_lib,user_defined1_amt, " & _
               "user_defined2_amt_lib,user_defined2_amt, user_defined1_amt_lib_facility,user_defined1_amt_facility,user_defined2_amt_lib_facility,user_defined2_amt_facility," & _
               "unassigned_benefit,unassigned_benefit_fac,modifier_1, modifier_2 ,cost_to_perform,time_to_perform," & _
               "rvu1, rvu2,rvu3, rvu4,rvu5, rvu6, rvu7, rvu8,rvu_adj_tot,delete_ind," & _
               "create_timestamp, created_by, modify_timestamp, modified_by) " & _
               "SELECT SPR.service_item_lib_id,SP.sim_pricing_config_id,SP.pricing_template_lib_id,  " & _
               "s.service_item_id,s.description, s.cpt4_code_id,  s.current_price, s.current_price_facility,   s.user_defined1_amt_lib,s.user_defined1_amt,s.user_defined2_amt_lib, s.user_defined2_amt,s.user_defined1_amt_lib_facility, s.user_defined1_amt_facility,s.user_defined2_amt_lib_facility, s.user_defined2_amt_facility, PT.unassigned_benefit,PT.unassigned_benefit_fac,PT.modifier_1, PT.modifier_2 ,PT.cost_to_perform,PT.time_to_perform,s.rvu1, s.rvu2, s.rvu3, s.rvu4, s.rvu5, s.rvu6, s.rvu7, s.rvu8, PT.rvu_adj_tot,PT.delete_ind,PT.create_timestamp, PT.created_by, PT.modify_timestamp, PT.modified_by "
        ' The comma joins act as inner joins, giving one row per pricing_template_mstr entry whose
        ' service item lives in a library linked through sim_price_config_lib_xref to a
        ' configuration using that template; a service item linked through several configurations
        ' yields one row per configuration.
        lSQL = lSQL & "FROM library_mstr l, service_item_mstr s, cpt4_code_mstr cp" & _
        ",sim_price_config_lib_xref SPR,sim_pricing_configuration SP,pricing_template_mstr PT " & _
        "WHERE l.library_id = s.service_item_lib_id and s.cpt4_code_id = cp.cpt4_code_id and PT.pricing_template_lib_id=SP.pricing_template_lib_id  and SPR.service_item_lib_id=l.library_id AND SP.sim_pricing_config_id = SPR.sim_pricing_config_id and  s.service_item_lib_id= SPR.service_item_lib_id and PT.service_item_id=s.service_item_id "

        'SQL for details
        gacTransTS(2).Sql = lSQL

        ' The insert leaves cpt4_description empty; this statement fills it from the code master.
        ' UPDATE ... FROM is the SQL Server form, which is why each update passes through
        ' OracleUpdateStatementConversion before being stored.
        lSQL = "UPDATE " & sTempName & " " & _
               "SET cpt4_description = cpt.description " & _
               "FROM cpt4_code_mstr cpt "
        lSQL = lSQL & "WHERE " & sTempName & ".cpt4_code_id = cpt.cpt4_code_id"
        'Convert SQL Statment to Oracle
        lSQL = gcODBC.OracleUpdateStatementConversion(lSQL, "~")
        ' Statement 3 must run after statement 2, since it only touches rows already inserted.
        gacTransTS(3).Sql = lSQL

        ' Builds "last, first mi" with gcODBC's concatenation operator; each part is wrapped in
        ' isnull so a missing part becomes empty instead of making the whole name null. Example:
        ' last_name 'A', first_name 'B', mi null gives 'A' + ', ' + 'B' + ' ' + '' = 'A, B '.
        lSQL = "UPDATE " & sTempName & " SET creator_name = isnull(last_name,'') "
        lSQL = lSQL & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat _
            & " isnull(first_name,'') "
        lSQL = lSQL & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat _
            & " isnull(mi,'') FROM user_mstr um "
        ' user_id is unqualified and resolves to user_mstr; rows whose created_by matches no user
        ' keep a null creator_name.
        lSQL = lSQL & "WHERE " & sTempName & ".created_by = user_id"
        lSQL = gcODBC.OracleUpdateStatementConversion(lSQL, "~")
        ' Index 4 is referred to by the "Created By" column's SQLStatement value of "4".
        gacTransTS(4).Sql = lSQL

        ' Same name format as creator_name, keyed on modified_by; rows with no matching user keep
        ' a null modify_name.
        lSQL = "UPDATE " & sTempName & " SET modify_name = isnull(last_name,'') "
        lSQL = lSQL & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat _
            & " isnull(first_name,'') "
        lSQL = lSQL & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat _
            & " isnull(mi,'') FROM user_mstr um "
        lSQL = lSQL & "WHERE " & sTempName & ".modified_by = user_id"
        lSQL = gcODBC.OracleUpdateStatementConversion(lSQL, "~")
        ' Index 5 is referred to by the "Modified By" column's SQLStatement value of "5".
        gacTransTS(5).Sql = lSQL
        ' Statements 6 to 9 fill the four ud_lib description columns, each by matching its own
        ' amount-library id to library_mstr.library_id; they are independent of each other.
        lSQL = "UPDATE " & sTempName & " SET ud_lib_1_desc = lm.description " & _
                "FROM library_mstr lm " & _
                "WHERE " & sTempName & ".user_defined1_amt_lib = lm.library_id"
        'Convert SQL Statment to Oracle
        lSQL = gcODBC.OracleUpdateStatementConversion(lSQL, "~")
        gacTransTS(6).Sql = lSQL
        ' Second non-facility amount library description.
        lSQL = "UPDATE " & sTempName & " SET ud_lib_2_desc = lm.description " & _
                "FROM library_mstr lm " & _
                "WHERE " & sTempName & ".user_defined2_amt_lib = lm.library_id"
        'Convert SQL Statment to Oracle
        lSQL = gcODBC.OracleUpdateStatementConversion(lSQL, "~")
        gacTransTS(7).Sql = lSQL
        ' First facility amount library description.
        lSQL = "UPDATE " & sTempName & " SET ud_lib_fac_1_desc = lm.description " & _
                "FROM library_mstr lm " & _
                "WHERE " & sTempName & ".user_defined1_amt_lib_facility = lm.library_id"
        'Convert SQL Statment to Oracle
        lSQL = gcODBC.OracleUpdateStatementConversion(lSQL, "~")
        gacTransTS(8).Sql = lSQL
        ' Second facility amount library description.
        lSQL = "UPDATE " & sTempName & " SET ud_lib_fac_2_desc = lm.description " & _
                "FROM library_mstr lm " & _
                "WHERE " & sTempName & ".user_defined2_amt_lib_facility = lm.library_id"
        'Convert SQL Statment to Oracle
        lSQL = gcODBC.OracleUpdateStatementConversion(lSQL, "~")
        gacTransTS(9).Sql = lSQL

        ' The library_type = 'PT' test limits the match to template libraries, so a
        ' pricing_template_lib_id that matches a library of another type leaves SIMPrice_Desc
        ' null.
        lSQL = "UPDATE " & sTempName & " SET SIMPrice_Desc = lm.description " & _
                "FROM library_mstr lm " & _
                "WHERE " & sTempName & ".pricing_template_lib_id = lm.library_id and lm.library_type = 'PT'"
        'Convert SQL Statment to Oracle
        lSQL = gcODBC.OracleUpdateStatementConversion(lSQL, "~")
        gacTransTS(10).Sql = lSQL

        ' Both the configuration id and the template library id must match, so a row whose pair
        ' differs from the sim_pricing_configuration row gets neither the config name nor the BBP
        ' indicator.
        lSQL = "UPDATE " & sTempName & " SET SIMConfig_Lib_Name = spc.description,BBP_indicator=spc.bbp_batch_ind " & _
                "FROM sim_pricing_configuration spc " & _
                "WHERE " & sTempName & ".sim_pricing_config_id=spc.sim_pricing_config_id and " & sTempName & ".pricing_template_lib_id = spc.pricing_template_lib_id"
        'Convert SQL Statment to Oracle
        lSQL = gcODBC.OracleUpdateStatementConversion(lSQL, "~")
        gacTransTS(11).Sql = lSQL

        ' Looks up the service item library name through the same chain the insert used
        ' (configuration, cross-reference, pricing template, service item) and takes
        ' library_mstr.description for the cross-referenced service item library.
        lSQL = "UPDATE " & sTempName & " SET service_item_lib_name= lm.description " & _
               "FROM sim_pricing_configuration sp,sim_price_config_lib_xref spr,library_mstr lm,service_item_mstr SIM,pricing_template_mstr PM " & _
               "WHERE  " & sTempName & ".service_item_lib_id=SPR.service_item_lib_id and SIM.service_item_lib_id=SPR.service_item_lib_id AND PM.pricing_template_lib_id = SP.pricing_template_lib_id AND PM.service_item_id=SIM.service_item_id AND sp.sim_pricing_config_id = spr.sim_pricing_config_id AND lm.library_id = spr.service_item_lib_id  AND " & sTempName & ".pricing_template_lib_id = sp.pricing_template_lib_id"
        'Convert SQL Statment to Oracle
        lSQL = gcODBC.OracleUpdateStatementConversion(lSQL, "~")
        ' Statement 12 is the last one; raising the ReDim(12) above is needed before adding a
        ' thirteenth.
        gacTransTS(12).Sql = lSQL
        ' Set up the Filter Fields table.
        gacFilterFields = Nothing
        ' Only one filter field is defined, so the loop below creates exactly one
        ' MITAREXRptFilterFields.
        ReDim gacFilterFields(1)
        For lCtr = 1 To UBound(gacFilterFields)
            gacFilterFields(lCtr) = New MITAREXRptFilterFields
        Next lCtr

        With gacFilterFields(1)
            .DataType = CShort(ePLDataType.NG_BIT)
            ' The SIM pricing template enum is stored as text here, while gacTempTbls(2) stores
            ' the same enum as a Short.
            .TabType = CStr(eGenericGenRptTempTblType.gc_eSIMPricingTemplate) 'SIM
            .SQLStatement = -1
            ' The text begins with " AND " so it can be appended to an existing condition; it
            ' keeps only working-table rows whose template library id appears as library_id in the
            ' second temp table.
            .TempTableSQL = " AND " & sTempName & ".pricing_template_lib_id = " & sSIMPricingTempName & ".library_id"
            .IncludeFilter = True
        End With


        ' The SQLs
        gcTrans = New MITAREXTransType
        ' Init is called before any property is set; the final SELECT reads back the working table
        ' that the twelve statements build.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempName
            ' Every name here must match a column in the CREATE statement; the list also carries
            ' id columns such as pricing_template_lib_id and user_defined1_amt_lib that have no
            ' display column in gacColumns.
            .Columns = " pricing_template_lib_id,SIMConfig_Lib_Name,BBP_indicator,SIMPrice_Desc,service_item_lib_id,service_item_lib_name,service_item_id,description,cpt4_code_id,cpt4_description,current_price,current_price_facility, user_defined1_amt_lib,ud_lib_1_desc,user_defined1_amt, "
            .Columns = .Columns & "user_defined2_amt_lib,ud_lib_2_desc,user_defined2_amt, user_defined1_amt_lib_facility,ud_lib_fac_1_desc,user_defined1_amt_facility,user_defined2_amt_lib_facility,ud_lib_fac_2_desc,user_defined2_amt_facility,"
            .Columns = .Columns & "unassigned_benefit,unassigned_benefit_fac,modifier_1, modifier_2 ,cost_to_perform,time_to_perform,"
            .Columns = .Columns & "rvu1, rvu2,rvu3, rvu4,rvu5, rvu6, rvu7, rvu8,rvu_adj_tot,delete_ind,"
            .Columns = .Columns & "creator_name,create_timestamp,modify_name, modify_timestamp "
            ' No fixed WHERE clause is set here; any row restriction comes from the filter field
            ' set up above.
            .Where = Nothing
            ' Rows are ordered by service item description.
            .OrderBy = "order by description"
        End With

        ' Now the columns
        gacColumns = Nothing
        ' 38 equals the number of With blocks below, each filled once through lScreenCol; adding
        ' or removing a column means changing this bound too.
        ReDim gacColumns(38)
        For lScreenCol = 1 To UBound(gacColumns)
            ' Create the New Type
            gacColumns(lScreenCol) = New MITAREXReportColumns
            ' Every column starts as a text filter; blocks below override FilterType for combo,
            ' numeric, float and date columns.
            gacColumns(lScreenCol).FilterType = CShort(eFieldDataType.gc_eTextFrom)
        Next lScreenCol
        ' lScreenCol is advanced by one before each block, so the order of the blocks is the order
        ' of the screen columns.
        lScreenCol = 1
        With gacColumns(lScreenCol)
            .ColumnName = "SIM Config Lib Name"
            .ColumnWidth = 106
            .FilterColumn = "SIMConfig_Lib_Name"
            .ColumnAlias = CShort(eGenericRptColumns.SIMConfigLibName)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "BBP indicator"
            .ColumnWidth = 24
            .FilterColumn = "BBP_indicator"
            .ColumnAlias = CShort(eGenericRptColumns.BBPindicator)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "SIMPricing Template Desc"
            .ColumnWidth = 106
            .FilterColumn = "SIMPrice_Desc"
            .ColumnAlias = CShort(eGenericRptColumns.PriceTemplateDesc)
            ' This is the only column given a combo filter.
            .FilterType = CShort(eFieldDataType.gc_eCombo)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Service Item Lib Name"
            .ColumnWidth = 106
            .FilterColumn = "service_item_lib_name"
            .ColumnAlias = CShort(eGenericRptColumns.SIMServiceItemLibName)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            .FilterColumn = "service_item_id"
            ' This block and the next three set ColumnAlias as plain numbers instead of enum
            ' members.
            .ColumnAlias = 118
            .ColumnType = 3
            ' Service item id gets sort order 2 and CPT4 gets sort order 3.
            .SortOrder = 2
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 80
            .FilterColumn = "description"
            .ColumnAlias = 1374
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "CPT4"
            .ColumnWidth = 72
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = 1307
            .SortOrder = 3
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "CPT4 Desc"
            .ColumnWidth = 80
            .FilterColumn = "cpt4_description"
            .ColumnAlias = 117
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Non-Fac UP"
            .ColumnWidth = 66
            ' Price and amount columns in this block and the next use alignment 2, as do the
            ' benefit, cost, time and RVU columns.
            .ColumnAlign = 2
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
            .FilterColumn = "current_price"
            .ColumnAlias = 1614
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Fac UP"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
            .FilterColumn = "current_price_facility"
            .ColumnAlias = 1777
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            ' The four library-description columns show the text filled by statements 6 to 9, not
            ' the library ids.
            .ColumnName = "User Def 1 Child Non-Fac Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = CShort(eFieldDataType.gc_eTextFrom)
            .FilterColumn = "ud_lib_1_desc"
            .ColumnAlias = CShort(eGenericRptColumns.Userdefined1Amount)
        End With

        lScreenCol = lScreenCol + 1
        ' The user-defined price columns below use alignment 0 with numeric filters.
        With gacColumns(lScreenCol)
            .ColumnName = "User Def 1 Cur Non Fac Price"
            .ColumnWidth = 66
            .ColumnAlign = 0
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
            .FilterColumn = "user_defined1_amt"
            .ColumnAlias = CShort(eGenericRptColumns.Userdefined1Amt)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "User Def 2 Child Non-Fac Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = CShort(eFieldDataType.gc_eTextFrom)
            .FilterColumn = "ud_lib_2_desc"
            .ColumnAlias = CShort(eGenericRptColumns.Userdefined2Amount)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "User Def 2 Cur Non Fac Price"
            .ColumnWidth = 66
            .ColumnAlign = 0
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
            .FilterColumn = "user_defined2_amt"
            .ColumnAlias = CShort(eGenericRptColumns.Userdefined2Amt)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "User Def 1 Child Fac Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = CShort(eFieldDataType.gc_eTextFrom)
            .FilterColumn = "ud_lib_fac_1_desc"
            .ColumnAlias = CShort(eGenericRptColumns.Userdefined1AmountFacility)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "User Def 1 Cur Fac Price"
            .ColumnWidth = 66
            .ColumnAlign = 0
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
            .FilterColumn = "user_defined1_amt_facility"
            .ColumnAlias = CShort(eGenericRptColumns.Userdefined1AmtFac)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "User Def 2 Child Fac Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = CShort(eFieldDataType.gc_eTextFrom)
            .FilterColumn = "ud_lib_fac_2_desc"
            .ColumnAlias = CShort(eGenericRptColumns.Userdefined2AmountFacility)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "User Def 2 Cur Fac Price"
            .ColumnWidth = 66
            .ColumnAlign = 0
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
            .FilterColumn = "user_defined2_amt_facility"
            .ColumnAlias = CShort(eGenericRptColumns.Userdefined2AmtFac)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            ' Non-facility and facility unassigned benefit come straight from
            ' pricing_template_mstr through the insert.
            .ColumnName = "Unassigned Benefit"
            .ColumnWidth = 53
            .ColumnAlign = 2
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
            .FilterColumn = "unassigned_benefit"
            .ColumnAlias = CShort(eGenericRptColumns.Unassigned_Benefit)
        End With


        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Unassigned Benefit Fac"
            .ColumnWidth = 53
            .ColumnAlign = 2
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
            .FilterColumn = "unassigned_benefit_fac"
            .ColumnAlias = CShort(eGenericRptColumns.Unassigned_Benefit_Fac)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Mod1"
            ' Both modifier columns have width 0.
            .ColumnWidth = 0
            .FilterColumn = "modifier_1"
            .ColumnAlias = CShort(eGenericRptColumns.SIMModifier_1)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Mod2"
            .ColumnWidth = 0
            .FilterColumn = "modifier_2"
            .ColumnAlias = CShort(eGenericRptColumns.SIMModifier_2)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            ' Cost and time to perform are copied from pricing_template_mstr by the insert.
            .ColumnName = "Cost to Perform"
            .ColumnWidth = 53
            .ColumnAlign = 2
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
            .FilterColumn = "cost_to_perform"
            .ColumnAlias = CShort(eGenericRptColumns.SIMCostPerform)
        End With


        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Time to Perform"
            .ColumnWidth = 53
            .ColumnAlign = 2
            .FilterType = CShort(eFieldDataType.gc_eNumeric)
            .FilterColumn = "time_to_perform"
            .ColumnAlias = CShort(eGenericRptColumns.Time_To_Perform)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "RVU 1"
            .ColumnWidth = 33
            .FilterColumn = "rvu1"
            ' "##0.00" shows at least one integer digit and two decimals, matching the
            ' numeric(5,2) storage of the RVU columns.
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = CShort(eGenericRptColumns.RVU1)
            .FilterType = CShort(eFieldDataType.gc_eFloat)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "RVU 2"
            .ColumnWidth = 33
            .FilterColumn = "rvu2"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = CShort(eGenericRptColumns.RVU2)
            .FilterType = CShort(eFieldDataType.gc_eFloat)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "RVU 3"
            .ColumnWidth = 33
            .FilterColumn = "rvu3"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = CShort(eGenericRptColumns.RVU3)
            .FilterType = CShort(eFieldDataType.gc_eFloat)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "RVU 4"
            .ColumnWidth = 33
            .FilterColumn = "rvu4"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = CShort(eGenericRptColumns.RVU4)
            .FilterType = CShort(eFieldDataType.gc_eFloat)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "RVU 5"
            .ColumnWidth = 33
            .FilterColumn = "rvu5"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = CShort(eGenericRptColumns.RVU5)
            .FilterType = CShort(eFieldDataType.gc_eFloat)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "RVU 6"
            .ColumnWidth = 33
            .FilterColumn = "rvu6"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = CShort(eGenericRptColumns.RVU6)
            .FilterType = CShort(eFieldDataType.gc_eFloat)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "RVU 7"
            .ColumnWidth = 33
            .FilterColumn = "rvu7"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = CShort(eGenericRptColumns.RVU7)
            .FilterType = CShort(eFieldDataType.gc_eFloat)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "RVU 8"
            .ColumnWidth = 33
            .FilterColumn = "rvu8"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = CShort(eGenericRptColumns.RVU8)
            .FilterType = CShort(eFieldDataType.gc_eFloat)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            ' The total comes from pricing_template_mstr.rvu_adj_tot, not from adding the eight
            ' RVU columns shown before it.
            .ColumnName = "RVU Total"
            .ColumnWidth = 33
            .FilterColumn = "rvu_adj_tot"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = CShort(eGenericRptColumns.RVUTOT)
            .FilterType = CShort(eFieldDataType.gc_eFloat)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .ColumnAlias = CShort(eGenericRptColumns.PTcreator_name)
            ' The value "4" matches gacTransTS(4), the update that fills creator_name.
            .SQLStatement = "4"
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            sCrtd = "Crt Dt"
            .ColumnName = sCrtd
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            ' Both date columns use FormatCol 39 together with a date filter.
            .FormatCol = 39
            .FilterType = CShort(eFieldDataType.gc_eDate)
            .ColumnAlias = CShort(eGenericRptColumns.create_timestamp)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "modify_name"
            .ColumnAlias = CShort(eGenericRptColumns.PTmodified_by)
            ' The value "5" matches gacTransTS(5), the update that fills modify_name.
            .SQLStatement = "5"
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            sModd = "Mod Dt"
            .ColumnName = sModd
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = CShort(eFieldDataType.gc_eDate)
            .ColumnAlias = CShort(eGenericRptColumns.modify_timestamp)
        End With

        lScreenCol = lScreenCol + 1
        With gacColumns(lScreenCol)
            ' The last of the 38 columns shows delete_ind, copied from pricing_template_mstr.
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            ' Don't show
            .ColumnAlias = CShort(eGenericRptColumns.deleteind)
        End With
    End Sub

End Module
