''' <summary>
''' Builds the resource listing report definition in the shared state that MITAREXSchedRpts hands
''' back. It sets up three temp tables and five ordered SQL steps: these load resources and their
''' classifications into two of the tables, then stamp each resource with its latest template week
''' end date. It adds two resource ID filters tied to the two insert statements, the final select
''' joining both tables, and eleven display columns. Every array is resized and refilled on each
''' call, with slot 0 left unused, and column slots, select columns and temp table column lists must
''' stay in the same order.
''' </summary>
Friend Module modResourceList

    Public Sub NGSetupResourceListing()

        Dim sRes As String
        Dim sClass As String
        Dim sTempTable As String
        Dim sProvSubgrouping1 As String
        Dim sProvSubgrouping2 As String
        Dim iCurPos As Short

        ' Slot 0 stays empty because consumers loop from 1.
        ReDim gacTempTbls(3)

        For iCurPos = 1 To UBound(gacTempTbls)
            gacTempTbls(iCurPos) = New Components.Reports.TempTables.BelraVo
        Next

        ' sTempTable becomes the filter ID table that both filter fields' TempTableSQL fragments
        ' join against.
        sTempTable = gcReportMisc.GetRptTempTableName("RS")
        sRes = gcReportMisc.GetRptTempTableName("AR")
        sClass = gcReportMisc.GetRptTempTableName("CL")
        ' These optional labels become the headers of columns 10 and 11. An empty label sets that
        ' column's width to -1.
        sProvSubgrouping1 = gcODBC.GetEnterprisePref(Components.App.EnterprisePreferenceKeyID.PROVIDER_CUSTOM_SUB1_DESC)
        sProvSubgrouping2 = gcODBC.GetEnterprisePref(Components.App.EnterprisePreferenceKeyID.PROVIDER_CUSTOM_SUB2_DESC)

        With gacTempTbls(1)
            .TempTblName = sRes
            .TempTblType = NGEnum.MITAREXRepTempTableType.TempTblType_Report
        End With

        With gacTempTbls(2)
            .TempTblName = sClass
            .TempTblType = NGEnum.MITAREXRepTempTableType.TempTblType_Report
        End With

        ' Only table 3 is the FilterID kind and marked TempTblAll; tables 1 and 2 hold report
        ' data.
        With gacTempTbls(3)
            .TempTblName = sTempTable
            .TempTblType = NGEnum.MITAREXRepTempTableType.TempTblType_FilterID
            .TempTblAll = True
        End With


        ' Both arrays get the same bound so each SQL step finds its filter type at the same index;
        ' every step here is Reg_Report.
        ReDim gacTransTS(5)
        ReDim gayFilterSQLType(5)

        For iCurPos = 1 To UBound(gacTransTS)
            gacTransTS(iCurPos) = New Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(iCurPos) = NGEnum.MITAREXReportFilterSQLType.Reg_Report
        Next

        With gacTransTS(1)
            ' max_template_date is created nullable because the insert leaves it null and step 5
            ' fills it.
            .Sql = gcODBC.CreateTempTableConversion(sRes, Nothing) & " (practice_id char(4) not null, resource_id uniqueidentifier not null, resource_name varchar(30) not null, resource_type char(12) null, details varchar(255) null, provider_name varchar(75) null, user_name varchar(40) null, interval int null, max_template_date char(8) null, prov_subgrouping1_desc varchar(100), prov_subgrouping2_desc varchar(100))" & gcODBC.CreateTempTableOnCommitPreserveRows
        End With

        ' Left outer joins keep resources with no provider, subgroup or user, so those columns
        ' come out null. The user name uses the database's concat operator with isnull on each
        ' part, so last Smith, first Ann, mi null gives "Smith, Ann " with a trailing space.
        ' Single quotes in the practice ID are doubled, turning O'B into O''B. The alias res must
        ' stay, since filter field 1 appends res.resource_id.
        With gacTransTS(2)
            .Sql = "INSERT into " & sRes & " " _
                & "SELECT res.practice_id, res.resource_id, res.description, res.resource_type, res.details, pm.description, isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') as full_name, res.interval, null, ml1.mstr_list_item_desc, ml2.mstr_list_item_desc " _
                & "FROM resources res left outer join provider_mstr pm on res.phys_id = pm.provider_id left outer join mstr_lists ml1 on pm.provider_subgrouping1_id = ml1.mstr_list_item_id and ml1.mstr_list_type = '" & NGEnum.PlaybookPreferenceMasterList.provider_subgrouping.ToString & "' left outer join mstr_lists ml2 on pm.provider_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = '" & NGEnum.PlaybookPreferenceMasterList.provider_subgrouping.ToString & "' LEFT OUTER JOIN user_mstr um ON res.user_id = um.user_id " _
                & "WHERE res.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
        End With

        With gacTransTS(3)
            .Sql = gcODBC.CreateTempTableConversion(sClass, Nothing) & " (practice_id char(4) not null, resource_id uniqueidentifier not null, class_id uniqueidentifier not null, class_name varchar(30) not null)" & gcODBC.CreateTempTableOnCommitPreserveRows
        End With

        ' The comma join on class_id keeps only memberships whose classification exists, and a
        ' resource in two classes gives two rows. Filter field 2 depends on the alias cm.
        With gacTransTS(4)
            .Sql = "INSERT into " & sClass & " " _
                & "SELECT cm.practice_id, cm.resource_id, cm.class_id, description " _
                & "FROM class_members cm, classifications c " _
                & "WHERE cm.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and cm.class_id = c.class_id "
        End With

        ' The correlated subquery counts only template rows with seq_nbr 0, so a resource with
        ' none keeps a null date. The finished text then passes through the ODBC helper's Oracle
        ' update conversion.
        With gacTransTS(5)
            .Sql = "UPDATE " & sRes & " SET max_template_date = (select max(rt.week_end_date) FROM resource_templates rt WHERE " & sRes & ".resource_id = rt.resource_id and " & sRes & ".practice_id = rt.practice_id and rt.seq_nbr = 0) "
            .Sql = gcODBC.OracleUpdateStatementConversion(.Sql, ",")
        End With


        ' Each filter targets one statement through SQLStatement: Master for the resources insert
        ' and Classification for the class insert. Each fragment uses that statement's alias.
        ReDim gacFilterFields(2)

        For iCurPos = 1 To UBound(gacFilterFields)
            gacFilterFields(iCurPos) = New Components.Reports.FilterFields.MITAREXRptFilterFields
        Next

        With gacFilterFields(1)
            .DataType = NGEnum.MITAREXReportFilterDataType.ResourceID
            .TabType = NGEnum.MITAREXRptFilterTabType.RPT_TAB_HC_RES
            .SQLStatement = NGEnum.MITAREXReportTransType.Master
            .TempTableSQL = "AND res.resource_id = " & sTempTable & ".resource_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(2)
            .DataType = NGEnum.MITAREXReportFilterDataType.ResourceID
            .TabType = NGEnum.MITAREXRptFilterTabType.RPT_TAB_HC_RES
            .SQLStatement = NGEnum.MITAREXReportTransType.Classification
            .TempTableSQL = "AND cm.resource_id = " & sTempTable & ".resource_id"
            .IncludeFilter = True
        End With


        ' The left join keeps resources without any class (class_name null) and repeats a resource
        ' once per class. Ordering by name matches column 1's SortOrder.
        gcTrans = New Components.Odbc.MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sRes & " res LEFT OUTER JOIN " & sClass & " mc ON res.practice_id = mc.practice_id AND res.resource_id = mc.resource_id "
            .Columns = "res.resource_name, res.resource_id, res.resource_type, res.details, res.provider_name, res.user_name, mc.class_name, res.interval, res.max_template_date, res.prov_subgrouping1_desc, res.prov_subgrouping2_desc"
            .OrderBy = "order by res.resource_name"
        End With


        ' Eleven columns in the same order as the select list. Each defaults to a List filter, and
        ' column 1 switches to Text.
        ReDim gacColumns(11)

        For iCurPos = 1 To UBound(gacColumns)
            gacColumns(iCurPos) = New Components.Reports.Columns.MITAREXReportColumns
            gacColumns(iCurPos).FilterType = NGEnum.MITAREXReportColumnFilterType.List
        Next

        With gacColumns(1)
            .ColumnName = "Res Name"
            .ColumnWidth = 80
            .SkipLine = True
            .FilterColumn = "res.resource_name"
            .SortOrder = 1
            .ColumnAlias = 445
            .FilterType = NGEnum.MITAREXReportColumnFilterType.Text
        End With

        With gacColumns(2)
            .ColumnName = "Res ID"
            .ColumnWidth = -1
            .FilterColumn = "res.resource_id"
            .DrillColumn = True
            .ColumnAlias = 997
        End With

        With gacColumns(3)
            .ColumnName = "Res Type"
            .ColumnWidth = 69
            .FilterColumn = "res.resource_type"
            .ColumnAlias = 998
        End With

        With gacColumns(4)
            .ColumnName = "Details"
            .ColumnWidth = 240
            .FilterColumn = "res.details"
            .ColumnAlias = 986
        End With

        With gacColumns(5)
            .ColumnName = "Provider Name"
            .ColumnWidth = 80
            .FilterColumn = "res.provider_name"
            .ColumnAlias = 999
        End With

        With gacColumns(6)
            .ColumnName = "User Name"
            .ColumnWidth = 93
            .FilterColumn = "res.user_name"
            .ColumnAlias = 602
        End With

        With gacColumns(7)
            .ColumnName = "Class Name"
            .ColumnWidth = 80
            .FilterColumn = "mc.class_name"
            .RepeatColumn = True
            .ColumnAlias = 1000
        End With

        ' The interval column keeps its slot either way, so positions still match the select list.
        ' Only the width changes: 60 when the practice preference is on and -1 when it is off.
        If CBool(gcODBC.GetPracticePref(Components.App.PreferenceKeyID.RESOURCE_INTERVAL_ON)) Then

            With gacColumns(8)
                .ColumnName = "Interval"
                .ColumnWidth = 60
                .FilterColumn = "res.interval"
                .ColumnAlias = 2211
            End With

        Else

            With gacColumns(8)
                .ColumnName = "Interval"
                .ColumnWidth = -1
                .FilterColumn = "res.interval"
                .ColumnAlias = 2211
            End With

        End If

        With gacColumns(9)
            .ColumnName = "Max Template Date"
            .ColumnWidth = 106
            .FilterColumn = "res.max_template_date"
            .ColumnAlias = 2243
            .FormatCol = NGEnum.MITAREXReportColumnFormat.MMDDCCYY
        End With


        ' In VB a string compared to Nothing is equal when it is empty, so both a missing and an
        ' empty preference take the else branch and get width -1.
        If Not sProvSubgrouping1 = Nothing Then

            With gacColumns(10)
                .ColumnName = sProvSubgrouping1
                .ColumnWidth = 80
                .FilterColumn = "res.prov_subgrouping1_desc"
                .ColumnAlias = 1548
            End With

        Else

            With gacColumns(10)
                .ColumnName = sProvSubgrouping1
                .ColumnWidth = -1
                .FilterColumn = "res.prov_subgrouping1_desc"
                .ColumnAlias = 1548
            End With

        End If

        ' The second subgroup label follows the same rule for column 11.
        If Not sProvSubgrouping2 = Nothing Then

            With gacColumns(11)
                .ColumnName = sProvSubgrouping2
                .ColumnWidth = 80
                .FilterColumn = "res.prov_subgrouping2_desc"
                .ColumnAlias = 1549
            End With

        Else

            With gacColumns(11)
                .ColumnName = sProvSubgrouping2
                .ColumnWidth = -1
                .FilterColumn = "res.prov_subgrouping2_desc"
                .ColumnAlias = 1549
            End With

        End If

    End Sub

End Module
