' Builds the full definition of a provider-signature report on patient ICS image records and
' writes it into the shared globals gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields,
' gcTrans and gacColumns; no SQL is executed here. The definition consists of four temporary-table
' descriptors, eleven statements that create and fill a working table, six filter fields, a SELECT
' over that table, and fifteen display columns. The statements depend on their order: the INSERT
' seeds rows from patient_ics_images, and each later UPDATE fills columns from keys that an
' earlier statement stored. gcODBC and gcReportMisc must already be set, because the routine calls
' both before anything else.
#Region " Imports "

Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Odbc

#End Region

Module modProviderSig
    ''' <summary>
    ''' Replaces every shared array with ReDim instead of appending, so a second call discards the
    ''' previous definition completely.
    ''' </summary>
    Public Sub NGSetupProviderSignatureReport()
        '------------------------------------------------------------------------
        ' Define local variables
        '------------------------------------------------------------------------
        Dim i As Short
        ' Keeps the year and month of the database server's date and forces day 01, so the default
        ' range starts on the first day of the server's current month. For example, a server date
        ' of YYYYMM15 becomes YYYYMM01.
        Dim sBeginDate As String = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        Dim sEndDate As String = MMGetReportMonthEnd(sBeginDate)
        Dim sTempTbl As String
        Dim sTempTbl2 As String
        Dim sTempTbl3 As String
        Dim sTempTbl4 As String
        ' This one buffer is reused for each statement in turn, and each statement is stored in
        ' gacTransTS before the buffer is reassigned.
        Dim sCreate As String

        '------------------------------------------------------------------------
        ' Setup configuration for temporary tables
        '------------------------------------------------------------------------
        ReDim gacTempTbls(4)
        ' Slots 1 to 4 receive new descriptors and slot 0 stays Nothing, which matches the 1-based
        ' loops that read these arrays.
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next
        sTempTbl = gcReportMisc.GetRptTempTableName("FA")
        ' The variable numbers do not follow slot order. sTempTbl3 holds the PR name placed in
        ' slot 2, and sTempTbl2 holds the CR name placed in slot 3. The filter fields below join
        ' on these variables, so swapping them would point a filter at the wrong table.
        sTempTbl3 = gcReportMisc.GetRptTempTableName("PR")
        sTempTbl2 = gcReportMisc.GetRptTempTableName("CR")
        sTempTbl4 = gcReportMisc.GetRptTempTableName("MO")
        With gacTempTbls(1)
            .TempTblName = sTempTbl
            .TempTblType = eTempTableTypes.eFA
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = sTempTbl3
            .TempTblType = eTempTableTypes.ePR
            .TempTblAll = False
        End With
        With gacTempTbls(3)
            .TempTblName = sTempTbl2
            .TempTblType = eTempTableTypes.eCR
            .TempTblAll = True
        End With
        With gacTempTbls(4)
            .TempTblName = sTempTbl4
            .TempTblType = eTempTableTypes.eMO
            .TempTblAll = True
        End With

        '---------------------------------------------------------------------
        ' Set up the TransTS
        '---------------------------------------------------------------------
        ReDim gacTransTS(11)
        ReDim gayFilterSQLType(11)
        ' gayFilterSQLType runs parallel to gacTransTS: entry i types statement i. All eleven
        ' statements here are marked primary.
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = eFilterSQLType.gePrimarySQL
        Next

        'TS1
        sCreate = gcODBC.CreateTempTableConversion(sTempTbl, Nothing)

        '04.02.08 - removed fields page_number & stock_page
        sCreate &= "(bat_batch_id uniqueidentifier NULL, bat_batch_nbr int NULL, bat_description varchar(255) NULL, bat_station_id varchar(255) NULL, "

        '04.02.08 - removed fields page_number & stock_page
        sCreate &= "bat_status varchar(12) NULL, doc_document_id uniqueidentifier NULL, doc_doc_type_id uniqueidentifier NULL, doc_batch_id uniqueidentifier NULL, "

        sCreate &= "doc_doc_number int NULL, pii_practice_id char(4) NULL, doc_create_timestamp datetime NULL, doc_create_timestamp_tz smallint NULL, doc_created_by int NULL, doc_modify_timestamp datetime NULL, doc_modify_timestamp_tz smallint NULL, "

        sCreate &= "doc_modified_by int NULL, pii_person_id uniqueidentifier NULL, pii_enc_id uniqueidentifier NULL, pii_document_id uniqueidentifier NULL, "

        sCreate &= "pii_signoff_status char(1) NULL, pii_source_product_id varchar(10) NULL, pii_created_by int NULL, pii_create_timestamp datetime NULL, pii_create_timestamp_tz smallint NULL, "

        '04.02.09 - added pii_provider_id field
        sCreate &= "pii_provider_id uniqueidentifier NULL, doc_document_type varchar(64) NULL, doc_created_last_name varchar(18) NULL, doc_created_first_name varchar(18) null, "

        sCreate &= "doc_created_mi char(1) null, doc_modified_last_name varchar(18) null, doc_modified_first_name varchar(18) NULL, doc_modified_mi char(1) NULL, "

        sCreate &= "pii_prov_last_name varchar(25) NULL, pii_prov_first_name varchar(25) NULL, pii_prov_mi char(25) NULL, pii_created_last_name varchar(18) NULL, "

        sCreate &= "pii_created_first_name varchar(18) NULL, pii_created_mi char(1) NULL, practice_name varchar(40) NULL, pe_enc_nbr bigint NULL, page_count INT NULL)"

        ' The suffix is appended after the closing parenthesis of the column list, so it must come
        ' last.
        sCreate &= gcODBC.CreateTempTableOnCommitPreserveRows

        gacTransTS(1).Sql = sCreate

        ' Statement 2 seeds the working rows. The ten INSERT columns and the ten SELECT
        ' expressions pair by position, so a column added to one list must be added at the same
        ' place in the other.
        sCreate = "INSERT into " & sTempTbl & "(pii_practice_id, pii_person_id, pii_enc_id, pii_document_id, pii_signoff_status, pii_source_product_id, pii_created_by, pii_create_timestamp, pii_create_timestamp_tz,"
        '04.02.09 - added pii_provider_id field
        sCreate &= "pii_provider_id) "

        ' Joining page can return several rows for one image record, one per page. DISTINCT
        ' collapses these so each record seeds one working row.
        sCreate &= "select distinct pii.practice_id, pii.person_id, pii.enc_id, pii.document_id, pii.signoff_status, pii.source_product_id, pii.created_by, pii.create_timestamp, pii.create_timestamp_tz, "
        '04.02.09 - added pii_provider_id field
        sCreate &= "pii.provider_id "
        '04.02.08 - changed to a join query for performance
        sCreate &= "from patient_ics_images pii join page p on pii.document_id = p.document_id join document d on d.document_id = pii.document_id "

        gacTransTS(2).Sql = sCreate

        sCreate = "UPDATE " & sTempTbl & " "

        ' Statement 3 copies the document keys and audit fields. Statements 4, 5, 6, 7 and 10
        ' match on doc_batch_id, doc_doc_type_id, doc_created_by, doc_modified_by and
        ' doc_document_id, which no other statement sets, so statement 3 must stay ahead of them.
        sCreate &= "SET doc_document_id = d.document_id, doc_doc_type_id = d.doc_type_id, doc_batch_id = d.batch_id, doc_doc_number = d.doc_number, "
        '04.02.08 - added set clauses
        sCreate &= "doc_create_timestamp = d.create_timestamp, doc_create_timestamp_tz = d.create_timestamp_tz, doc_created_by = d.created_by, doc_modify_timestamp = d.modify_timestamp, doc_modify_timestamp_tz = d.modify_timestamp_tz, "
        sCreate &= "doc_modified_by = d.modified_by "
        sCreate &= "from document d where d.document_id = " & sTempTbl & ".pii_document_id"
        ' Each UPDATE ... FROM here is passed through gcODBC.OracleUpdateStatementConversion with
        ' "~" before it is stored, and the converted text is what the array keeps.
        sCreate = gcODBC.OracleUpdateStatementConversion(sCreate, "~")

        gacTransTS(3).Sql = sCreate

        sCreate = "UPDATE " & sTempTbl & " "
        '04.02.08 - added b.station_id to the set clauses
        sCreate &= "SET bat_batch_id = b.batch_id, bat_batch_nbr = b.batch_nbr, bat_description = b.description, bat_station_id = b.station_id, bat_status = b.status "
        ' Matches on the doc_batch_id from statement 3. Rows with no matching batch keep the NULLs
        ' they were created with.
        sCreate &= "from batch b where b.batch_id = " & sTempTbl & ".doc_batch_id "

        sCreate = gcODBC.OracleUpdateStatementConversion(sCreate, "~")

        gacTransTS(4).Sql = sCreate

        sCreate = "UPDATE " & sTempTbl & " "
        sCreate &= "SET doc_document_type = dtm.description "
        ' Resolves the document type description through the doc_doc_type_id copied in statement
        ' 3.
        sCreate &= "from doc_type_mstr dtm where dtm.doc_type_id = " & sTempTbl & ".doc_doc_type_id  "

        sCreate = gcODBC.OracleUpdateStatementConversion(sCreate, "~")

        gacTransTS(5).Sql = sCreate

        ' Statements 6, 7 and 8 each join user_mstr on a different user ID: the document creator,
        ' the document modifier and the image record creator. They fill separate name triples.
        sCreate = "UPDATE " & sTempTbl & " SET doc_created_last_name = u.last_name, doc_created_first_name = u.first_name, doc_created_mi = u.mi "
        sCreate &= "FROM user_mstr u WHERE " & sTempTbl & ".doc_created_by = u.user_id "

        sCreate = gcODBC.OracleUpdateStatementConversion(sCreate, "~")

        gacTransTS(6).Sql = sCreate

        sCreate = "UPDATE " & sTempTbl & " SET doc_modified_last_name = u.last_name, doc_modified_first_name = u.first_name, doc_modified_mi = u.mi "
        sCreate &= "FROM user_mstr u WHERE " & sTempTbl & ".doc_modified_by = u.user_id "

        sCreate = gcODBC.OracleUpdateStatementConversion(sCreate, "~")

        gacTransTS(7).Sql = sCreate

        sCreate = "UPDATE " & sTempTbl & " SET pii_created_last_name = u.last_name, pii_created_first_name = u.first_name, pii_created_mi = u.mi "
        sCreate &= "FROM user_mstr u WHERE " & sTempTbl & ".pii_created_by = u.user_id "

        sCreate = gcODBC.OracleUpdateStatementConversion(sCreate, "~")

        gacTransTS(8).Sql = sCreate

        sCreate = "UPDATE " & sTempTbl & " SET pii_prov_last_name = pm.last_name, pii_prov_first_name = pm.first_name, pii_prov_mi = pm.middle_name "
        ' Statement 9 matches provider_mstr on the pii_provider_id seeded by statement 2, so it
        ' does not depend on statements 3 to 8.
        sCreate &= "FROM provider_mstr pm WHERE " & sTempTbl & ".pii_provider_id = pm.provider_id "

        sCreate = gcODBC.OracleUpdateStatementConversion(sCreate, "~")

        gacTransTS(9).Sql = sCreate

        ' Every DBMS receives a correlated subquery, as SQL Server rejects an aggregate in the SET
        ' list. It counts only page rows where delete_ind <> 'Y'. Rows with a NULL delete_ind
        ' also fail that test.
        If gcODBC.DBMS = Odbc.DBMSList.eMSSQL Then
            '04.02.08 - "Optimized" the SQL Query
            sCreate = "UPDATE " & sTempTbl & " "
            ' SUM over no matching rows yields NULL, so a document with no undeleted pages gets a
            ' NULL page_count, not 0.
            sCreate &= "SET page_count = (select sum(image_count) "
            sCreate &= "FROM page p "
            sCreate &= "WHERE document_id = " & sTempTbl & ".doc_document_id and delete_ind <> 'Y')"
            sCreate = gcODBC.OracleUpdateStatementConversion(sCreate, "~")

            gacTransTS(10).Sql = sCreate
        Else
            sCreate = "UPDATE " & sTempTbl & " "
            sCreate &= "SET page_count = (select sum(image_count) "
            sCreate &= "FROM page p "
            sCreate &= "WHERE document_id = " & sTempTbl & ".doc_document_id and delete_ind <> 'Y')"

            gacTransTS(10).Sql = sCreate
        End If

        ' Statement 11 fills practice_name from the practice ID seeded in statement 2.
        ' practice_name is the first sort key and the group-break column of the report.
        sCreate = "UPDATE " & sTempTbl & " SET practice_name = p.practice_name "
        sCreate &= "FROM practice p WHERE " & sTempTbl & ".pii_practice_id = p.practice_id"

        sCreate = gcODBC.OracleUpdateStatementConversion(sCreate, "~")

        gacTransTS(11).Sql = sCreate
        '04.02.08 - removed the additional temp table setup code

        '---------------------------------------------------------------------------------------------------------------
        ' Setup search criteria
        ' Search criteria can be set up by passing the correct procedure name
        '----------------------------------------------------------------------------------------------------------------
        ReDim gacFilterFields(6)
        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New MITAREXRptFilterFields
        Next

        ' Date Period 1
        With gacFilterFields(1)
            '04.02.08 - changed the SQLInfo value to remove the store number field/criteria
            .SQLInfo = " pii.create_timestamp "
            .DataType = eFieldTypes.giFT_DateRange
            .FormatString = "YYYYMMDD"
            ' The default range is the two quoted strings joined by "and". For example,
            ' '<YYYYMM>01' and the month-end string returned by MMGetReportMonthEnd, applied
            ' against pii.create_timestamp.
            .DefaultData = "'" & sBeginDate & "' and '" & sEndDate & "'"
            .CaptionInfo = "Date Signed"
            .SQLStatement = eFilterSQLStmt.geSecondarySQL
            .DateType = eDateType.giDT_Daily
        End With

        ' Filters 2 and 3 both join the PR table (sTempTbl3) on practice_id. Filter 2 matches
        ' pii.practice_id as secondary SQL, and filter 3 matches d.practice_id as ePreTbl.
        With gacFilterFields(2)
            .DataType = eFieldTypes.giFT_EmployeeLkUp
            .TabType = eTempTableTypes.ePR
            .SQLStatement = eFilterSQLStmt.geSecondarySQL
            .TempTableSQL = "AND pii.practice_id = " & sTempTbl3 & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(3)
            .DataType = eFieldTypes.giFT_EmployeeLkUp
            .TabType = eTempTableTypes.ePR
            .SQLStatement = eFilterSQLStmt.ePreTbl
            .TempTableSQL = "AND d.practice_id = " & sTempTbl3 & ".practice_id "
            .IncludeFilter = True
        End With

        ' Filters 4 and 5 restrict users through the CR and MO tables, matching user_id against
        ' pii.created_by and pii.modified_by.
        With gacFilterFields(4)
            .DataType = eFieldTypes.giFT_EmployeeLkUp
            .TabType = eTempTableTypes.eCR
            .SQLStatement = eFilterSQLStmt.geSecondarySQL
            .TempTableSQL = "AND pii.created_by = " & sTempTbl2 & ".user_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(5)
            .DataType = eFieldTypes.giFT_EmployeeLkUp
            .TabType = eTempTableTypes.eMO
            .SQLStatement = eFilterSQLStmt.geSecondarySQL
            .TempTableSQL = "AND pii.modified_by = " & sTempTbl4 & ".user_id"
            .IncludeFilter = True
        End With

        ' Filter 6 sets neither SQLInfo nor TempTableSQL, and its default data is the literal
        ' "none".
        With gacFilterFields(6)
            .DataType = eFieldTypes.giFT_MultiDrop
            .FormatString = Nothing
            .DefaultData = "none"
            .CaptionInfo = "Statuses"
            .SQLStatement = eFilterSQLStmt.geSecondarySQL
        End With


        '---------------------------------------------------------------------------------------------------------------
        ' Setup the report and the query
        '---------------------------------------------------------------------------------------------------------------
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()

            ' Setup report 1
            .Trans = "SELECT"
            ' The query reads only the working table, under the alias fin. Where is Nothing, so no
            ' WHERE clause is set here.
            .Table = sTempTbl & " fin "
            '04.02.08 - made changes to this select stmt to get rid of selecting store number, stock page indicator & page number
            .Columns = "practice_name, bat_description, bat_station_id, bat_status, doc_doc_number,doc_create_timestamp, doc_create_timestamp_tz, doc_modify_timestamp, doc_modify_timestamp_tz, "
            .Columns = .Columns & "pii_signoff_status, pii_source_product_id, pii_create_timestamp, doc_document_type, doc_created_first_name, doc_created_mi, "
            .Columns = .Columns & "doc_created_last_name, doc_modified_first_name, doc_modified_mi, doc_modified_last_name, pii_prov_first_name, pii_prov_mi, "
            .Columns = .Columns & "pii_prov_last_name, pii_created_first_name, pii_created_mi, pii_created_last_name, page_count, pii_practice_id, page_count "
            .Where = Nothing
            ' The sort keys are the FilterColumns of display columns 1, 2 and 6.
            .OrderBy = "ORDER BY practice_name, bat_description, doc_doc_number"
        End With

        '----------------------------------------------------------------------------------------------------------------
        ' Setup the report columns
        '----------------------------------------------------------------------------------------------------------------
        ReDim gacColumns(15)
        ' Each FilterColumn and SQLColumn below names a working-table column, so it must also
        ' appear in the SELECT column list above.
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
        Next

        ' Practice Name
        With gacColumns(1)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = eSortBreakColType.eGroupBreak
            ' Practice name is a group break that also starts a new page, and it has width 0.
            .PageBreak = True
            .ColumnGroupBy = True
            .ColumnAlias = 1240 '04.02.08
        End With

        ' Batch Description
        With gacColumns(2)
            .ColumnName = "Bch Name"
            .ColumnWidth = 146
            .FilterColumn = "bat_description"
            .FilterType = eFilterColType.geLookupChar
            .SortOrder = 1
            .FormatCol = eFormatColumn.ftNoFormat
            .ColumnAlias = 1758 '04.02.08
        End With

        'Station ID
        With gacColumns(3)
            .ColumnName = "Stat Id"
            .ColumnWidth = 146
            .FilterColumn = "bat_station_id"
            .SortOrder = 1
            .FormatCol = eFormatColumn.ftNoFormat
            .ColumnAlias = 1851 '04.02.08
        End With

        'Batch Status
        With gacColumns(4)
            .ColumnName = "Bch Status"
            .ColumnWidth = 120
            .FilterColumn = "bat_status"
            .FormatCol = eFormatColumn.ftNoFormat
            .ColumnAlias = 1844 '04.02.08
        End With

        'Document Type
        With gacColumns(5)
            .ColumnName = "Doc Type"
            .ColumnWidth = 146
            .FilterColumn = "doc_document_type"
            .FormatCol = eFormatColumn.ftNoFormat
            .ColumnAlias = 1915 '04.02.08
        End With

        'Document Number
        With gacColumns(6)
            .ColumnName = "Doc Nbr"
            .ColumnWidth = 76
            .ColumnAlign = eAlignConstants.eRightAlign
            .FilterColumn = "doc_doc_number"
            .FilterType = eFilterColType.geLookupChar
            .SortOrder = 3
            .FormatCol = eFormatColumn.ftNoFormat
            .ColumnAlias = 1848 '04.02.08
        End With

        ' Created By
        With gacColumns(7)
            .ColumnName = "Doc Crt By"
            .ColumnWidth = 146
            .FilterColumn = "doc_created_last_name, doc_created_first_name, doc_created_mi"
            ' FilterColumn lists the name parts last, first, middle, while SQLColumn lists them
            ' first, middle, last. SQLStatement "6" equals the gacTransTS index of the UPDATE that
            ' fills these columns. Columns 9 and 11 pair the same way with 7 and 9, so renumbering
            ' those statements breaks that match.
            .SQLColumn = "doc_created_first_name, doc_created_mi, doc_created_last_name"
            .FormatCol = eFormatColumn.esUserObjButton
            .SQLStatement = "6"
            .ColumnAlias = 202 '04.02.08
        End With

        'Created Date / Time
        With gacColumns(8)
            .ColumnName = "Doc Crt Dt"
            .ColumnWidth = 120
            .FilterColumn = "doc_create_timestamp, doc_create_timestamp_tz"
            .FormatCol = eFormatColumn.eTimeStamp
            .ColumnAlias = 1847 '04.02.08
        End With

        'Modified By
        With gacColumns(9)
            .ColumnName = "Doc Mod By"
            .ColumnWidth = 146
            .FilterColumn = "doc_modified_last_name, doc_modified_first_name, doc_modified_mi"
            .SQLColumn = "doc_modified_first_name, doc_modified_mi, doc_modified_last_name"
            .FormatCol = eFormatColumn.esUserObjButton
            .ColumnAlias = 204
            .SQLStatement = "7"
        End With

        'Modified Date/Time
        With gacColumns(10)
            .ColumnName = "Doc Mod Dt"
            .ColumnWidth = 120
            .FilterColumn = "doc_modify_timestamp, doc_modify_timestamp_tz"
            .FormatCol = eFormatColumn.eTimeStamp
            .ColumnAlias = 1845 '04.02.08
        End With

        ' Signing Provider
        With gacColumns(11)
            .ColumnName = "Signing Prov"
            .ColumnWidth = 146
            .FilterColumn = "pii_prov_last_name, pii_prov_first_name, pii_prov_mi"
            .SQLColumn = "pii_prov_first_name, pii_prov_mi, pii_prov_last_name"
            .FormatCol = eFormatColumn.esUserObjButton
            .ColumnAlias = 2110 '04.02.08
            .SQLStatement = "9"
        End With

        'No. of Pages
        With gacColumns(12)
            .ColumnName = "Pages"
            .ColumnWidth = 36
            .ColumnAlign = eAlignConstants.eRightAlign
            .FilterColumn = "page_count"
            ' Filters numerically on page_count, which is NULL for documents that statement 10
            ' found no undeleted pages for.
            .FilterType = eFilterColType.geLookupNumeric
            .SortOrder = 3
            .FormatCol = eFormatColumn.eWholeNumber
            .ColumnAlias = 1759 '04.02.08
        End With

        'Document Sign Off Status
        With gacColumns(13)
            .ColumnName = "Sign Off Stat"
            .ColumnWidth = 76
            .FilterColumn = "pii_signoff_status"
            .FormatCol = eFormatColumn.ftNoFormat
            .ColumnAlias = 2216 '04.02.08
        End With

        'Program Source
        With gacColumns(14)
            .ColumnName = "Prgm Src"
            .ColumnWidth = 76
            .FilterColumn = "pii_source_product_id"
            .FormatCol = eFormatColumn.ftNoFormat
            .ColumnAlias = 2215 '04.02.08
        End With

        'Hidden Column - Practice ID
        With gacColumns(15)
            .ColumnName = "Practice ID"
            .ColumnWidth = -1
            ' Width -1 with eHidden keeps the column out of view, while pii_practice_id is still
            ' selected by the query.
            .ColumnType = eSortBreakColType.eHidden
            .FilterColumn = "pii_practice_id"
            .ColumnAlias = 68 '04.02.08
        End With

    End Sub

End Module
