' Builds the definition of an eligibility and referral reconciliation report by filling shared
' global arrays: temp table slots, an ordered list of twelve SQL statements, six filter fields,
' one final select and 25 display columns. Statement 1 creates a temp table, statement 2 loads
' transaction rows into it, and statements 3 to 12 fill its name and description columns by
' joining lookup tables. Each column whose text comes from one of those updates carries that
' statement's index as its SQLStatement string. Every array is used from index 1, so slot 0 stays
' empty.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc

Module NGEPMEligRefRecon


    ''' <summary>
    ''' Rebuilds all of the global report arrays from scratch on each call; every ReDim discards
    ''' what an earlier setup left in them.
    ''' </summary>
    Public Sub NGSetupEligRefRecon()

        Dim sSQLStr As String
        Dim iIdx As Short
        Dim date1 As String
        Dim date2 As String

        'Call for the Date Range filter criteria
        date1 = gcODBC.DBGetDateTime("YYYYMMDD")
        ' Both bounds come from the same DBGetDateTime call and format, so the default Create Date
        ' range in filter 1 starts and ends on the same YYYYMMDD value.
        date2 = gcODBC.DBGetDateTime("YYYYMMDD")

        ' ReDim(4) gives indexes 0 to 4; the loop fills only 1 to 4, and each slot below is then
        ' given a name, a type and a TempTblAll flag.
        ReDim gacTempTbls(4)
        For iIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(iIdx) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next

        Dim sTTEligCliCoverage As String
        Dim sTTEligLoadSum As String
        Dim sTTPY As String
        Dim sTTLC As String

        ' The "CH" name is the table that holds the report rows, and the final select reads from
        ' it. The "PR" name is joined on practice_id by filter 4, and the "LC" name on location_id
        ' by filter 5.
        sTTEligLoadSum = gcReportMisc.GetRptTempTableName("CH")
        sTTEligCliCoverage = gcReportMisc.GetRptTempTableName("PR")
        sTTPY = gcReportMisc.GetRptTempTableName("PY")
        sTTLC = gcReportMisc.GetRptTempTableName("LC")

        With gacTempTbls(1)
            .TempTblName = sTTEligLoadSum
            .TempTblType = eRpt.EligLoadSum
            .TempTblAll = True
        End With

        ' Slot 2 is the only temp table slot with TempTblAll set to False.
        With gacTempTbls(2)
            .TempTblName = sTTEligCliCoverage
            .TempTblType = eRpt.EligCliCoverage
            .TempTblAll = False
        End With

        'PAYER_MSTR 'cpay_pyr_mstr
        With gacTempTbls(3)
            .TempTblName = sTTPY
            .TempTblType = eRpt.PayerMSTR
            .TempTblAll = True
        End With

        'LOCATION_MSTR 'mlf_loc_mstr
        With gacTempTbls(4)
            .TempTblName = sTTLC
            .TempTblType = eRpt.LocationMSTR
            .TempTblAll = True
        End With

        ' Twelve statement slots match the twelve SQL strings stored below. Each starts with the
        ' FilterCriteria SQL type, and none is changed later in this routine.
        ReDim gacTransTS(12)
        ReDim gayFilterSQLType(12)
        For iIdx = 1 To UBound(gacTransTS)
            gacTransTS(iIdx) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(iIdx) = eFilterSQLType.FilterCriteria
        Next

        '************************************************************************************************
        'TRANS TS
        '**************************************************************************************************
        sSQLStr = gcODBC.CreateTempTableConversion(sTTEligLoadSum, vbNullString) & " ("
        ' Most columns are left null by the insert and filled by a later update. billable_ind is
        ' not null with default 'N', so it reads 'N' until statement 12 overwrites it.
        sSQLStr = sSQLStr & "trans_id uniqueidentifier not null, patient_person_id uniqueidentifier null, practice_id char(4) null, " & _
            "practice_name varchar(40) null, insured_person_id uniqueidentifier null, " & _
            "payer_id uniqueidentifier null, provider_id uniqueidentifier null, inquiry_type char(2) null, " & _
            "status char(2) null, resp_status char(2) null, patient_first_name varchar(60) null, " & _
            "patient_middle_name varchar(25) null, patient_last_name varchar(60) null, " & _
            "insured_first_name varchar(60) null, insured_middle_name varchar(25) null, " & _
            "insured_last_name varchar(60) null, provider_first_name varchar(60) null, " & _
            "provider_middle_name varchar(25) null, provider_last_name varchar(60) null, " & _
            "payer_name varchar(40) null, inquiry_type_desc varchar(50) null, " & _
            "status_desc varchar(50) null, resp_status_desc varchar(50) null, created_by int null, creator_name varchar(40) null, " & _
            "create_timestamp datetime null, modified_by int null, sig_name varchar(40) null, " & _
            "modify_timestamp datetime null, rejection_definition varchar(150) null, " & _
            "quantity_qualifer_code_desc varchar(200) null, note text null, " & _
            "patient_relationship char(10) null, person_nbr char(12) null, insured_person_nbr char(12) null, location_service varchar(255) null, contracted_payer_ind char(1) null, response_id varchar(12) null, appt_date varchar(8) null, enc_nbr numeric null, " & _
            "enc_id uniqueidentifier null, " & _
            "appt_id uniqueidentifier null, location_id  uniqueidentifier null, " & _
            "location_desc varchar(40) null, billable_ind char(1) not null default 'N', " & _
            "server_date char(20) null, server_id uniqueidentifier null)"

        gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sSQLStr

        ' The insert list and the select list both hold 26 columns and match by position, not by
        ' name. Adding or moving a column in one list means changing the other at the same place.
        sSQLStr = "INSERT into " & sTTEligLoadSum & "(trans_id, patient_person_id, practice_id, practice_name, insured_person_id, " & _
            "payer_id, provider_id, inquiry_type, status, resp_status, patient_first_name, patient_middle_name, " & _
            "patient_last_name, created_by, create_timestamp, modified_by, modify_timestamp, rejection_definition, person_nbr, response_id, appt_date, enc_nbr, enc_id, appt_id, location_id, server_id) "

        sSQLStr = sSQLStr & "SELECT trans_id, m.person_id, m.practice_id, practice_name, insured_person_id, m.payer_id, " & _
            "m.provider_id, m.inquiry_type, status, resp_status, per.first_name, per.middle_name, " & _
            "per.last_name, m.created_by, m.create_timestamp, m.modified_by, m.modify_timestamp, " & _
            "er.rejection_definition, per.person_nbr, response_id, a.appt_date, pe.enc_nbr, m.enc_id, m.appt_id, " & _
            "a.location_id, m.server_id "

        ' The inner join keeps only transactions whose server_id has a report info row. The outer
        ' joins keep transactions that have no response, appointment or encounter, leaving those
        ' columns null. The comma joins in WHERE drop transactions without a matching person or
        ' practice. Filters 1 to 6 refer to the aliases m, a and pe, so those aliases must stay as
        ' written.
        sSQLStr = sSQLStr & "FROM elig_ref_transactions m  inner join elig_ref_recon_report_info r on m.server_id=r.server_id LEFT OUTER JOIN elig_ref_responses er " & _
            "ON  m.submit_number = er.response_id LEFT OUTER JOIN appointments a " & _
            "ON m.appt_id = a.appt_id LEFT OUTER JOIN patient_encounter pe ON m.enc_id = pe.enc_id, " & _
            "person per, practice p WHERE m.person_id = per.person_id AND m.practice_id = p.practice_id "
        gacTransTS(2).Sql = sSQLStr

        'INSURED FIRST, MIDDLE, LAST NAMES
        sSQLStr = "UPDATE " & sTTEligLoadSum & " SET insured_first_name = per.first_name~ insured_middle_name = per.middle_name~ " & _
            "insured_last_name = per.last_name~ insured_person_nbr = per.person_nbr FROM person per WHERE " & _
            sTTEligLoadSum & ".insured_person_id = per.person_id"
        ' Assignments in this SET list are separated by "~" instead of commas, and the string is
        ' passed to OracleUpdateStatementConversion with "~" as the marker. Statements 5 to 8 and
        ' 12 are stored as written, without this conversion.
        sSQLStr = gcODBC.OracleUpdateStatementConversion(sSQLStr, "~")
        ' Rows whose insured_person_id is null, or has no person row, keep null insured names and
        ' person number.
        gacTransTS(3).Sql = sSQLStr

        'PROVIDER FIRST AND LAST NAMES
        sSQLStr = "UPDATE " & sTTEligLoadSum & " SET provider_first_name = p.first_name~ provider_middle_name = p.middle_name~ " & _
            "provider_last_name = p.last_name FROM provider_mstr p WHERE " & _
            sTTEligLoadSum & ".provider_id = p.provider_id"
        sSQLStr = gcODBC.OracleUpdateStatementConversion(sSQLStr, "~")
        ' Statement 4 fills the three provider name parts; the Rendering column names this
        ' statement as "4".
        gacTransTS(4).Sql = sSQLStr

        'PAYER NAMES
        sSQLStr = "UPDATE " & sTTEligLoadSum & " SET payer_name = p.payer_name FROM payer_mstr p WHERE " & _
            sTTEligLoadSum & ".payer_id = p.payer_id"
        ' Statement 5 fills payer_name, used by the Payer Name column.
        gacTransTS(5).Sql = sSQLStr

        'INQUIRY TYPE DESCRIPTION
        sSQLStr = "UPDATE " & sTTEligLoadSum & " SET inquiry_type_desc = ct.description FROM code_tables ct WHERE " & _
            sTTEligLoadSum & ".inquiry_type = ct.code and ct.code_type = 'elig_ref_inq_type'"
        ' The code_type condition limits the match to inquiry type codes, so the same code under
        ' another code type is not picked up.
        gacTransTS(6).Sql = sSQLStr

        'INQUIRY STATUS DESCRIPTION
        sSQLStr = "UPDATE " & sTTEligLoadSum & " SET status_desc = ct.description FROM code_tables ct WHERE " & _
            sTTEligLoadSum & ".status = ct.code and ct.code_type = 'elig_ref_status'"
        ' Statement 7 fills status_desc for the Submit Status column.
        gacTransTS(7).Sql = sSQLStr

        'CREATOR NAME
        sSQLStr = "UPDATE " & sTTEligLoadSum & " SET creator_name = (isnull(u.last_name,'') " & _
            gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(u.first_name,'') " & _
            gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(u.mi,'')) FROM user_mstr u WHERE " & sTTEligLoadSum & ".created_by = u.user_id"
        ' Statement 8 joins user_mstr on created_by.
        gacTransTS(8).Sql = sSQLStr

        'SIGNATURE NAME
        sSQLStr = "UPDATE " & sTTEligLoadSum & " SET sig_name = (isnull(u.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(u.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(u.mi,'')) FROM user_mstr u WHERE " & _
             sTTEligLoadSum & ".modified_by = u.user_id"
        sSQLStr = gcODBC.OracleUpdateStatementConversion(sSQLStr, "~")
        gacTransTS(9).Sql = sSQLStr

        ' LOCATION DESCRIPTION
        sSQLStr = "UPDATE " & sTTEligLoadSum & " SET location_desc = l.location_name FROM location_mstr l WHERE " & sTTEligLoadSum & ".location_id = l.location_id"
        sSQLStr = gcODBC.OracleUpdateStatementConversion(sSQLStr, "~")
        gacTransTS(10).Sql = sSQLStr

        'RESPONSE STATUS DESCRIPTION
        sSQLStr = "UPDATE " & sTTEligLoadSum & " SET resp_status_desc = ct.description FROM code_tables ct WHERE " & _
        sTTEligLoadSum & ".resp_status = ct.code and ct.code_type = 'elig_ref_status'"
        sSQLStr = gcODBC.OracleUpdateStatementConversion(sSQLStr, "~")
        gacTransTS(11).Sql = sSQLStr

        'billable_ind
        sSQLStr = "UPDATE " & sTTEligLoadSum & " SET billable_ind = r.billable_ind, server_date = r.start_date FROM elig_ref_recon_report_info r WHERE " & _
        sTTEligLoadSum & ".server_id = r.server_id"
        gacTransTS(12).Sql = sSQLStr


        '***************************************************************************************************
        'FILTERFIELDS
        '***************************************************************************************************
        ReDim gacFilterFields(6)
        ' Six filter slots; each is configured below by index, and slots 4 and 5 are temp table
        ' filters, not text filters.
        For iIdx = 1 To UBound(gacFilterFields)
            gacFilterFields(iIdx) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next


        With gacFilterFields(1)
            .SQLInfo = " m.create_timestamp "
            .DataType = eFieldFilterTypes.iDate
            .FormatString = "YYYYMMDD"
            ' The default is the two quoted YYYYMMDD bounds joined by "and", placed after the
            ' m.create_timestamp text in SQLInfo.
            .DefaultData = "'" & date1 & "' and '" & date2 & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = eFilterLevelType.Header
            .DateType = eFilterDateType.CreateDate
            'set this so that if the user uncheck the filter, 
            'we still have the old values
            .IncludeFilter = True
        End With

        ' SQLInfo ends in "in", so the selected status list must be supplied in parenthesized
        ' form, as filter 3's default shows.
        gacFilterFields(2).SQLInfo = "and m.status in"
        gacFilterFields(2).DataType = eFieldFilterTypes.MultiiEligRefStatuscbo
        gacFilterFields(2).FormatString = Nothing
        gacFilterFields(2).DefaultData = "none"
        gacFilterFields(2).CaptionInfo = "Statuses"
        gacFilterFields(2).SQLStatement = eFilterLevelType.Header

        gacFilterFields(3).SQLInfo = " and m.inquiry_type in"
        gacFilterFields(3).DataType = eFieldFilterTypes.MultiEligRefTypecbo
        gacFilterFields(3).FormatString = Nothing
        ' The default completes SQLInfo as "m.inquiry_type in ('E','N','H','C')".
        gacFilterFields(3).DefaultData = "('E','N','H','C')"
        gacFilterFields(3).CaptionInfo = "Inquiry Type"
        gacFilterFields(3).SQLStatement = eFilterLevelType.Header

        With gacFilterFields(4) 'Practice
            .DataType = eFieldFilterTypes.TempTable
            .TabType = eRpt.PracticeMSTR
            .SQLStatement = eFilterLevelType.Header
            ' Practice filtering joins m.practice_id to the "PR" temp table, whose name was given
            ' to slot 2.
            .TempTableSQL = "AND m.practice_id = " & sTTEligCliCoverage & ".practice_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(5) 'Facility
            .DataType = eFieldFilterTypes.TempTable
            .TabType = eRpt.LocationMSTR
            .SQLStatement = eFilterLevelType.Header
            ' A row passes if either its appointment location or its encounter location is in the
            ' "LC" temp table. A row can therefore match through its encounter while
            ' location_desc, which comes from the appointment, is empty.
            .TempTableSQL = "AND (a.location_id = " & sTTLC & ".location_id OR pe.location_id = " & sTTLC & ".location_id)"
            .IncludeFilter = True
        End With

        ' Same pattern as filter 2, applied to the response status instead of the submit status.
        gacFilterFields(6).SQLInfo = "and m.resp_status in"
        gacFilterFields(6).DataType = eFieldFilterTypes.MultiEligRefRespStatuscbo
        gacFilterFields(6).FormatString = Nothing
        gacFilterFields(6).DefaultData = "none"
        gacFilterFields(6).CaptionInfo = "Response Status"
        gacFilterFields(6).SQLStatement = eFilterLevelType.Header

        '*******************************************************************************************************
        'TRANSTYPE
        '*******************************************************************************************************
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        ' The final select reads only the report temp table, with no WHERE of its own. Ordering by
        ' practice_name first matches column 1, which groups and page-breaks on that field.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTTEligLoadSum
            .Columns = "practice_name, patient_first_name, patient_middle_name, " & _
                                "patient_last_name, person_nbr, insured_first_name, insured_middle_name, " & _
                "insured_last_name, insured_person_nbr, provider_first_name, provider_middle_name, " & _
                                "provider_last_name, payer_name, inquiry_type_desc, status_desc, resp_status_desc, rejection_definition, create_timestamp, " & _
                                       "creator_name, sig_name, practice_id, response_id, appt_date, enc_nbr, " & _
            "patient_person_id, insured_person_id, location_desc, billable_ind, server_date "

            .Where = Nothing
            .OrderBy = "order by practice_name, inquiry_type_desc"

        End With
        '*******************************************************************************************************************************************
        '   COLUMNS
        '*******************************************************************************************************************************************

        ReDim gacColumns(25)
        ' Every column starts as Exclude. Each block below then sets FilterType to 1, except
        ' Insured ID and Response ID, which keep Exclude.
        For iIdx = 1 To UBound(gacColumns)
            gacColumns(iIdx) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(iIdx).FilterType = eFilterType.Exclude
        Next

        ' iIdx goes up by one after each block, so block order is column order. The 25 blocks fill
        ' the array exactly, so adding a column means raising the ReDim bound as well.
        iIdx = 1
        ' Width 0 with GroupByThenBy and PageBreak makes practice name a grouping level rather
        ' than a detail column.
        With gacColumns(iIdx)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = eSortOrder.GroupBy
            .ColumnType = eColumnType.GroupByThenBy
            .PageBreak = True
            .ColumnGroupBy = True
            .ColumnAlias = 1
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            ' FilterColumn lists the name parts last, first, middle, while SQLColumn lists them
            ' first, middle, last, so filtering and selection use different orders.
            .FilterColumn = "patient_last_name, patient_first_name, patient_middle_name"
            .SQLColumn = "patient_first_name, patient_middle_name, patient_last_name"
            .FormatCol = eFieldFilterTypes.Name
            .SortOrder = eSortOrder.Ascending
            .ColumnAlias = 94
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = eFieldFilterTypes.Charr
            .ColumnAlias = 574
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Insured"
            .ColumnWidth = 106
            .FilterColumn = "insured_last_name, insured_first_name, insured_middle_name"
            .SQLColumn = "insured_first_name, insured_middle_name, insured_last_name"
            .FormatCol = eFieldFilterTypes.Name
            .ColumnAlias = 98
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Insured Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "insured_person_nbr"
            .FormatCol = eFieldFilterTypes.Charr
            .ColumnAlias = 1681
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Rendering"
            .ColumnWidth = 106
            .FilterColumn = "provider_last_name, provider_first_name, provider_middle_name"
            .SQLColumn = "provider_first_name, provider_middle_name, provider_last_name"
            .FormatCol = eFieldFilterTypes.Name
            ' "4" is the index in gacTransTS of the provider name update. Payer "5", Inq Type "6",
            ' Submit Status "7", Created By "8", Modified By "9", Facility "10", Response Status
            ' "11" and Bill Ind "12" follow the same rule.
            .SQLStatement = "4"
            .ColumnAlias = 578
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Payer Name"
            .ColumnWidth = 120
            .FilterColumn = "payer_name"
            .SQLStatement = "5"
            .ColumnAlias = 579
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Inq Type"
            .ColumnWidth = 53
            .FilterColumn = "inquiry_type_desc"
            .SQLStatement = "6"
            .ColumnAlias = 580
            .FilterType = 1
        End With
        iIdx = iIdx + 1


        With gacColumns(iIdx)
            .ColumnName = "Submit Status"
            .ColumnWidth = 80
            .FilterColumn = "status_desc"
            .SQLStatement = "7"
            .ColumnAlias = 3169
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Response Status"
            .ColumnWidth = 80
            .FilterColumn = "resp_status_desc"
            ' "11" points to the resp_status_desc update, not to statement 7, which fills
            ' status_desc.
            .SQLStatement = "11"
            .ColumnAlias = 2111
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Rejection Definition"
            .ColumnWidth = 0
            .FilterColumn = "rejection_definition"
            .ColumnAlias = 581
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = eFieldFilterTypes.ShortDT
            .ColumnAlias = 64
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Appt Dt"
            .ColumnWidth = 58
            .FilterColumn = "appt_date"
            ' appt_date is varchar(8) copied from the appointment, so it is formatted as YYYYMMDD;
            ' it is null when there is no appointment.
            .FormatCol = eFieldFilterTypes.YYYYMMDD
            .ColumnAlias = 446
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Enc Nbr"
            .ColumnWidth = 53
            .FilterColumn = "enc_nbr"
            .FormatCol = eFieldFilterTypes.Number
            .ColumnAlias = 270
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .SQLStatement = "8"
            .FilterType = 1
            .ColumnAlias = 202
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Svr Dt"
            .ColumnWidth = 58
            .FilterColumn = "server_date"
            .FormatCol = eFieldFilterTypes.YYYYMMDD
            .ColumnDescription = "Server Create Date"
            .ColumnAlias = 203
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "sig_name"
            .SQLStatement = "9"
            .ColumnAlias = 204
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Prac ID"
            ' Width -1 with the Hide column type keeps practice_id out of the visible layout.
            .ColumnWidth = -1
            .ColumnType = eColumnType.Hide
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "location_desc"
            .SortOrder = eSortOrder.Ascending
            ' Facility has Ascending sort with OnlyBy, and its text comes from statement 10.
            .ColumnType = eColumnType.OnlyBy
            .ColumnAlias = 3337
            .FilterType = 1
            .SQLStatement = "10"
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Bill Ind"
            .ColumnWidth = 53
            .FilterColumn = "billable_ind"
            .SQLStatement = "12"
            .ColumnDescription = "Billable Indicator"
            .ColumnAlias = 2440
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        ' Columns 21 to 24 are drill columns keyed by patient, encounter, appointment and insured
        ' IDs, each with width -1.
        With gacColumns(iIdx)
            .ColumnName = "Person ID"
            .ColumnWidth = -1
            .FilterColumn = "patient_person_id"
            .ColumnType = eColumnType.Patient
            .DrillColumn = True
            .ColumnAlias = 205
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Encounter"
            .ColumnWidth = -1
            .FilterColumn = "enc_id"
            .ColumnType = eColumnType.Encounter
            .DrillColumn = True
            .ColumnAlias = 389
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Appt ID"
            .ColumnWidth = -1
            .FilterColumn = "appt_id"
            .ColumnType = eColumnType.Appointment
            .DrillColumn = True
            .ColumnAlias = 493
            .FilterType = 1
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Insured ID"
            .ColumnWidth = -1
            .FilterColumn = "insured_person_id"
            .ColumnType = eColumnType.Person
            .DrillColumn = True
            .ColumnAlias = 71
        End With
        iIdx = iIdx + 1

        With gacColumns(iIdx)
            .ColumnName = "Response ID"
            .ColumnWidth = -1
            .FilterColumn = "response_id"
            ' Response ID is the last column and, like Insured ID, keeps the Exclude filter type.
            .ColumnType = eColumnType.ByPassLU
            .ColumnAlias = 2634
        End With
        ' After this increment iIdx is 26; nothing reads it afterward.
        iIdx = iIdx + 1

    End Sub

End Module
