' Sets up a report of pending equipment-rental encounters by filling shared global arrays; it runs
' no SQL itself. NGSetupPendingRentalEnc names two temp tables and builds nine SQL statements into
' gacTransTS. It also sets an optional filter in gacFilterFields, the final select in gcTrans and
' seventeen display columns in gacColumns. The statements form a pipeline: create and load a
' per-encounter detail table, add status text and names, build a per-rental totals table, then
' copy those totals and item descriptions back into the detail table. Every array is rebuilt from
' Nothing on each call and filled from index 1, so index 0 stays empty.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

Module modPendingRentalEnc
    ''' <summary>
    ''' Takes no arguments and returns nothing, so its only result is the state it leaves in
    ''' gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans and gacColumns.
    ''' </summary>
    Public Sub NGSetupPendingRentalEnc()

        '==================================================
        'Local Variables
        '==================================================
        Dim ixFilter, ix As Short
        Dim lvTempTableNameMstr As String

        Dim lvCreateTemp As String

        Dim lvTempTableEnc As String
        Dim lvCreateTempEnc As String
        Dim lvTempTableDtl As String = String.Empty
        ' Setting the array to Nothing before ReDim drops any table objects from an earlier setup.
        ' ReDim(2) gives indexes 0 to 2, and only 1 and 2 are filled.
        gacTempTbls = Nothing
        ReDim gacTempTbls(2)

        For ix = 1 To UBound(gacTempTbls)
            gacTempTbls(ix) = New BelraVo
        Next ix

        '==================================================
        'Initialize Temp table objects
        '==================================================
        lvTempTableEnc = gcReportMisc.GetRptTempTableName("RE")
        ' The names returned for "RE" and "RC" are reused in every statement below, so the SQL and
        ' the gacTempTbls entries refer to the same two tables.
        lvTempTableNameMstr = gcReportMisc.GetRptTempTableName("RC")
        ' Entry 1 is the per-encounter detail table that the final select reads. Entry 2 is the
        ' per-rental totals table.
        With gacTempTbls(1)
            .TempTblName = lvTempTableEnc
            .TempTblType = ReportsTempTableType.TempTable
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = lvTempTableNameMstr
            .TempTblType = ReportsTempTableType.TempTable
            .TempTblAll = True
        End With

        '==================================================
        'Initialize insert and load commands
        '==================================================
        gacTransTS = Nothing
        ' Nine slots hold the nine statements built below. Each slot's filter SQL type starts as
        ' SQLType.Initial.
        ReDim gacTransTS(9)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(9)
        For ix = 1 To UBound(gacTransTS)
            gacTransTS(ix) = New MITAREXTransTSType
            gayFilterSQLType(ix) = SQLType.Initial
        Next ix

        '==================================================
        'Create the Pending Src Enc Temp Table
        '==================================================
        lvCreateTempEnc = gcODBC.CreateTempTableConversion(lvTempTableEnc, Nothing) & " " & _
            "(person_id uniqueidentifier null, " & _
             "rental_id uniqueidentifier null, " & _
               "rendering_id uniqueidentifier null, " & _
             "enc_nbr numeric(12,0) null, " & _
            "enc_timestamp char(8) null, " & _
            "enc_status char(1) null, " & _
            "patient_name varchar(80) null, " & _
                "service_item_id char(13) null, " & _
                     "cpt4_code_id char(13) null, " & _
                       "description varchar(80) null, " & _
                        "amt numeric (19,2) null, " & _
                 "serial_nbr varchar(60) null, " & _
                "rental_duration int, " & _
                "rental_type varchar(10) null, " & _
                "eff_date char(8) null, " & _
                 "exp_date char(8) null,  " & _
                   "next_bill_date char(8) null, " & _
                        "equip_rtn_date char(8) null, " & _
             "Ren_name varchar(80) null, " & _
             "Encounters int, " & _
                "EncsUsed int, " & _
                  "EncsPending int, " & _
                   "EncsLeft int, " & _
                       "EncStatusDesc varchar(200) null)" & _
                       gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Statement 1 creates the detail table. EncsLeft, Ren_name, Patient_name and EncStatusDesc
        ' are not loaded by the insert; statements 3, 4, 5 and 8 fill them later.
        gacTransTS(1).Sql = lvCreateTempEnc

        ' Convert style 112 gives yyyymmdd, eight characters, which fits the char(8) enc_timestamp
        ' column.
        lvTempTableDtl = " select  er.person_id, er.rental_id, er.rendering_id, enc_nbr, " & _
                  "convert(varchar, enc_timestamp, 112) as enc_timestamp, enc_status, "


        ' amt sums the charges joined to the encounter and counts null amounts as zero, so an
        ' encounter with no charges gets 0. rental_duration 1, 2 and 3 map to Days, Weeks and
        ' Months; any other value gives a null rental_type. Because enc_status is in the group by,
        ' each group has one status, so at most one of EncsUsed (B, A, R, H) and EncsPending (I,
        ' U) is nonzero per row.
        lvTempTableDtl = lvTempTableDtl & " es.service_item_id, es.cpt4_code_id, si.description, sum(isnull(c.amt,0)) as amt, serial_nbr, er.rental_duration," & _
        " (case when er.rental_duration = 1 THEN 'Days' when er.rental_duration = 2 THEN 'Weeks' when er.rental_duration = 3 THEN 'Months' end) as rental_type, er.eff_date, er.exp_date, next_bill_date, " & _
        " equip_rtn_date, encounters, " & _
        " (CASE WHEN enc_status = 'B' OR enc_status = 'A' OR enc_status = 'R' OR enc_status = 'H' THEN COUNT(er.rental_id) ELSE 0 END) as EncsUsed, " & _
          "(CASE  WHEN enc_status = 'I' OR enc_status = 'U' THEN COUNT(er.rental_id) ELSE 0 END) as EncsPending "

        ' equip_rental_billing is the driving table; every other table joins to it by rental and
        ' practice.
        lvTempTableDtl = lvTempTableDtl & " from equip_rental_billing er "
        lvTempTableDtl = lvTempTableDtl & " left outer join equip_rental_sim_devices es on er.rental_id = es.rental_id and er.practice_id = es.practice_id"
        lvTempTableDtl = lvTempTableDtl & " left outer join service_item_mstr si on si.service_item_id = es.service_item_id and si.delete_ind <> 'Y'"
        lvTempTableDtl = lvTempTableDtl & " AND si.service_item_lib_id = es.service_item_lib_id AND si.cpt4_code_id = es.cpt4_code_id"
        lvTempTableDtl = lvTempTableDtl & " left outer join practice pr on pr.practice_id = er.practice_id"
        ' This is the only inner join, so a rental with no patient_encounter rows produces no
        ' detail rows. The left joins keep rows that have no device, item, practice or charge.
        lvTempTableDtl = lvTempTableDtl & " join patient_encounter pc on pc.rental_id = er.rental_id and pc.practice_id = er.practice_id"
        ' COUNT(er.rental_id) counts joined rows rather than distinct encounters, so every
        ' matching device or charge row adds to it and to the amt sum.
        lvTempTableDtl = lvTempTableDtl & " left outer join charges c on c.source_id = pc.enc_id and c.practice_id = er.practice_id"

        ' Single quotes in the practice id are doubled, so the value stays one string literal.
        ' This is the detail query's only practice restriction.
        lvTempTableDtl = lvTempTableDtl & " where er.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
        ' Grouping on the encounter plus the device and item fields gives one row per encounter
        ' per device and item combination.
        lvTempTableDtl = lvTempTableDtl & " group by er.person_id, er.rental_id, er.rendering_id, enc_nbr, enc_timestamp, enc_status, es.service_item_id, es.cpt4_code_id, si.description,  " & _
        " serial_nbr, rental_duration, er.eff_date, er.exp_date, next_bill_date, equip_rtn_date,  encounters"


        ' The column list leaves out the four later-filled columns, so they start as null.
        lvCreateTemp = "INSERT into " & lvTempTableEnc & "(person_id, rental_id, rendering_id, enc_nbr, enc_timestamp, enc_status, service_item_id, cpt4_code_id, description, amt, serial_nbr, rental_duration,rental_type, eff_date, exp_date,  next_bill_date, equip_rtn_date, Encounters, EncsUsed, EncsPending) "
        lvCreateTemp = lvCreateTemp & lvTempTableDtl

        ' Statement 2 inserts into the table created by statement 1, so it must run after it.
        gacTransTS(2).Sql = lvCreateTemp

        'Updating status in temp table.
        lvCreateTemp = "UPDATE " & lvTempTableEnc & " "
        ' The correlated subquery takes the code_tables description of type 'sys_vstat' whose code
        ' equals the row's enc_status. A status with no code gives a null EncStatusDesc.
        lvCreateTemp = lvCreateTemp & "SET EncStatusDesc = (select ct.description "
        lvCreateTemp = lvCreateTemp & "FROM code_tables ct "
        lvCreateTemp = lvCreateTemp & "WHERE enc_status = ct.code and ct.code_type = 'sys_vstat')"

        gacTransTS(3).Sql = lvCreateTemp

        lvCreateTemp = "UPDATE " & lvTempTableEnc & " "
        ' Builds the provider name as last, ", ", first, " ", middle using the GetDBConcat
        ' operator. isnull turns a missing part into an empty string, so a provider without a
        ' middle name becomes "Last, First " with a trailing space. Rows whose rendering_id
        ' matches no provider_id keep a null Ren_name.
        lvCreateTemp = lvCreateTemp & "SET Ren_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'')" _
        & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'')"

        lvCreateTemp = lvCreateTemp & "FROM provider_mstr pm "
        lvCreateTemp = lvCreateTemp & "WHERE " & lvTempTableEnc & ".rendering_id = pm.provider_id "
        ' The UPDATE ... FROM form is passed through OracleUpdateStatementConversion with ",";
        ' statements 5, 8 and 9 get the same treatment.
        lvCreateTemp = gcODBC.OracleUpdateStatementConversion(lvCreateTemp, ",")

        gacTransTS(4).Sql = lvCreateTemp

        lvCreateTemp = "UPDATE " & lvTempTableEnc & " "
        ' Patient_name uses the same last, first, middle layout, taken from person by person_id.
        lvCreateTemp = lvCreateTemp & "SET Patient_name = isnull(p.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(p.first_name,'')" _
                    & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(p.middle_name,'')"

        lvCreateTemp = lvCreateTemp & "FROM person p "
        lvCreateTemp = lvCreateTemp & "WHERE " & lvTempTableEnc & ".person_id = p.person_id "
        lvCreateTemp = gcODBC.OracleUpdateStatementConversion(lvCreateTemp, ",")

        gacTransTS(5).Sql = lvCreateTemp

        '=================================================
        'Create the temporary rental enc master table
        '==================================================
        lvCreateTemp = gcODBC.CreateTempTableConversion(lvTempTableNameMstr, Nothing) & " " & _
                               "(rental_id uniqueidentifier null, " & _
                               "encounters int, " & _
                               "encused int, " & _
                               "encpending int, " & _
                               "encleft int)" & _
                                  gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Statement 6 creates the totals table, which holds one row per rental. Its names encused,
        ' encpending and encleft differ from the detail table's EncsUsed, EncsPending and
        ' EncsLeft.
        gacTransTS(6).Sql = lvCreateTemp

        '=================================================
        'The sql statement that loads the main temp table
        '=================================================
        lvTempTableDtl = " select  rental_id, encounters, sum(encsused), sum(encspending), encounters-(sum(EncsUsed) + sum(EncsPending)) as EncsLeft "
        ' The inner query groups by rental, encounter number, allowance and status, giving used or
        ' pending counts per encounter. The outer query sums them per rental. Example: encounters
        ' 10, three encounters in status B and two in I, one row each, give used 3, pending 2 and
        ' EncsLeft 10 - (3 + 2) = 5.
        lvTempTableDtl = lvTempTableDtl & " from ( select  er.rental_id, encounters, enc_nbr, " & _
        "(CASE WHEN enc_status = 'B' OR enc_status = 'A' OR enc_status = 'R' OR enc_status = 'H' THEN COUNT(er.rental_id) ELSE 0 END) as EncsUsed, "

        lvTempTableDtl = lvTempTableDtl & " (CASE  WHEN enc_status = 'I' OR enc_status = 'U' THEN COUNT(er.rental_id) ELSE 0 END) as EncsPending " & _
         " from equip_rental_billing er "
        lvTempTableDtl = lvTempTableDtl & " left outer join equip_rental_sim_devices es on er.rental_id = es.rental_id and er.practice_id = es.practice_id"
        lvTempTableDtl = lvTempTableDtl & " left outer join service_item_mstr si on si.service_item_id = es.service_item_id and si.delete_ind <> 'Y' AND si.service_item_lib_id = es.service_item_lib_id AND si.cpt4_code_id = es.cpt4_code_id "

        ' Unlike the detail query, this query has no practice filter, so totals are built for
        ' every practice's rentals. Statement 8 only touches detail rows with a matching
        ' rental_id.
        lvTempTableDtl = lvTempTableDtl & " left outer join practice pr on pr.practice_id = er.practice_id join patient_encounter pc on pc.rental_id = er.rental_id and pc.practice_id = er.practice_id "

        ' The derived table must be aliased; here it is named temp.
        lvTempTableDtl = lvTempTableDtl & " group by er.rental_id, enc_nbr, encounters, enc_status) as temp "

        lvTempTableDtl = lvTempTableDtl & " group by rental_id, encounters"

        '=================================================
        'Insert the temp table
        '==================================================
        lvCreateTemp = "INSERT into " & lvTempTableNameMstr & lvTempTableDtl
        ' The INSERT has no column list, so the select must keep the order rental_id, encounters,
        ' used, pending, left to match the five columns of statement 6.
        gacTransTS(7).Sql = lvCreateTemp

        '=================================================
        'Update the temp table enc with Encs info
        '==================================================
        lvCreateTemp = "UPDATE " & lvTempTableEnc & " "
        ' Statement 8 replaces the per-row EncsUsed and EncsPending with rental-wide totals and is
        ' the only step that sets EncsLeft. It must run after statements 6 and 7. A detail row
        ' with no totals row keeps its row-level counts and a null EncsLeft.
        lvCreateTemp = lvCreateTemp & " SET encsused = " & lvTempTableNameMstr & ".encused, encspending = " & lvTempTableNameMstr & ".encpending, encsleft = " & lvTempTableNameMstr & ".encleft"
        lvCreateTemp = lvCreateTemp & " FROM " & lvTempTableNameMstr
        lvCreateTemp = lvCreateTemp & " WHERE " & lvTempTableEnc & ".rental_id = " & lvTempTableNameMstr & ".rental_id"
        lvCreateTemp = gcODBC.OracleUpdateStatementConversion(lvCreateTemp, ",")
        gacTransTS(8).Sql = lvCreateTemp

        '=================================================
        'Update the temp table enc with description info
        '==================================================
        lvCreateTemp = "UPDATE " & lvTempTableEnc & " "
        ' Statement 9 overwrites description from service_item_mstr, matching only on
        ' service_item_id. It does not apply the delete_ind, library or CPT conditions used by the
        ' join in statement 2.
        lvCreateTemp = lvCreateTemp & " SET description = service_item_mstr.description "
        lvCreateTemp = lvCreateTemp & " FROM service_item_mstr"
        lvCreateTemp = lvCreateTemp & " WHERE " & lvTempTableEnc & ".service_item_id = service_item_mstr.service_item_id"
        lvCreateTemp = gcODBC.OracleUpdateStatementConversion(lvCreateTemp, ",")

        gacTransTS(9).Sql = lvCreateTemp

        '==================================================
        'Initialize filters
        '==================================================
        gacFilterFields = Nothing
        ' ix is reused here as the filter count, which is either 0 or 1.
        ix = 0


        ' The practice preference is read with a default of False.
        If gcODBC.GetPracticePref(PreferenceKeyID.Rental_Enhancements, False) Then
            ix = ix + 1
        End If

        ' When the preference is off this is ReDim(0), so the loop below runs zero times and the
        ' array has only an empty index 0.
        ReDim gacFilterFields(ix)

        For ixFilter = 1 To UBound(gacFilterFields)
            gacFilterFields(ixFilter) = New MITAREXRptFilterFields
        Next
        ' The single filter defaults enc_status to 'I' and is captioned "In Progress". Its
        ' DataType and SQLStatement values are kept as given.
        If gcODBC.GetPracticePref(PreferenceKeyID.Rental_Enhancements, False) Then
            With gacFilterFields(1)
                .DataType = 46
                .SQLInfo = " And enc_status in"
                .DefaultData = " ('I') "
                .CaptionInfo = "In Progress"
                .SQLStatement = -1
            End With
        End If

        '==================================================
        'Initialize other report objects
        '==================================================

        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            .Table = lvTempTableEnc
            .Columns = "person_id, enc_nbr, EncStatusDesc, patient_name, service_item_id, cpt4_code_id, description, amt, serial_nbr, rental_duration,rental_type, eff_date, exp_date,  next_bill_date, equip_rtn_date, EncsLeft, Ren_name"
            .Where = " where (enc_status='I' Or enc_status='U')"
            .OrderBy = " order by enc_nbr"
        End With

        '==================================================
        'Column definitions
        '==================================================
        ix = 1
        gacColumns = Nothing
        ' Seventeen slots for the seventeen columns defined below. Every column starts with a Text
        ' filter type, and the date, number and money columns override it.
        ReDim gacColumns(17)
        For ix = 1 To UBound(gacColumns)
            gacColumns(ix) = New MITAREXReportColumns
            gacColumns(ix).FilterType = SortFieldType.Text
        Next ix

        ' ix goes up by one after each block, so the columns occupy indexes 1 to 17 in the order
        ' written. Adding a column also requires enlarging the ReDim above.
        ix = 1
        With gacColumns(ix)
            ' The person_id column is set as a Guid drill column with width -1, values used as
            ' they stand.
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = ReportsFieldType.TypeGuid
            .FilterColumn = "person_id"
            .ColumnGroupByName = "person_id"
            .SortColumn = "person_id"
            .DrillColumn = True
            .ColumnAlias = Epm.TextMessages.PersonID
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Enc Dt"
            .ColumnWidth = 76
            .ColumnAlign = ReportsColAlignType.Right
            ' Date columns filter and sort on the char(8) yyyymmdd strings in the temp table.
            .FilterColumn = "enc_timestamp"
            .ColumnGroupByName = "enc_timestamp"
            .SortColumn = "enc_timestamp"
            .FilterType = SortFieldType.Date
            .FormatCol = ReportsColFormatType.Date
            .ColumnAlias = Epm.TextMessages.EncDt
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Enc Nbr"
            .ColumnWidth = 76
            .FilterColumn = "enc_nbr"
            .ColumnGroupByName = "enc_nbr"
            .SortColumn = "enc_nbr"
            .FormatCol = ReportsColFormatType.PlainNbr
            .ColumnAlias = Epm.TextMessages.EncNbr
            .FilterType = SortFieldType.Number
            .ColumnAlign = ReportsColAlignType.Center_Align
            ' Twelve digit placeholders match the numeric(12,0) enc_nbr column.
            .ColumnFormat = "############"
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Enc Status"
            .ColumnWidth = 73
            ' Shows the description filled by statement 3. This is the only column that also sets
            ' SQLColumn.
            .FilterColumn = "EncStatusDesc"
            .ColumnGroupByName = "EncStatusDesc"
            .SQLColumn = "EncStatusDesc"
            .ColumnAlias = Epm.TextMessages.EncStatus
            .FilterType = SortFieldType.Text
            .SortColumn = "EncStatusDesc"
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Name"
            .ColumnWidth = 146
            ' patient_name is filled by statement 5.
            .FilterColumn = "patient_name"
            .SortColumn = "patient_name"
            .ColumnGroupByName = "patient_name"
            .ColumnAlias = Epm.TextMessages.Name
            .FilterType = SortFieldType.Text
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "SIM"
            .ColumnWidth = 72
            .FilterColumn = "service_item_id"
            .ColumnGroupByName = "service_item_id"
            .SortColumn = "service_item_id"
            .FormatCol = ReportsColFormatType.PlainText
            .ColumnAlias = Epm.TextMessages.SIM
            .FilterType = SortFieldType.Text
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "CPT"
            .ColumnWidth = 72
            .FilterColumn = "cpt4_code_id"
            .ColumnGroupByName = "cpt4_code_id"
            .SortColumn = "cpt4_code_id"
            .FormatCol = ReportsColFormatType.PlainText
            .ColumnAlias = Epm.TextMessages.CPT
            .FilterType = SortFieldType.Text
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "SIM Desc"
            .ColumnWidth = 146
            ' Shows the description as last written by statement 9.
            .FilterColumn = "description"
            .ColumnGroupByName = "description"
            .SortColumn = "description"
            .FormatCol = ReportsColFormatType.PlainText
            .ColumnAlias = Epm.TextMessages.SIMDesc
            .FilterType = SortFieldType.Text
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Chg Amt"
            .ColumnWidth = 66
            ' The charge amount has no ColumnGroupByName and uses the Money filter type.
            .FilterColumn = "amt"
            .SortColumn = "amt"
            .FormatCol = ReportsColFormatType.MoneyPositive
            .ColumnAlias = Epm.TextMessages.ChgAmt
            .FilterType = SortFieldType.Money
            .ColumnAlign = ReportsColAlignType.Center_Align
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Rental Serial Nbr"
            .ColumnWidth = 120
            .FilterColumn = "serial_nbr"
            .ColumnGroupByName = "serial_nbr"
            .SortColumn = "serial_nbr"
            .FormatCol = ReportsColFormatType.PlainText
            .ColumnAlias = Epm.TextMessages.RentalSerialNbr
            .FilterType = SortFieldType.Text
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Rental Type"
            .ColumnWidth = 80
            ' Shows the Days, Weeks or Months text produced by the CASE in statement 2.
            .FilterColumn = "rental_type"
            .ColumnGroupByName = "rental_type"
            .SortColumn = "rental_type"
            .FormatCol = ReportsColFormatType.PlainNbr
            .ColumnAlias = Epm.TextMessages.RentalType
            .FilterType = SortFieldType.Text
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "From Dt"
            .ColumnWidth = 76
            .ColumnAlign = ReportsColAlignType.Right
            .FilterColumn = "eff_date"
            .ColumnGroupByName = "eff_date"
            .SortColumn = "eff_date"
            .FilterType = SortFieldType.Date
            .FormatCol = ReportsColFormatType.Date
            .ColumnAlias = Epm.TextMessages.FromDt
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "To Dt"
            .ColumnWidth = 58
            .ColumnAlign = ReportsColAlignType.Right
            .FilterColumn = "exp_date"
            .ColumnGroupByName = "exp_date"
            .SortColumn = "exp_date"
            .FilterType = SortFieldType.Date
            .FormatCol = ReportsColFormatType.Date
            .ColumnAlias = Epm.TextMessages.Dt
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Next Bill Dt"
            .ColumnWidth = 76
            .ColumnAlign = ReportsColAlignType.Right
            .FilterColumn = "next_bill_date"
            .ColumnGroupByName = "next_bill_date"
            .SortColumn = "next_bill_date"
            .FilterType = SortFieldType.Date
            .FormatCol = ReportsColFormatType.Date
            .ColumnAlias = Epm.TextMessages.NextBillDt
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Equip Rtn Dt"
            .ColumnWidth = 76
            .ColumnAlign = ReportsColAlignType.Right
            .FilterColumn = "equip_rtn_date"
            .ColumnGroupByName = "equip_rtn_date"
            .SortColumn = "equip_rtn_date"
            .FilterType = SortFieldType.Date
            .FormatCol = ReportsColFormatType.Date
            .ColumnAlias = Epm.TextMessages.EquipRtnDt
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Encs Left"
            .ColumnWidth = 60
            ' EncsLeft is filled only by statement 8.
            .FilterColumn = "EncsLeft"
            .ColumnGroupByName = "EncsLeft"
            .SortColumn = "EncsLeft"
            .FilterType = SortFieldType.Number
            .FormatCol = ReportsColFormatType.PlainNbr
            .ColumnAlias = Epm.TextMessages.EncsLeft
            .ColumnAlign = ReportsColAlignType.Center_Align
        End With
        ix = ix + 1

        With gacColumns(ix)
            .ColumnName = "Rendering"
            .ColumnWidth = 146
            ' Ren_name is filled by statement 4 from provider_mstr.
            .FilterColumn = "Ren_name"
            .ColumnGroupByName = "Ren_name"
            .SortColumn = "Ren_name"
            .FilterType = SortFieldType.Text
            .ColumnAlias = Epm.TextMessages.Rendering
        End With

    End Sub
End Module
