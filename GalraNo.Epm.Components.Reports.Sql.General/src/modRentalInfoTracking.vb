' Builds the complete setup for a rental equipment tracking report as shared module-level state
' and SQL text, without running any of the SQL itself. Two temp table names are registered in
' gacTempTbls. Eight statements are then stored in gacTransTS in the order they must run: create
' and fill a per-encounter table, add rendering and patient names, create and fill a per-rental
' count table, copy those counts back, and refresh descriptions. gcTrans then describes the final
' select over the first temp table, and gacColumns describes the twenty displayed columns. Every
' array is reset from Nothing, so an earlier report's settings are discarded on each call.
#Region "Imports"

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports Microsoft.VisualBasic.Compatibility

#End Region ' Imports

Module modRentalInfoTracking

    ''' <summary>
    ''' Its only inputs are gcMisc.PracticeID and the temp table names from gcReportMisc. Its only
    ''' output is the state left in gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and
    ''' gacColumns, so it has to run before anything reads those globals.
    ''' </summary>
    Public Sub NGSetupRentalInfoTracking()
        Dim i, iCol As Int16
        Dim sRITempTbl, sRCTempTbl As String
        Dim sSelect As String = String.Empty
        Dim sSQL As String
        Dim sCountUpdate As String = String.Empty

        ' reset temp tbl mdl vars
        gacTempTbls = Nothing
        ' Element 0 of each array in this routine is never filled, because every loop and index
        ' starts at 1; ReDim(2) therefore gives exactly the two slots used below.
        ReDim gacTempTbls(2)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo()
        Next i

        'get the temp table names
        sRITempTbl = gcReportMisc.GetRptTempTableName("RI")
        sRCTempTbl = gcReportMisc.GetRptTempTableName("RC")

        ' Both entries get TempTblType 1 and TempTblAll True; only the names differ.
        With gacTempTbls(1)
            .TempTblName = sRITempTbl
            .TempTblType = 1 'general use temp table
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = sRCTempTbl
            .TempTblType = 1 'general use temp table
            .TempTblAll = True
        End With

        'set up transaction array (gacTransTS) for the temp table sql statements
        gacTransTS = Nothing
        ' There is one slot per statement, and the slot number is the run order. Step 7 reads RC
        ' only after step 6 fills it, and steps 3, 4, 7 and 8 update rows that step 2 inserted.
        ReDim gacTransTS(8)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(8)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType()
            ' Every one of the eight statements gets the same filter SQL type of 1.
            gayFilterSQLType(i) = 1
        Next i

        ' create the rental info table
        sSQL = gcODBC.CreateTempTableConversion(sRITempTbl, Nothing) & " (person_id uniqueidentifier null, enc_id uniqueidentifier null, " & _
                      "rental_id uniqueidentifier null, rendering_id uniqueidentifier null, enc_nbr numeric(12,0) null, " & _
                      "enc_timestamp char(8) null, patient_name varchar(255) null, service_item_id char(13) null, " & _
                      "cpt4_code_id char(13) null, description varchar(80) null, amt numeric (19,2) null, " & _
                      "serial_nbr varchar(60) null, rental_duration int, rental_type varchar(10) null," & _
                      "eff_date char(8) null, exp_date char(8) null,  next_bill_date char(8) null, " & _
                      "equip_rtn_date char(8) null, Ren_name varchar(255) null, Encounters int, EncsUsed int, " & _
                      "EncsPending int, EncsLeft int, Note varchar(255) null)" & _
                      gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).sql = sSQL

        ' Style 112 renders enc_timestamp as yyyymmdd text, which fits the char(8) column. Because
        ' enc_status is in the GROUP BY along with enc_id, each group covers one status, so the
        ' CASE...COUNT columns below hold that group's count in one bucket only.
        sSelect &= " select  " & _
                   "er.person_id, " & _
                   "pc.enc_id, " & _
                   "er.rental_id, " & _
                   "enc_nbr,  " & _
                   "convert(varchar, enc_timestamp, 112) as enc_timestamp, " & _
                   "es.service_item_id, es.cpt4_code_id, si.description, " & _
                   "sum(isnull(c.amt,0)) as amt,"

        ' rental_duration values 1, 2 and 3 map to Days, Weeks and Months. Any other value matches
        ' no branch, and with no ELSE, rental_type is left null.
        sSelect &= " serial_nbr, er.rental_duration, " & _
                "(case when er.rental_duration = 1 THEN 'Days' " & _
                           "when er.rental_duration = 2 THEN 'Weeks' " & _
                           "when er.rental_duration = 3 THEN 'Months' " & _
                "end) as rental_type, er.eff_date, er.exp_date, next_bill_date, "

        sSelect &= " equip_rtn_date,  encounters,         "

        sSelect &= " (CASE WHEN enc_status = 'B' OR enc_status = 'A' OR enc_status = 'R' OR " & _
                        "enc_status = 'H' THEN COUNT(er.rental_id) ELSE 0 END) as EncsUsed, " & _
                    "(CASE  WHEN enc_status = 'I' OR enc_status = 'U' THEN COUNT(er.rental_id) ELSE 0 END) as EncsPending, " & _
                    "er.note, er.rendering_id "

        sSelect &= " from equip_rental_billing er "
        sSelect &= " left outer join equip_rental_sim_devices es on er.rental_id = es.rental_id and er.practice_id = es.practice_id"
        sSelect &= " left outer join service_item_mstr si on si.service_item_id = es.service_item_id and si.delete_ind <> 'Y'"
        sSelect &= " AND si.service_item_lib_id = es.service_item_lib_id AND si.cpt4_code_id = es.cpt4_code_id"
        sSelect &= " left outer join practice pr on pr.practice_id = er.practice_id"
        ' This is the only inner join, so a rental with no patient_encounter row for the same
        ' practice produces no rows at all.
        sSelect &= " join patient_encounter pc on pc.rental_id = er.rental_id and pc.practice_id = er.practice_id"
        sSelect &= " left outer join charges c on c.source_id = pc.enc_id and c.practice_id = er.practice_id"

        ' Doubling each single quote keeps the practice ID inside the string literal.
        sSelect &= " where er.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"

        ' Every non-aggregated select column must appear here, so adding a selected column means
        ' adding it to this list too.
        sSelect &= " group by er.person_id, pc.enc_id, er.rental_id, enc_nbr, enc_timestamp,  es.service_item_id, " _
            & "es.cpt4_code_id, si.description,  "

        sSelect &= " serial_nbr, rental_duration, er.eff_date, er.exp_date, next_bill_date, equip_rtn_date,  " & _
            " encounters, er.note, enc_status, er.rendering_id"

        ' This column list must match the select order column for column; Ren_name, patient_name
        ' and EncsLeft are left out and filled later.
        sSQL = "INSERT into " & sRITempTbl & _
                  "(person_id, enc_id, rental_id, enc_nbr, enc_timestamp, service_item_id, cpt4_code_id, description, amt, serial_nbr, rental_duration," & _
                  "rental_type, eff_date, exp_date,  next_bill_date, equip_rtn_date,  " & _
                  "Encounters, EncsUsed, EncsPending, Note, rendering_id) "
        sSQL &= sSelect

        gacTransTS(2).sql = sSQL
        ' *******************
        '   update the Rendering name 
        '********************
        sSQL = "UPDATE " & sRITempTbl & " "

        ' Builds "Last, First Middle", with gcODBC.GetDBConcat supplying the database's
        ' concatenation operator. Each part is wrapped in isnull, so a null part becomes empty
        ' instead of nulling the whole name; a missing middle name leaves a trailing space.
        sSQL &= "SET Ren_name = isnull(pm.last_name,'') " & _
                      gcODBC.GetDBConcat() & _
                      " ', ' " & _
                      gcODBC.GetDBConcat() & _
                      " isnull(pm.first_name,'')" & _
                      gcODBC.GetDBConcat() & _
                      " ' ' " & _
                      gcODBC.GetDBConcat() & _
                      " isnull(pm.middle_name,'')"

        sSQL &= "FROM provider_mstr pm "
        sSQL &= "WHERE " & sRITempTbl & ".rendering_id = pm.provider_id "

        ' The UPDATE ... FROM join form is passed through gcODBC before it is stored, as are the
        ' other three updates.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",")

        gacTransTS(3).sql = sSQL

        '********************
        ' UPDATE THE PATIENT NAME
        '*********************
        sSQL = "UPDATE " & sRITempTbl & " "

        ' Uses the same name format as Ren_name, taken from person by person_id.
        sSQL &= "SET Patient_name = isnull(p.last_name,'') " & _
                      gcODBC.GetDBConcat() & _
                      " ', ' " & _
                      gcODBC.GetDBConcat() & _
                      " isnull(p.first_name,'')" & _
                      gcODBC.GetDBConcat() & _
                      " ' ' " & _
                      gcODBC.GetDBConcat() & _
                      " isnull(p.middle_name,'')"

        sSQL &= "FROM person p "
        sSQL &= "WHERE " & sRITempTbl & ".person_id = p.person_id "

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",")

        gacTransTS(4).sql = sSQL

        ' create table
        '   get encounter stats for each rental
        sSQL = gcODBC.CreateTempTableConversion(sRCTempTbl, Nothing) & " (rental_id uniqueidentifier null, encounters int," & _
                      " encused int, encpending int, encleft int)" & _
                      gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Step 5 creates RC, which must exist before step 6 inserts into it.
        gacTransTS(5).sql = sSQL
        ' The outer query totals the per-status counts for each rental and derives EncsLeft. For
        ' example, encounters 10 with 3 used and 2 pending gives 10 - (3 + 2) = 5.
        sCountUpdate &= " select  rental_id, encounters, sum(encsused), sum(encspending), " & _
                       "encounters-(sum(EncsUsed) + sum(EncsPending)) as EncsLeft "
        ' The inner query groups by rental, encounter number, encounters and status, so each
        ' encounter is counted in its own status bucket before the outer sum.
        sCountUpdate &= " from ( select  er.rental_id, encounters, enc_nbr, " & _
                    "(CASE WHEN enc_status = 'B' OR enc_status = 'A' OR enc_status = 'R' OR enc_status = 'H' THEN COUNT(er.rental_id) ELSE 0 END) as EncsUsed, "

        sCountUpdate &= " (CASE  WHEN enc_status = 'I' OR enc_status = 'U' THEN COUNT(er.rental_id) ELSE 0 END) as EncsPending " & _
                " from equip_rental_billing er "
        sCountUpdate &= " left outer join equip_rental_sim_devices es on er.rental_id = es.rental_id and er.practice_id = es.practice_id"
        sCountUpdate &= " left outer join service_item_mstr si on si.service_item_id = es.service_item_id and si.delete_ind <> 'Y' AND si.service_item_lib_id = es.service_item_lib_id AND si.cpt4_code_id = es.cpt4_code_id "
        sCountUpdate &= " left outer join practice pr on pr.practice_id = er.practice_id join patient_encounter pc on pc.rental_id = er.rental_id and pc.practice_id = er.practice_id "

        sCountUpdate &= " group by er.rental_id, enc_nbr, encounters, enc_status) as temp "

        sCountUpdate &= " group by rental_id, encounters"

        ' No column list is given, so the select's five columns fill RC's rental_id, encounters,
        ' encused, encpending and encleft by position.
        sSQL = "INSERT into " & sRCTempTbl & sCountUpdate

        gacTransTS(6).sql = sSQL

        ' ******************
        'Update Counts
        ' ******************
        sSQL = "UPDATE " & sRITempTbl & " "

        ' Overwrites the per-group counts from step 2 with the rental totals, so every RI row for
        ' a rental shows the same used, pending and left figures. RI rows whose rental_id has no
        ' RC row keep their step 2 counts and a null EncsLeft.
        sSQL &= " SET encsused = " & _
                     sRCTempTbl & ".encused, " & _
                     "encspending = " & _
                     sRCTempTbl & ".encpending, " & _
                     "encsleft = " & _
                     sRCTempTbl & ".encleft"

        sSQL &= " FROM " & sRCTempTbl

        sSQL &= " WHERE " & _
                     sRITempTbl & ".rental_id = " & _
                     sRCTempTbl & ".rental_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",")

        gacTransTS(7).sql = sSQL

        ' ******************
        'Update SIM Description
        ' ******************
        sSQL = "UPDATE " & sRITempTbl & " "

        ' Replaces the description from step 2's join with service_item_mstr's, matched by
        ' service_item_id alone. It does not apply the delete_ind, library and CPT conditions that
        ' the earlier join used.
        sSQL &= " SET description = service_item_mstr.description "

        sSQL &= " FROM service_item_mstr"
        sSQL &= " WHERE " & sRITempTbl & ".service_item_id = service_item_mstr.service_item_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",")
        gacTransTS(8).sql = sSQL

        ' done with SQL Statements for the temp tables.


        ' setup the column vars for gacColumns for each column
        'general "select" statement info for 2nd pass
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sRITempTbl
            ' Every name here is an RI column, and the FilterColumn, SortColumn and
            ' ColumnGroupByName values in gacColumns refer to these same names.
            .Columns = "person_id, enc_id, enc_nbr, enc_timestamp, patient_name, " & _
                       "service_item_id, cpt4_code_id, description, amt, serial_nbr, rental_type, " & _
                       "rental_duration, eff_date, exp_date,  next_bill_date, equip_rtn_date, Encounters," & _
                       " EncsUsed, EncsPending, EncsLeft, Ren_name, Note"
            .OrderBy = "order by enc_nbr"
        End With

        ' setup the column vars for gacColumns for each column
        gacColumns = Nothing
        ' There are twenty slots for the twenty blocks below. Each block fills gacColumns(iCol)
        ' and then advances iCol, so adding a column means raising this bound as well.
        ReDim gacColumns(20)  'set to the number of total columns

        'set filter by Column 
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns()
            ' FilterType 6 is the default, so a block that sets no FilterType, such as PersonID,
            ' keeps it.
            gacColumns(i).FilterType = 6
        Next i

        ' set the index to the first column
        iCol = 1

        'set up the FIRST COLUMN - Person ID
        With gacColumns(iCol)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = 7
            .FilterColumn = "person_id"
            .ColumnGroupByName = "person_id"
            .SortColumn = "person_id"
            ' PersonID is the only column marked as a drill column.
            .DrillColumn = True
            .ColumnAlias = 205
        End With
        iCol = iCol + 1

        ' for the 2nd column
        With gacColumns(iCol)
            .ColumnName = "Name"
            .ColumnWidth = 146
            .FilterColumn = "patient_name"
            .ColumnGroupByName = "patient_name"
            .SortColumn = "patient_name"
            .ColumnAlias = 94
            .FilterType = 6
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "SIM"
            .ColumnWidth = 72
            .FilterColumn = "service_item_id"
            .ColumnGroupByName = "service_item_id"
            .SortColumn = "service_item_id"
            .FormatCol = 0
            .ColumnAlias = 2773
            .FilterType = 6
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "CPT"
            .ColumnWidth = 72
            .FilterColumn = "cpt4_code_id"
            .ColumnGroupByName = "cpt4_code_id"
            .SortColumn = "cpt4_code_id"
            .FormatCol = 0
            .ColumnAlias = 2774
            .FilterType = 6
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "SIM Desc"
            .ColumnWidth = 146
            .FilterColumn = "description"
            .ColumnGroupByName = "description"
            .SortColumn = "description"
            .FormatCol = 0
            .ColumnAlias = 2771
            .FilterType = 6
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            ' Chg Amt is the only column given no ColumnGroupByName.
            .ColumnName = "Chg Amt"
            .ColumnWidth = 66
            .FilterColumn = "amt"
            .SortColumn = "amt"
            .FormatCol = 11
            .ColumnAlias = 125
            .FilterType = 5
            .ColumnAlign = 2
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "Rental Serial Nbr"
            .ColumnWidth = 120
            .FilterColumn = "serial_nbr"
            .ColumnGroupByName = "serial_nbr"
            .SortColumn = "serial_nbr"
            .FormatCol = 0
            .ColumnAlias = 2759
            .FilterType = 6
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "Rental Type"
            .ColumnWidth = 80
            .FilterColumn = "rental_type"
            .ColumnGroupByName = "rental_type"
            .SortColumn = "rental_type"
            .FormatCol = 9
            .ColumnAlias = 2760
            .FilterType = 6
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            ' The four rental date columns that follow share width, alignment, filter type and
            ' format code, and each reads a char(8) column of the RI table.
            .ColumnName = "From Dt"
            .ColumnWidth = 76
            .ColumnAlign = 1
            .FilterColumn = "eff_date"
            .ColumnGroupByName = "eff_date"
            .SortColumn = "eff_date"
            .FilterType = 2
            .FormatCol = 13
            .ColumnAlias = 2761
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "To Dt"
            .ColumnWidth = 76
            .ColumnAlign = 1
            .FilterColumn = "exp_date"
            .ColumnGroupByName = "exp_date"
            .SortColumn = "exp_date"
            .FilterType = 2
            .FormatCol = 13
            .ColumnAlias = 2762
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "Next Bill Dt"
            .ColumnWidth = 76
            .ColumnAlign = 1
            .FilterColumn = "next_bill_date"
            .ColumnGroupByName = "next_bill_date"
            .SortColumn = "next_bill_date"
            .FilterType = 2
            .FormatCol = 13
            .ColumnAlias = 2763
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "Equip Rtn Dt"
            .ColumnWidth = 76
            .ColumnAlign = 1
            .FilterColumn = "equip_rtn_date"
            .ColumnGroupByName = "equip_rtn_date"
            .SortColumn = "equip_rtn_date"
            .FilterType = 2
            .FormatCol = 13
            .ColumnAlias = 2764
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "Encounters"
            .ColumnWidth = 76
            .FilterColumn = "encounters"
            .SortColumn = "encounters"
            .ColumnGroupByName = "encounters"
            .FormatCol = 9
            .ColumnAlias = 2768
            .FilterType = 3
            .ColumnAlign = 2
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "Encs Used"
            .ColumnWidth = 60
            .FilterColumn = "EncsUsed"
            .ColumnGroupByName = "EncsUsed"
            .SortColumn = "EncsUsed"
            .FormatCol = 9
            .ColumnAlias = 2765
            .FilterType = 3
            .ColumnAlign = 2
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "Encs Pending"
            .ColumnWidth = 76
            .FilterColumn = "EncsPending"
            .ColumnGroupByName = "EncsPending"
            .SortColumn = "EncsPending"
            .FormatCol = 9
            .ColumnAlias = 2766
            .FilterType = 3
            .ColumnAlign = 2
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "Encs Left"
            .ColumnWidth = 76
            .ColumnAlign = 2
            .FilterColumn = "EncsLeft"
            .ColumnGroupByName = "EncsLeft"
            .SortColumn = "EncsLeft"
            .FilterType = 3
            .FormatCol = 9
            .ColumnAlias = 2767
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "Enc Nbr"
            .ColumnWidth = 76
            .FilterColumn = "enc_nbr"
            .ColumnGroupByName = "enc_nbr"
            .SortColumn = "enc_nbr"
            .FormatCol = 9
            .ColumnAlias = 270
            .FilterType = 3
            ' The twelve digit placeholders match the numeric(12,0) width of enc_nbr.
            .ColumnFormat = "############"
            .ColumnAlign = 2
        End With
        iCol = iCol + 1


        With gacColumns(iCol)
            ' enc_timestamp arrives as the yyyymmdd text produced in step 2, so it uses the same
            ' settings as the rental date columns.
            .ColumnName = "Enc Date"
            .ColumnWidth = 76
            .ColumnAlign = 1
            .FilterColumn = "enc_timestamp"
            .ColumnGroupByName = "enc_timestamp"
            .SortColumn = "enc_timestamp"
            .FilterType = 2
            .FormatCol = 13
            .ColumnAlias = 2758
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            .ColumnName = "Rendering"
            .ColumnWidth = 146
            .FilterColumn = "Ren_name"
            .ColumnGroupByName = "Ren_name"
            .SortColumn = "Ren_name"
            .FilterType = 6
            .ColumnAlias = 2770
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            ' This is the last block; iCol ends at 20 with no further increment, matching the
            ' upper bound of gacColumns.
            .ColumnName = "Notes"
            .ColumnWidth = 240
            .FilterColumn = "Note"
            .ColumnGroupByName = "Note"
            .SortColumn = "Note"
            .FormatCol = 0
            .FilterType = 6
            .ColumnAlias = 2769
        End With


    End Sub

End Module
