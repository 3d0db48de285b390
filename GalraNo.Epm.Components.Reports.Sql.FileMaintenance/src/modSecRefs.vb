' Builds the report definition for two secondary-reference listings: one over payer master rows
' and one over practice-specific payer rows. Each sub resets and refills the shared globals
' gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gacColumns and gcTrans. Every array
' is used from index 1, with slot 0 left empty. The SQL steps in gacTransTS create a temp table,
' fill it with an INSERT, then rewrite raw codes into display labels with UPDATEs. Columns name
' the step numbers that touch them, and filters name the INSERT step, so step numbers, column
' lists and temp table names must be changed together. Because the state is shared, the most
' recent call replaces the previous definition.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.App

Module modSecRefs
	
	''' <summary>
	''' Fills the globals for the payer-master variant: a 31-step SQL script over
	''' payer_mstr_sec_refs joined to payer_mstr, a payer filter, a form filter and seven display
	''' columns.
	''' </summary>
	Public Sub NGSetupPayerMstrSecRefs()
		' Any failure jumps to Err_, which reports the error and then falls back into Exit_.
		On Error GoTo Err_

        gacTempTbls = Nothing
        ' ReDim(3) gives indices 0 to 3, and only 1 to 3 are filled, one descriptor per temp table
        ' below.
        ReDim gacTempTbls(3)
        Dim LoopIndex As Short
        For LoopIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(LoopIndex) = New BelraVo
        Next
		' Each temp table name is fetched once and reused in the descriptor, the SQL text and the
		' filter fragments, so all three refer to the same table.
		Dim SRTempTable As String = gcReportMisc.GetRptTempTableName("SR")
		Dim PYTempTable As String = gcReportMisc.GetRptTempTableName("PY")
		Dim CFTempTable As String = gcReportMisc.GetRptTempTableName("CF")
		
        'Table Name
        With gacTempTbls(1)
            .TempTblName = SRTempTable
            .TempTblType = BelraVo.TableTypes.SELECTED_PAYER_MASTER_SECONDARY_REFS
            .TempTblAll = True
        End With

        'Table Name
        With gacTempTbls(2)
            .TempTblName = PYTempTable
            .TempTblType = BelraVo.TableTypes.SELECTED_PAYERS
            .TempTblAll = True
        End With

        'Table Name
        With gacTempTbls(3)
            .TempTblName = CFTempTable
            .TempTblType = BelraVo.TableTypes.SELECTED_CMS_1500_COLUMN_DEFINITIONS
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' gayFilterSQLType is sized to match gacTransTS, so each SQL step has exactly one entry,
        ' and the loop gives every step type 1.
        ReDim gacTransTS(31)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(31) 'Filter SQL Type

        For LoopIndex = 1 To UBound(gacTransTS)
            gacTransTS(LoopIndex) = New MITAREXTransTSType
            'Table Attributes
            gayFilterSQLType(LoopIndex) = 1
        Next

        'Create Temp Table 
        With gacTransTS(1)
            ' Step 1 wraps the column list in the database-specific CREATE prefix and on-commit
            ' suffix from gcODBC. The layout is shared with the practice variant, so practice_name
            ' and practice_id stay null here. Every column written by later steps or read by
            ' gcTrans.Columns has to be declared in this list.
            Dim lsSql As String = gcODBC.CreateTempTableConversion(SRTempTable, Nothing) & " ( payer_name char(50) not null, payer_id uniqueidentifier null, practice_name char(50) null, practice_id char(4) null, form_code varchar(10) null, prov_level char(20) null, seq char(1) null, qual char(50) null, data char(20) null, claim_type char(2) null, claim_type_desc varchar(200) null) " & gcODBC.CreateTempTableOnCommitPreserveRows
            .Sql = lsSql
        End With

        With gacTransTS(2)
            ' Step 2 loads one row per secondary reference whose payer_id matches a payer_mstr
            ' row, and references without a payer are dropped by the join. sr.form lands in
            ' form_code, which the later UPDATEs test. The filter fragments below are written
            ' against this statement's sr alias.
            Dim lsSql As String = "INSERT INTO " & SRTempTable & " ( payer_name, payer_id, form_code, prov_level, seq, qual, data, claim_type) "
            lsSql = lsSql & "SELECT p.payer_name, p.payer_id, sr.form, sr.prov_level, sr.seq, " & _
                    "sr.qual, sr.data, p.claim_type "
            lsSql = lsSql & "FROM payer_mstr_sec_refs sr, payer_mstr p "
            lsSql = lsSql & "WHERE p.payer_id = sr.payer_id "
            lsSql = lsSql & "ORDER BY p.payer_name"
	
            .Sql = lsSql
        End With
        With gacTransTS(3)
            ' Steps 3 to 8, 25, 27 and 29 to 31 replace the numeric provider level with a label,
            ' and some codes depend on the form. For example, prov_level '2' becomes '2310B
            ' Rendering' for form 1500 or ADA (step 4) and '2310A Attending' for UB92 (step 5). A
            ' code with no matching form, such as '7' on a 1500 form, keeps its digit.
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2010AA Billing" & "'" & " WHERE prov_level = '1'"
            .Sql = lsSql
        End With
        With gacTransTS(4)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310B Rendering" & "'" & " WHERE prov_level = '2' AND (form_code = '1500' or form_code = " & "'" & "ADA" & "'" & ")"
            .Sql = lsSql
        End With
        With gacTransTS(5)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310A Attending" & "'" & " WHERE prov_level = '2' AND form_code = " & "'" & "UB92" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(6)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310E Supervising" & "'" & " WHERE prov_level = '3'"
            .Sql = lsSql
        End With
        With gacTransTS(7)
            ' Code '4' is split three ways: 1500 here, UB92 in step 25 and ADA in step 27. A
            ' written label never equals a digit code, so no later step can match the same row
            ' again, and the order of the level steps does not change the result.
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310D Facility" & "'" & " WHERE prov_level = '4' AND form_code = '1500'"
            .Sql = lsSql
        End With
        With gacTransTS(8)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310A Referring" & "'" & " WHERE prov_level = '5' AND (form_code = '1500' or form_code = " & "'" & "ADA" & "'" & ")"
            .Sql = lsSql
        End With
        'Reassign Secondary Data Column Info (actual values substituted for look-up codes)
        With gacTransTS(9)
            ' Steps 9 to 24 map data codes '1' through '16' to labels, one code per step. The
            ' longest label, 'Phys Billing ID', is 15 characters, within the char(20) data column.
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Phys Billing ID" & "'" & " WHERE data = " & "'" & "1" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(10)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Group ID" & "'" & " WHERE data = " & "'" & "2" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(11)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Individual ID" & "'" & " WHERE data = " & "'" & "3" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(12)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Tax ID" & "'" & " WHERE data = " & "'" & "4" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(13)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "State Lic Nbr" & "'" & " WHERE data = " & "'" & "5" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(14)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Opt Clm Val 1" & "'" & " WHERE data = " & "'" & "6" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(15)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Opt Clm Val 2" & "'" & " WHERE data = " & "'" & "7" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(16)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Submitter ID" & "'" & " WHERE data = " & "'" & "8" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(17)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Field Loc 51" & "'" & " WHERE data = " & "'" & "9" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(18)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Prac Payer Val" & "'" & " WHERE data = " & "'" & "10" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(19)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Prov Site ID" & "'" & " WHERE data = " & "'" & "11" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(20)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Loc Site ID" & "'" & " WHERE data = " & "'" & "12" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(21)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Facility ID" & "'" & " WHERE data = " & "'" & "13" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(22)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "UPIN" & "'" & " WHERE data = " & "'" & "14" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(23)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Group Val" & "'" & " WHERE data = " & "'" & "15" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(24)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Loc Code" & "'" & " WHERE data = " & "'" & "16" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(25)
            ' Step 25 sits among the later steps but belongs to the prov_level group, which is why
            ' the Level column's step list includes it.
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310E Facility" & "'" & " WHERE prov_level = '4' AND form_code = " & "'" & "UB92" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(26)
            ' Step 26 replaces each qual code with its prov_sec_ref_qual description followed by
            ' the code in parentheses. GetDBConcat supplies the concatenation operator for the
            ' database in use, and the combined text has to fit the char(50) qual column. Codes
            ' with no matching code_tables row keep their original value, since UPDATE ... FROM
            ' touches only joined rows.
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET qual = ct.description " & gcODBC.GetDBConcat & " ' (' " & gcODBC.GetDBConcat & " ct.code " & gcODBC.GetDBConcat & " ')' FROM code_tables ct WHERE qual = ct.code and ct.code_type = 'prov_sec_ref_qual'"
            ' The UPDATE ... FROM text is passed through OracleUpdateStatementConversion with "~"
            ' before being stored as the step's SQL.
            .Sql = gcODBC.OracleUpdateStatementConversion(lsSql, "~")
        End With
        With gacTransTS(27)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310C Facility" & "'" & " WHERE prov_level = '4' AND form_code = '" & "ADA" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(28)
            ' Step 28 fills claim_type_desc, which the INSERT leaves null, from the claim_type
            ' code table. Claim types without an entry keep a null description.
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET claim_type_desc = ct.description FROM code_tables ct WHERE claim_type = ct.code and ct.code_type = 'claim_type'"
            .Sql = lsSql
        End With
        With gacTransTS(29)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310F Referring" & "'" & " WHERE prov_level = '7' AND form_code = '" & "UB92" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(30)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310C Other" & "'" & " WHERE prov_level = '5' AND form_code = '" & "UB92" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(31)
            ' Code '6' is mapped regardless of form. The label is exactly 20 characters, the full
            ' width of prov_level.
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2010BB Payer Billing" & "'" & " WHERE prov_level = '6'"
            .Sql = lsSql
        End With

        gacFilterFields = Nothing
        ' Two filter descriptors tie the user's payer and form selections, held in the PY and CF
        ' temp tables, to the script.
        ReDim gacFilterFields(2)
        For LoopIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(LoopIndex) = New MITAREXRptFilterFields
        Next

        'Create Payer Filter
        With gacFilterFields(1)
            .DataType = 21
            .TabType = CStr(BelraVo.TableTypes.SELECTED_PAYERS)
            ' SQLStatement 2 is the index of the INSERT step, and the fragment begins with AND and
            ' uses that statement's sr alias. Renumbering step 2 or renaming the alias must be
            ' matched here.
            .SQLStatement = 2
            .TempTableSQL = "AND sr.payer_id  = " & PYTempTable & ".payer_id"
            .IncludeFilter = True
        End With

        'Create Form Filter
        With gacFilterFields(2)
            .DataType = 21
            ' TabType holds the enum value converted to a string.
            .TabType = CStr(BelraVo.TableTypes.SELECTED_CMS_1500_COLUMN_DEFINITIONS)
            .SQLStatement = 2
            .TempTableSQL = "AND sr.form = " & CFTempTable & ".form_code"
        End With


        ' gcTrans is the final select over the filled temp table. Its column list runs in the same
        ' order as gacColumns and their FilterColumn names.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = SRTempTable
            .Columns = "payer_name, form_code, prov_level, seq, qual, data, claim_type_desc"
            .Where = Nothing
            ' Rows are ordered by payer name here, while the columns' SortOrder values run 1 to 4
            ' for payer, form, level and seq.
            .OrderBy = "order by payer_name"
        End With

        gacColumns = Nothing
        ' Seven columns, one per name in gcTrans.Columns. Each starts with FilterType 6, and the
        ' payer and form columns below switch to 1.
        ReDim gacColumns(7)
        For LoopIndex = 1 To UBound(gacColumns)
            gacColumns(LoopIndex) = New MITAREXReportColumns
            gacColumns(LoopIndex).FilterType = 6
        Next

		' The With target is evaluated once on entry, so raising ColIndex inside a block, as the
		' later columns do, still leaves every remaining property of that block on the same
		' column.
		Dim ColIndex As Short = 1
		
		'1 - Payer Name
		With gacColumns(ColIndex)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SortOrder = 1
            .ColumnGroupBy = True
            .EmptyText = "<Unknown Payer>"
            .ColumnAlias = 579
            .FilterType = 1
		End With
		ColIndex = ColIndex + 1
		
        '2 - Form
        With gacColumns(ColIndex)
            .ColumnName = "Form"
            .ColumnWidth = 53
            .FilterColumn = "form_code"
            .ColumnGroupBy = True
            .ColumnAlias = 1302
            .FilterType = 1
            ColIndex = ColIndex + 1
            ' This still lands on the Form column even though ColIndex has already moved to the
            ' next slot.
            .SortOrder = 2
        End With

        'Create Prov_Level Column
        With gacColumns(ColIndex)
            .ColumnName = "Level"
            .ColumnWidth = 93
            .FilterColumn = "prov_level"
            .ColumnAlias = 1670
            ColIndex = ColIndex + 1
            .SortOrder = 3
            ' Lists the gacTransTS steps that rewrite prov_level. Adding, removing or renumbering
            ' a level step means updating this list.
            .SQLStatement = "3,4,5,6,7,8,25,27,29,30,31"
        End With

        'Create Seq Column
        With gacColumns(ColIndex)
            .ColumnName = "Seq"
            .ColumnWidth = 24
            .FilterColumn = "seq"
            .ColumnAlias = 1610
            ColIndex = ColIndex + 1
            .SortOrder = 4
        End With

        'Create Qual Column
        With gacColumns(ColIndex)
            .ColumnName = "Qual"
            .ColumnWidth = 146
            .FilterColumn = "qual"
            .ColumnAlias = 1611
            ' Step 26 is the only step that rewrites qual.
            .SQLStatement = "26"
            ColIndex = ColIndex + 1
        End With

        'Create Data Column
        With gacColumns(ColIndex)
            .ColumnName = "Data"
            .ColumnWidth = 146
            .FilterColumn = "data"
            .ColumnAlias = 1612
            ' Steps 9 through 24 are the sixteen data-code translations.
            .SQLStatement = "9,10,11,12,13,14,15,16,17,18,19,20,21,22,23,24"
            ColIndex = ColIndex + 1
        End With

        'Create Claim Type Column - Insurance
        With gacColumns(ColIndex)
            .ColumnName = "Claim Type"
            .ColumnWidth = 93
            ' Shows the description filled by step 28; the raw claim_type code is not among the
            ' selected columns.
            .FilterColumn = "claim_type_desc"
            .ColumnAlias = 702
            ColIndex = ColIndex + 1
        End With
		
' Reached on success as well as after Err_, so ReRaiseError runs in both cases. The error path
' first reports through MMErrorMsg with the module and sub names.
Exit_:
        gcMisc.ReRaiseError()
        Exit Sub
Err_:
        gcMisc.MMErrorMsg(Err, "modSecRefs", "NGSetupPayerMstrSecRefs")
        GoTo Exit_
	End Sub
	
    ''' <summary>
    ''' Fills the globals for the practice variant. It uses the same temp table layout and
    ''' code-to-label steps, but loads from practice_payers_sec_refs joined to practice as well, and
    ''' adds a practice filter and a leading practice column.
    ''' </summary>
    Public Sub NGSetupPayerPracSecRefs()
        On Error GoTo Err_

        gacTempTbls = Nothing
        ' Four descriptors, with the practice selection table added. It is the only descriptor in
        ' either sub with TempTblAll set to False.
        ReDim gacTempTbls(4)
        Dim LoopIndex As Short
        For LoopIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(LoopIndex) = New BelraVo
        Next
        Dim SRTempTable As String = gcReportMisc.GetRptTempTableName("SR")
        Dim PRTempTable As String = gcReportMisc.GetRptTempTableName("PR")
        Dim PYTempTable As String = gcReportMisc.GetRptTempTableName("PY")
        Dim CFTempTable As String = gcReportMisc.GetRptTempTableName("CF")

        'Table Name
        With gacTempTbls(1)
            .TempTblName = SRTempTable
            .TempTblType = BelraVo.TableTypes.SELECTED_PAYER_MASTER_SECONDARY_REFS
            .TempTblAll = True
        End With

        'Table Name
        With gacTempTbls(2)
            .TempTblName = PRTempTable
            .TempTblType = BelraVo.TableTypes.SELECTED_PRACTICES
            .TempTblAll = False
        End With

        'Table Name
        With gacTempTbls(3)
            .TempTblName = PYTempTable
            .TempTblType = BelraVo.TableTypes.SELECTED_PAYERS
            .TempTblAll = True
        End With

        'Table Name
        With gacTempTbls(4)
            .TempTblName = CFTempTable
            .TempTblType = BelraVo.TableTypes.SELECTED_CMS_1500_COLUMN_DEFINITIONS
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ReDim gacTransTS(31)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(31) 'Filter SQL Type

        For LoopIndex = 1 To UBound(gacTransTS)
            gacTransTS(LoopIndex) = New MITAREXTransTSType
            'Table Attributes
            gayFilterSQLType(LoopIndex) = 1
        Next

        'Create Temp Table 
        With gacTransTS(1)
            ' Same layout as the payer-master script, but here the INSERT fills practice_name and
            ' practice_id.
            Dim lsSql As String = gcODBC.CreateTempTableConversion(SRTempTable, Nothing) & " ( payer_name char(50) not null, payer_id uniqueidentifier null, practice_name char(50) null, practice_id char(4) null, form_code varchar(10) null, prov_level char(20) null, seq char(1) null, qual char(50) null, data char(20) null, claim_type char(2) null, claim_type_desc varchar(200) null) " & gcODBC.CreateTempTableOnCommitPreserveRows
            .Sql = lsSql
        End With

        With gacTransTS(2)
            Dim lsSql As String = "INSERT INTO " & SRTempTable & " ( payer_name, payer_id, practice_name, practice_id, form_code, prov_level, seq, qual, data, claim_type) "
            lsSql = lsSql & "SELECT p.payer_name, p.payer_id, pr.practice_name, pr.practice_id, sr.form, sr.prov_level, sr.seq, " & _
                    "sr.qual, sr.data, p.claim_type "
            ' A row needs both a matching payer and a matching practice. A reference whose
            ' practice_id has no practice row is dropped.
            lsSql = lsSql & "FROM practice_payers_sec_refs sr, payer_mstr p, practice pr "
            lsSql = lsSql & "WHERE p.payer_id = sr.payer_id "
            lsSql = lsSql & "AND pr.practice_id = sr.practice_id "
            lsSql = lsSql & "ORDER BY pr.practice_name"

            .Sql = lsSql
        End With
        ' Steps 3 to 31 match NGSetupPayerMstrSecRefs one for one, so both subs' column step lists
        ' carry the same numbers.
        With gacTransTS(3)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2010AA Billing" & "'" & " WHERE prov_level = '1'"
            .Sql = lsSql
        End With
        With gacTransTS(4)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310B Rendering" & "'" & " WHERE prov_level = '2' AND (form_code = '1500' or form_code = " & "'" & "ADA" & "'" & ")"
            .Sql = lsSql
        End With
        With gacTransTS(5)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310A Attending" & "'" & " WHERE prov_level = '2' AND form_code = " & "'" & "UB92" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(6)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310E Supervising" & "'" & " WHERE prov_level = '3'"
            .Sql = lsSql
        End With
        With gacTransTS(7)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310D Facility" & "'" & " WHERE prov_level = '4' AND form_code = '1500'"
            .Sql = lsSql
        End With
        With gacTransTS(8)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310A Referring" & "'" & " WHERE prov_level = '5' AND (form_code = '1500' or form_code = " & "'" & "ADA" & "'" & ")"
            .Sql = lsSql
        End With
        'Reassign Secondary Data Column Info (actual values substituted for look-up codes)
        With gacTransTS(9)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Phys Billing ID" & "'" & " WHERE data = " & "'" & "1" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(10)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Group ID" & "'" & " WHERE data = " & "'" & "2" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(11)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Individual ID" & "'" & " WHERE data = " & "'" & "3" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(12)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Tax ID" & "'" & " WHERE data = " & "'" & "4" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(13)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "State Lic Nbr" & "'" & " WHERE data = " & "'" & "5" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(14)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Opt Clm Val 1" & "'" & " WHERE data = " & "'" & "6" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(15)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Opt Clm Val 2" & "'" & " WHERE data = " & "'" & "7" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(16)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Submitter ID" & "'" & " WHERE data = " & "'" & "8" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(17)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Field Loc 51" & "'" & " WHERE data = " & "'" & "9" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(18)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Prac Payer Val" & "'" & " WHERE data = " & "'" & "10" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(19)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Prov Site ID" & "'" & " WHERE data = " & "'" & "11" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(20)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Loc Site ID" & "'" & " WHERE data = " & "'" & "12" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(21)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Facility ID" & "'" & " WHERE data = " & "'" & "13" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(22)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "UPIN" & "'" & " WHERE data = " & "'" & "14" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(23)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Group Val" & "'" & " WHERE data = " & "'" & "15" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(24)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET data = " & "'" & "Loc Code" & "'" & " WHERE data = " & "'" & "16" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(25)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310E Facility" & "'" & " WHERE prov_level = '4' AND form_code = " & "'" & "UB92" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(26)
            ' Same qual rewrite as step 26 of the payer-master script, including the Oracle
            ' conversion of the stored text.
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET qual = ct.description " & gcODBC.GetDBConcat & " ' (' " & gcODBC.GetDBConcat & " ct.code " & gcODBC.GetDBConcat & " ')' FROM code_tables ct WHERE qual = ct.code AND ct.code_type = 'prov_sec_ref_qual'"
            .Sql = gcODBC.OracleUpdateStatementConversion(lsSql, "~")
        End With
        With gacTransTS(27)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310C Facility" & "'" & " WHERE prov_level = '4' AND form_code = '" & "ADA" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(28)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET claim_type_desc = ct.description FROM code_tables ct WHERE claim_type = ct.code and ct.code_type = 'claim_type'"
            .Sql = lsSql
        End With
        With gacTransTS(29)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310F Referring" & "'" & " WHERE prov_level = '7' AND form_code = '" & "UB92" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(30)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2310C Other" & "'" & " WHERE prov_level = '5' AND form_code = '" & "UB92" & "'"
            .Sql = lsSql
        End With
        With gacTransTS(31)
            Dim lsSql As String = "UPDATE " & SRTempTable & " SET prov_level = " & "'" & "2010BB Payer Billing" & "'" & " WHERE prov_level = '6'"
            .Sql = lsSql
        End With

        gacFilterFields = Nothing
        ' Three filters: practice first, then payer and form. All point at INSERT step 2.
        ReDim gacFilterFields(3)
        For LoopIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(LoopIndex) = New MITAREXRptFilterFields
        Next

        'Create Practice Filters
        With gacFilterFields(1)
            .DataType = 21
            .TabType = CStr(BelraVo.TableTypes.SELECTED_PRACTICES)
            .SQLStatement = 2
            ' Extends the step 2 WHERE clause through the sr alias, matching practice_id against
            ' the practice selection table.
            .TempTableSQL = "AND sr.practice_id = " & PRTempTable & ".practice_id"
            .IncludeFilter = True
        End With

        'Create Payer Setup Filter
        With gacFilterFields(2)
            .DataType = 21
            .TabType = CStr(BelraVo.TableTypes.SELECTED_PAYERS)
            .SQLStatement = 2
            .TempTableSQL = "AND sr.payer_id  = " & PYTempTable & ".payer_id"
            .IncludeFilter = True
        End With

        'Create Form Filter
        With gacFilterFields(3)
            .DataType = 21
            .TabType = CStr(BelraVo.TableTypes.SELECTED_CMS_1500_COLUMN_DEFINITIONS)
            .SQLStatement = 2
            .TempTableSQL = "AND sr.form = " & CFTempTable & ".form_code"
        End With


        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = SRTempTable
            ' Eight names in the same order as the eight columns below, with practice_name first.
            .Columns = "practice_name, payer_name, form_code, prov_level, seq, qual, data, claim_type_desc"
            .Where = Nothing
            ' The select orders by payer_name, while column SortOrder values 1 to 5 run practice,
            ' payer, form, level and seq.
            .OrderBy = "order by payer_name"
        End With

        gacColumns = Nothing
        ' Unlike the payer-master sub, this loop does not preset FilterType.
        ReDim gacColumns(8)
        For LoopIndex = 1 To UBound(gacColumns)
            gacColumns(LoopIndex) = New MITAREXReportColumns
        Next


        Dim ColIndex As Short = 1
		'1 - Practice Name
		With gacColumns(ColIndex)
            .ColumnName = "Prac Name"
            .ColumnWidth = 146
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnGroupBy = True
            .EmptyText = "<Enterprise>"
            .ColumnAlias = 1
            ColIndex = ColIndex + 1
		End With
		
		'2 - Payer Name
		With gacColumns(ColIndex)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SortOrder = 2
            .ColumnGroupBy = True
            .EmptyText = "<Unknown Payer>"
            .ColumnAlias = 579
            ColIndex = ColIndex + 1
        End With

        '3 - Form
        With gacColumns(ColIndex)
            .ColumnName = "Form"
            .ColumnWidth = 53
            .FilterColumn = "form_code"
            .ColumnGroupBy = True
            .ColumnAlias = 1406
            ColIndex = ColIndex + 1
            .SortOrder = 3
        End With

        'Create Prov_Level Column
        With gacColumns(ColIndex)
            .ColumnName = "Level"
            .ColumnWidth = 93
            .FilterColumn = "prov_level"
            ' ColIndex moves before ColumnAlias and SortOrder are set, yet both still apply to the
            ' Level column because the With target was fixed on entry.
            ColIndex = ColIndex + 1
            .ColumnAlias = 1609
            .SortOrder = 4
            ' Same prov_level step list as the payer-master variant, valid because the step
            ' numbering is identical.
            .SQLStatement = "3,4,5,6,7,8,25,27,29,30,31"
        End With

        'Create Seq Column
        With gacColumns(ColIndex)
            .ColumnName = "Seq"
            .ColumnWidth = 24
            .FilterColumn = "seq"
            .ColumnAlias = 1610
            ColIndex = ColIndex + 1
            .SortOrder = 5
        End With

        'Create Qual Column
        With gacColumns(ColIndex)
            .ColumnName = "Qual"
            .ColumnWidth = 146
            .FilterColumn = "qual"
            .ColumnAlias = 1611
            .SQLStatement = "26"
            ColIndex = ColIndex + 1
        End With

        'Create Data Column
        With gacColumns(ColIndex)
            .ColumnName = "Data"
            .ColumnWidth = 146
            .FilterColumn = "data"
            .ColumnAlias = 1612
            ' The sixteen data translation steps, 9 through 24.
            .SQLStatement = "9,10,11,12,13,14,15,16,17,18,19,20,21,22,23,24"
            ColIndex = ColIndex + 1
        End With

        'Create Claim Type Column - Insurance
        With gacColumns(ColIndex)
            .ColumnName = "Claim Type"
            .ColumnWidth = 93
            ' Shows the claim type description written by step 28.
            .FilterColumn = "claim_type_desc"
            .ColumnAlias = 702
            ColIndex = ColIndex + 1
        End With

' As in the payer-master sub, both the success path and the Err_ path end here with ReRaiseError.
Exit_:
        gcMisc.ReRaiseError()
        Exit Sub
Err_:
        gcMisc.MMErrorMsg(Err, "modSecRefs", "NGSetupPayerPracSecRefs")
        GoTo Exit_
    End Sub
End Module
