' Builds the queries and report layout for a batch-posting transaction report, storing them in
' shared report globals without running any SQL. A single temp table is registered, and then a
' numbered array of statements is filled in. Slot 1 creates the table and slot 2 inserts the
' batch's transactions. Slots 3 to 12 are UPDATEs that fill in columns the insert left null, so
' they rely on running after it and in index order. The routine then defines one source-type
' filter, the final select and sort over the temp table, and the report columns, whose count
' depends on an enterprise preference.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Client.Reports
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App

''' <summary>
''' Keeps no state of its own; its single routine writes into gacTempTbls, gacTransTS,
''' gayFilterSQLType, gacFilterFields, gcTrans and gacColumns.
''' </summary>
Module modBatchPost
	
    ''' <summary>
    ''' The arguments are only read here. A non-empty sSubBatchNbr selects a single batch inside a
    ''' batch group. Otherwise bEntGrouping selects an enterprise batch grouping instead of a
    ''' practice batch group, and an empty sPracID falls back to the current practice.
    ''' </summary>
    Public Sub NGSetupBatchPosting(ByRef sBatchNbr As String, ByRef sBatchDate As String, ByRef sSubBatchNbr As String, ByRef bEntGrouping As Boolean, Optional ByVal sPracID As String = Nothing)
		'******************************************************************
		'Desc: This procedure will set up the queries that are needed
		'    to pull out the transactions for the given Batch.
		'Parameters:
		'   ByRef sBatchNbr, ByRef sBatchDate, ByRef sSubBatchNbr as strings
		'Returns: Nothing
		'
		'Modification history:
		'
		' Date      Reason
		' 04/21/05  Modified for ODBC and VSI
		' 09/09/05  TIR #78251 - On the msia create and insert statements, added
		'              the transaction notes column.
		'******************************************************************
		
		Dim sSQL As String
		' Loop counter shared by every array-initialisation loop below.
		Dim lNbrTran As Integer
		Dim sTempTableName As String
		
		'Initialize the gacTempTbls structure
		gacTempTbls = Nothing
        ' ReDim (1) creates indexes 0 and 1, but the loop below fills only index 1. All arrays in
        ' this routine are used from index 1, and index 0 is left unset.
        ReDim gacTempTbls(1)
		For lNbrTran = 1 To UBound(gacTempTbls)
            gacTempTbls(lNbrTran) = New BelraVo
		Next lNbrTran
		
		'Set up the event posting temp table
		sTempTableName = gcReportMisc.GetRptTempTableName("BP")
		
		' The only temp table for the report; its name is built from the "BP" prefix just above.
		With gacTempTbls(1)
			.TempTblName = sTempTableName
			.TempTblType = gcCOMMONTEMP
			.TempTblAll = True
		End With
		
		'Initialize the transactions structure
		gacTransTS = Nothing
		' gacTransTS and gayFilterSQLType are sized together so that each statement slot from 1 to
		' 14 has a matching filter type. Every slot starts out as gcsFROM.
		ReDim gacTransTS(14)
		ReDim gayFilterSQLType(14)
		For lNbrTran = 1 To UBound(gacTransTS)
            gacTransTS(lNbrTran) = New MITAREXTransTSType
			gayFilterSQLType(lNbrTran) = gcsFROM
		Next lNbrTran
		
        ' The column order here must match the SELECT lists of both INSERTs, because they insert
        ' without a column list and map by position (35 columns). Columns seeded as null or 'N' in
        ' those inserts are filled by slots 3 to 12.
        sSQL = gcODBC.CreateTempTableConversion(sTempTableName, vbNullString) & "(practice_id char(4) not null, batch_group_nbr char(4) null, batch_group_date char(8) null, batch_group_desc varchar(80) null, batch_nbr char(4) null, batch_date char(8) null, batch_desc varchar(80) null, location_id uniqueidentifier null,location_name varchar(40) null,tran_date datetime null, source_type char(1) null, source_type_name varchar(30) null, source_id uniqueidentifier null, name varchar(150) null, person_id uniqueidentifier null, tran_code_name varchar(40) null, type char(1) null, type_desc varchar(30) null, tran_amt numeric(19,2) null, payer_id uniqueidentifier null, payer_name varchar(40) null, tracking_desc_40 varchar(80) null, batch_item_nbr numeric(9) null, closing_date char(8) null, source_nbr numeric null, trans_id uniqueidentifier null, image_ind char(1) null, practice_name varchar(40) null, ent_batch_nbr char(4) null, ent_batch_date char(8) null, transaction_notes varchar(8000) null,trans_batch_category_id uniqueidentifier null, trans_batch_category VARCHAR(100) null, reconciled_ind char(1) null, optik_batch_ind char(1) null) " & gcODBC.CreateTempTableOnCommitPreserveRows
		gacTransTS(1).Sql = sSQL
		' An empty sub batch number means the whole batch group (or enterprise grouping) is
		' reported. Any other value limits the insert to that one batch.
		If sSubBatchNbr = vbNullString Then
			' code_tables is comma-joined and matched in the WHERE clause on source_type with
			' code_type 'sys_source'. A transaction whose source_type has no such code therefore
			' produces no row. This branch uses DISTINCT; the sub-batch insert does not.
			sSQL = "INSERT into " & sTempTableName & " " & "SELECT DISTINCT bg.practice_id, bg.batch_group_nbr, bg.batch_group_date, bg.description, bt.Batch_Nbr, bt.Batch_Date, bt.description,null,null,tr.Tran_Date, tr.source_type, ct.description, tr.Source_ID, null, tr.person_id, TCM.description, tr.type, null, tr.Tran_Amt, tr.payer_id, pp.payer_name, tr.tracking_desc_40, tr.batch_item_nbr, tr.closing_date, null, tr.trans_id, 'N', p.practice_name, bt.ent_batch_nbr, bt.ent_batch_date, tr.transaction_notes,bt.trans_batch_category_id,null,tr.reconciled_ind, bt.optik_batch_ind  " & "FROM batch_groups bg, batches bt, transactions tr LEFT JOIN tran_code_mstr TCM ON(tr.tran_code_id = TCM.tran_code_id) LEFT JOIN person_payer pp ON (tr.person_payer_id = pp.person_payer_id) LEFT JOIN practice p on tr.practice_id = p.practice_id, code_tables ct "
			
			' Builds one of three filters. It matches a practice batch group for the given
			' practice or for the current practice, or, with enterprise grouping, it matches
			' bg.ent_batch_nbr and ent_batch_date across the current enterprise. Caller values
			' have single quotes doubled before being placed in the literal.
			If Not bEntGrouping Then
				If Len(sPracID) > 0 Then
					sSQL = sSQL & "WHERE (bg.practice_id = '" & Replace(sPracID, "'", "''") & "') AND bg.batch_group_nbr = '" & Replace(sBatchNbr, "'", "''") & "' AND bg.batch_group_date = '" & Replace(sBatchDate, "'", "''") & "' AND bg.practice_id = bt.practice_id and bg.batch_group_nbr = bt.batch_group_nbr AND bg.batch_group_date = bt.batch_group_date AND bt.practice_id = tr.practice_id AND bt.batch_nbr = tr.batch_nbr AND bt.batch_date = tr.batch_date AND (tr.source_type = CT.code and CT.code_type = 'sys_source')"
				Else
					sSQL = sSQL & "WHERE (bg.practice_id = '" & gcMisc.PracticeID & "') AND bg.batch_group_nbr = '" & Replace(sBatchNbr, "'", "''") & "' AND bg.batch_group_date = '" & Replace(sBatchDate, "'", "''") & "' AND bg.practice_id = bt.practice_id and bg.batch_group_nbr = bt.batch_group_nbr AND bg.batch_group_date = bt.batch_group_date AND bt.practice_id = tr.practice_id AND bt.batch_nbr = tr.batch_nbr AND bt.batch_date = tr.batch_date AND (tr.source_type = CT.code and CT.code_type = 'sys_source')"
				End If
			Else
				sSQL = sSQL & "WHERE (bg.enterprise_id = '" & gcMisc.EnterpriseID & "') AND bg.ent_batch_nbr = '" & Replace(sBatchNbr, "'", "''") & "' AND bg.ent_batch_date = '" & Replace(sBatchDate, "'", "''") & "' AND bg.practice_id = bt.practice_id and bg.batch_group_nbr = bt.batch_group_nbr AND bg.batch_group_date = bt.batch_group_date AND bt.practice_id = tr.practice_id AND bt.batch_nbr = tr.batch_nbr AND bt.batch_date = tr.batch_date AND (tr.source_type = CT.code and CT.code_type = 'sys_source')"
			End If
			gacTransTS(2).Sql = sSQL
		Else 'sub batch
			' The sub-batch path ignores bEntGrouping and is always scoped to one practice. IIf
			' picks sPracID when it has text (for example "0001" gives '0001'); otherwise it uses
			' gcMisc.PracticeID.
			sSQL = "INSERT into " & sTempTableName & " " & "SELECT bg.practice_id, bg.batch_group_nbr, bg.batch_group_date, bg.description, bt.Batch_Nbr, bt.Batch_Date, bt.description, null, null,tr.Tran_Date, tr.source_type, ct.description, tr.Source_ID, null, tr.person_id, TCM.description, tr.type, null, tr.Tran_Amt, tr.payer_id, pp.payer_name, tr.tracking_desc_40, tr.batch_item_nbr, tr.closing_date, null, tr.trans_id, 'N', p.practice_name, bt.ent_batch_nbr, bt.ent_batch_date, tr.transaction_notes,bt.trans_batch_category_id,null, tr.reconciled_ind, bt.optik_batch_ind  "
			sSQL = sSQL & "FROM batch_groups bg, batches bt, transactions tr LEFT JOIN tran_code_mstr TCM ON(tr.tran_code_id = TCM.tran_code_id) LEFT JOIN person_payer pp ON (tr.person_payer_id = pp.person_payer_id) LEFT JOIN practice p on tr.practice_id = p.practice_id, code_tables ct "
			sSQL = sSQL & "WHERE (bg.practice_id = '" & IIf(Len(sPracID) > 0, Replace(sPracID, "'", "''"), gcMisc.PracticeID) & "') AND bg.batch_group_nbr = '" & Replace(sBatchNbr, "'", "''") & "' AND bg.batch_group_date = '" & Replace(sBatchDate, "'", "''") & "' AND bt.batch_nbr = '" & Replace(sSubBatchNbr, "'", "''") & "' AND bg.practice_id = bt.practice_id and bg.batch_group_nbr = bt.batch_group_nbr AND bg.batch_group_date = bt.batch_group_date AND bt.practice_id = tr.practice_id AND bt.batch_nbr = tr.batch_nbr AND bt.batch_date = tr.batch_date AND (tr.source_type = CT.code and CT.code_type = 'sys_source')"
			gacTransTS(2).Sql = sSQL
		End If
		
		'Get name of patient for enc
		sSQL = "UPDATE " & sTempTableName & " "
        ' Builds "last, first middle" for encounter ('V') rows, with each part wrapped in isnull
        ' so that a missing part does not null the whole name. GetDBConcat supplies the
        ' concatenation operator. For example, Doe, Jane and a null middle name give "Doe, Jane ".
        sSQL = sSQL & "SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(per.middle_name,'') "
		sSQL = sSQL & "FROM person per "
		sSQL = sSQL & "WHERE " & sTempTableName & ".source_type = 'V' and " & sTempTableName & ".person_id = per.person_id"
        ' '~' is passed as the marker that these UPDATE texts place between SET assignments. Every
        ' UPDATE with a FROM clause goes through this conversion.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(3).Sql = sSQL
		
		'Get name of bill patient
		sSQL = "UPDATE " & sTempTableName & " "
		' Invoice ('I') rows get the employer name and the invoice number only when the account
		' guarantor type is 'E'. Invoice rows with other guarantor types get no name from any
		' slot.
		sSQL = sSQL & "SET name = emp.name~ source_nbr = inv.invoice_nbr "
		sSQL = sSQL & "FROM invoices inv, accounts ac, employer_mstr emp "
		sSQL = sSQL & "WHERE " & sTempTableName & ".source_type = 'I' and " & sTempTableName & ".practice_id = inv.practice_id and " & sTempTableName & ".source_id = inv.invoice_id and inv.practice_id = ac.practice_id and inv.acct_id = ac.acct_id and ac.guar_type = 'E' and ac.guar_id = emp.employer_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(4).Sql = sSQL
		
		sSQL = "UPDATE " & sTempTableName & " "
        ' Account rows of source type 'A' or 'B' with a person guarantor (guar_type 'P') get the
        ' person's formatted name and the account number. Slot 6 covers the same source types with
        ' employer guarantors.
        sSQL = sSQL & "SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(per.middle_name,'')~ source_nbr = ac.acct_nbr "
		sSQL = sSQL & "FROM accounts ac, person per "
		sSQL = sSQL & "WHERE " & sTempTableName & ".source_type IN ('A', 'B') and " & sTempTableName & ".practice_id = ac.practice_id and " & sTempTableName & ".source_id = ac.acct_id and ac.guar_type = 'P' and ac.guar_id = per.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(5).Sql = sSQL
		
		'Get name of bill patient
		sSQL = "UPDATE " & sTempTableName & " "
		sSQL = sSQL & "SET name = em.name~ source_nbr = ac.acct_nbr "
		sSQL = sSQL & "FROM accounts ac, employer_mstr em "
		sSQL = sSQL & "WHERE " & sTempTableName & ".source_type IN ('A', 'B') and " & sTempTableName & ".practice_id = ac.practice_id and " & sTempTableName & ".source_id = ac.acct_id and ac.guar_type = 'E' and ac.guar_id = em.employer_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(6).Sql = sSQL
		
		'Update payer name with default _enterprisename if not exists
		sSQL = "UPDATE " & sTempTableName & " "
		' Encounter rows with no payer show the enterprise name preference instead, with its
		' quotes escaped. This UPDATE has no FROM clause and so skips the conversion.
		sSQL = sSQL & "SET payer_name = '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.c_enterprisename, False)) & "' "
		sSQL = sSQL & "WHERE " & sTempTableName & ".payer_id is null and source_type = 'V'"
		gacTransTS(7).Sql = sSQL
		
		'Update type table with type_desc
		sSQL = "UPDATE " & sTempTableName & " "
		sSQL = sSQL & "SET type_desc = ct.description "
		sSQL = sSQL & "FROM code_tables ct "
		' type_desc becomes the first sort key and the grouped "Type" column. Rows whose type has
		' no 'sys_tran_f' code keep a null type_desc.
		sSQL = sSQL & "WHERE " & sTempTableName & ".type = ct.code and ct.code_type = 'sys_tran_f'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(8).Sql = sSQL
		
		'Update batch table with Enc location_id
		sSQL = "UPDATE " & sTempTableName & " "
		' Also sets location_id, which slot 11 later joins on to get the location name, so this
		' slot must stay ahead of it.
		sSQL = sSQL & "SET source_nbr = pe.enc_nbr~location_id = pe.location_id "
		sSQL = sSQL & "FROM patient_encounter pe "
		sSQL = sSQL & "WHERE " & sTempTableName & ".source_id = pe.enc_id and " & sTempTableName & ".source_type = 'V'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(9).Sql = sSQL
		
		'Update trans table if image - y is there
		sSQL = "UPDATE " & sTempTableName & " "
		' The flag is set to 'Y' when at least one index_value row exists for the transaction;
		' otherwise the 'N' seeded by the insert stays. With no FROM clause, no conversion is
		' applied.
		sSQL = sSQL & "SET image_ind = 'Y' where trans_id in (select " & sTempTableName & ".trans_id from " & sTempTableName & " JOIN index_value IV ON " & sTempTableName & ".trans_id = iv.trans_id)"
		gacTransTS(10).Sql = sSQL
		
		'Update batch table with Enc location_name
		sSQL = "UPDATE " & sTempTableName & " "
		sSQL = sSQL & "SET location_name = lmstr.location_name "
		sSQL = sSQL & "FROM location_mstr lmstr "
		sSQL = sSQL & "WHERE " & sTempTableName & ".location_id = lmstr.location_id and " & sTempTableName & ".source_type = 'V'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(11).Sql = sSQL
		
		' Resolves the category id copied from batches into its description from mstr_lists. The
		' matching report column exists only when the category preference is set.
		sSQL = "UPDATE " & sTempTableName & " SET trans_batch_category = ml.mstr_list_item_desc "
		sSQL = sSQL & "FROM mstr_lists ml "
		sSQL = sSQL & "WHERE " & sTempTableName & ".trans_batch_category_id = ml.mstr_list_item_id and ml.mstr_list_type = 'trans_batch_category'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(12).Sql = sSQL
		
		'******************* GLOBAL TRANSACTIONS *******************
		'Initialize the gacFilterFields structure
		gacFilterFields = Nothing
		' Only index 1 is used, for the single filter field below.
		ReDim gacFilterFields(1)
		For lNbrTran = 1 To UBound(gacFilterFields)
            gacFilterFields(lNbrTran) = New MITAREXRptFilterFields
		Next lNbrTran
		
		With gacFilterFields(1)
			' SQLInfo followed by DefaultData reads " and tr.source_type in ('V','I','A','B')". It
			' relies on the tr alias that both INSERT statements give to transactions.
			.SQLInfo = " and tr.source_type in"
			.DataType = gcSTRINGDT
			.FormatString = vbNullString
			.DefaultData = "('V','I','A','B')"
			.CaptionInfo = "Transaction Type"
			.SQLStatement = gcsWHERE
		End With
		
		'Selection of which transactions and in what sort order
		gcTrans = New MITAREXTransType
		' Defines the final read of the temp table. Its sort runs by type description, then batch,
		' batch date and item number within a batch.
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = sTempTableName
			.Columns = "type_desc, batch_group_nbr, batch_group_date, batch_group_desc, batch_nbr, batch_date, batch_desc, closing_date, tran_date, source_type_name, source_type, source_nbr, name, tran_code_name, tran_amt, payer_name, tracking_desc_40, transaction_notes, batch_item_nbr, source_type, source_id, trans_id, image_ind,location_name"
			.OrderBy = "order by type_desc, batch_nbr, batch_date, batch_item_nbr"
		End With
		
		'Initialize the gacColumns structure
		gacColumns = Nothing
        ' Column count must agree with the block at the end, which fills columns 31 and 32 only
        ' under this same preference test. If the two tests diverged, those assignments would fall
        ' outside the array. A non-empty preference gives 32 columns; an empty one gives 30.
        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.c_localtransbatchcategory, False) <> "" Then
            ReDim gacColumns(32)  'worktrac#327
        Else
            ReDim gacColumns(30)  'worktrac#327
        End If
		
		' Every column starts with the hidden filter type; the blocks below override it where a
		' column needs a visible or typed filter.
		For lNbrTran = 1 To UBound(gacColumns)
            gacColumns(lNbrTran) = New MITAREXReportColumns
			gacColumns(lNbrTran).FilterType = gcHDNFIELD
		Next lNbrTran
		
		'Set up the report columns
		With gacColumns(1)
			.ColumnName = "Ent BG Nbr"
			' Enterprise batch number, date and practice name become visible, grouped columns only
			' in enterprise grouping; otherwise their width is -1.
			If bEntGrouping Then
				.ColumnWidth = 36
				.ColumnGroupBy = True
			Else
				.ColumnWidth = -1
			End If
			.FilterColumn = "ent_batch_nbr"
			.ColumnAlias = gclEnterprisebatchnumber                         '3/18/2014 SSP-766 Added Alias       'ssp811
			.SortOrder = 1
			.FilterType = gcVISIBLECOMBOFIELD
		End With
		
		With gacColumns(2)
			.ColumnName = "Ent BG Date"
			If bEntGrouping Then
				.ColumnWidth = 58
				.ColumnGroupBy = True
			Else
				.ColumnWidth = -1
			End If
			.FilterColumn = "ent_batch_date"
			.FormatCol = gcDateFmt
			.ColumnAlias = gclEnterprisebatchdate                           '3/018/2014 SSP-796 Added Alias      'ssp811
			.FilterType = gcDATE
			.SortOrder = 2 'ssp811
		End With
		
		With gacColumns(3)
			.ColumnName = "Prac Name"
			If bEntGrouping Then
				.ColumnWidth = 80
				.ColumnGroupBy = True
			Else
				.ColumnWidth = -1
			End If
			.FilterColumn = "practice_name"
			.SortOrder = 3 'ssp811
			.ColumnAlias = gclPracticename
			.FilterType = gcVISIBLECOMBOFIELD
		End With
		
		With gacColumns(4)
			.ColumnName = "Type"
			.ColumnWidth = 47
			.FilterColumn = "type_desc"
			.SortOrder = 4
			.ColumnGroupBy = True
			' "8" matches the gacTransTS slot whose UPDATE fills type_desc. The same pattern holds
			' for "9" on column 15, "7" on column 19 and "10" on column 26, so renumbering slots
			' requires these values to change with them.
			.SQLStatement = "8"
			.ColumnAlias = gclTransactionType                                       'ssp811
			.FilterType = gcVISIBLECOMBOFIELD
		End With
		
		With gacColumns(5)
			.ColumnName = "BG Nbr"
			' Batch group number, date and description carry sort orders 5 to 7 with width 0.
			.ColumnWidth = 0
			.FilterColumn = "batch_group_nbr"
			.ColumnAlias = gclBatchGroupnumber                                              'ssp811  replaced 13262 by gclBatchGroupnumber
			.SortOrder = 5
		End With
		
		With gacColumns(6)
			.ColumnName = "BG Dt"
			.ColumnWidth = 0
			.FilterColumn = "batch_group_date"
			.FormatCol = gcDateFmt
			.ColumnAlias = gclBatchGroupDate                                        'ssp811 replaced 4294 by gclBatchGroupDate
			.FilterType = gcDATE
			.SortOrder = 6
		End With
		
		With gacColumns(7)
			.ColumnName = "BG Desc"
			.ColumnWidth = 0
			.FilterColumn = "batch_group_desc"
			.ColumnAlias = gclBGDescription                                         'ssp811 replace 13261 by gclBGDescription
			.SortOrder = 7
		End With
		
		With gacColumns(8)
			.ColumnName = "Bt Nbr"
			.ColumnWidth = 36
			.FilterColumn = "batch_nbr"
			.ColumnAlias = gclBatchnumber
			.FilterType = gcVISIBLECOMBOFIELD
			.SortOrder = 8
		End With
		
		With gacColumns(9)
			.ColumnName = "Bt Dt"
			.ColumnWidth = 58
			.FilterColumn = "batch_date"
			.FormatCol = gcDateFmt
			.ColumnAlias = gclBatchDate
			.FilterType = gcVISIBLECOMBOFIELD
			.SortOrder = 9
		End With
		
		With gacColumns(10)
			.ColumnName = "Bt Desc"
			.ColumnWidth = 93
			.FilterColumn = "batch_desc"
			.ColumnAlias = gclBatchDescription                                                  'ssp811 replaced 13260 by gclBatchDescription
			.FilterType = gcVISIBLECOMBOFIELD
			.SortOrder = 10
		End With
		
		' Columns 11 to 21 set no SortOrder; the numbering resumes at 11 on the batch item column,
		' then 12 and 13 on the last two fixed columns.
		With gacColumns(11)
			.ColumnName = "Proc Dt"
			.ColumnWidth = 58
			.FilterType = gcDATE
			.FilterColumn = "closing_date"
			.ColumnAlias = gclProcessingDate
			.FormatCol = gcDateFmt
		End With
		
		With gacColumns(12)
			.ColumnName = "Tran Dt"
			.ColumnWidth = 58
			.FilterColumn = "tran_date"
			.ColumnAlias = gcl___Transactiondate                                            '4/8/2014 SSP-974 Removed 9 at the end
			.FilterType = gcDropDateField
			.FormatCol = gcSHORTDTFMT
		End With
		
		With gacColumns(13)
			.ColumnName = "Src Type"
			.ColumnWidth = 0
			.FilterColumn = "source_type_name"
			.ColumnAlias = gcl___Sourcetype                                                 'ssp811 replace 17709 by gcl___Sourcetype
		End With
		
		With gacColumns(14)
			.ColumnName = "ST"
			.ColumnWidth = 24
			.FilterColumn = "source_type"
			.ColumnAlias = gclST
		End With
		
		With gacColumns(15)
			' source_nbr holds the encounter, invoice or account number, filled by slots 4, 5, 6
			' and 9 depending on source type and guarantor.
			.ColumnName = "E/I/A/B"
			.ColumnWidth = 36
			.ColumnAlign = gcRIGHTALIGN
			.FilterColumn = "source_nbr"
			.SQLStatement = "9"
			.FilterType = gcTEXTFIELD
			.ColumnFormat = "############"
			.ColumnAlias = gclEIAB
		End With
		
		With gacColumns(16)
			.ColumnName = "Name"
			.ColumnWidth = 80
			.FilterColumn = "name"
			.SQLStatement = gcsSELECT
			.ColumnAlias = gcl___Name
		End With
		
		With gacColumns(17)
			.ColumnName = "Tran Cd"
			.ColumnWidth = 80
			.FilterColumn = "tran_code_name"
			.ColumnAlias = gclTransactioncode
		End With
		
		With gacColumns(18)
			.ColumnName = "Tran Amt"
			.ColumnWidth = 66
			.ColumnAlign = gcRIGHTALIGN
			' The only column with totals: amounts are summed both per group subtotal and for the
			' whole report.
			.SubTotal = gcSHOWSUBTOTAL
			.SubTotalType = gcSUM
			.ReportTotal = gcSHOWREPTOTAL
			.ReportTotalType = gcSUM
			.FilterType = gcCURRENCYFIELD
			.FilterColumn = "tran_amt"
			.ColumnAlias = gclTransactionamount
		End With
		
		With gacColumns(19)
			.ColumnName = "Payer Name"
			.ColumnWidth = 80
			.FilterColumn = "payer_name"
			.SQLStatement = "7"
			.ColumnAlias = gclPayername
		End With
		
		With gacColumns(20)
			.ColumnName = "Track Desc"
			.ColumnWidth = 80
			.FilterColumn = "tracking_desc_40"
			.ColumnAlias = gclOptionaldescription
		End With
		
		With gacColumns(21)
			.ColumnName = "Tran Notes"
			.ColumnWidth = 0
			.FilterColumn = "transaction_notes"
			.ColumnAlias = gcl___Transactionnotes
			.FormatCol = gcALPHA
		End With
		
		With gacColumns(22)
			.ColumnName = "Bt Itm"
			.ColumnWidth = 36
			.FilterColumn = "batch_item_nbr"
			.ColumnAlias = gclBatchitemnumber
			.SortOrder = 11
		End With
		
		With gacColumns(23)
			' A second, hidden column on source_type, separate from the visible "ST" column 14.
			.ColumnName = "Src TypeHid"
			.ColumnWidth = -1
			.FilterType = gcHDNFIELD
			.FilterColumn = "source_type"
			.ColumnAlias = gclSourceTypeHidden
		End With
		
		With gacColumns(24)
			.ColumnName = "Source_id"
			.ColumnWidth = -1
			.FilterColumn = "source_id"
			' Source id is one of the two drill columns; the other is person_id in column 32.
			.DrillColumn = True
			.ColumnAlias = gclSourceID
		End With
		
		With gacColumns(25)
			.ColumnName = "Trans_id"
			.ColumnWidth = -1
			.FilterColumn = "trans_id"
			.ColumnAlias = gclTransactionID
		End With
		
		With gacColumns(26)
            .ColumnName = "Image Exist"
            .ColumnWidth = 0
            .FilterColumn = "image_ind"
            .FormatCol = gcBOOLFMT
            .SQLStatement = "10"
            .ColumnAlias = gclImageExist                 '1/22/2015 SSP-2720 Removed 17716 and added gclImageExist
		End With
		
		With gacColumns(27)
			.ColumnName = "Prac ID"
			.ColumnWidth = -1
			.FilterColumn = "practice_id"
			.ColumnAlias = gclPracticeID
			' Marked with the practice-id column type, alongside its hidden width of -1.
			.ColumnType = gcPRACTICEID
		End With
		
		With gacColumns(28)
			.ColumnName = "Enc Loc"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            .ColumnAlias = gclEncLocation
		End With
		
        With gacColumns(29)
            .ColumnName = "Rec"
            .ColumnWidth = 0
            .FormatCol = gcBOOLFMT
            .FilterColumn = "reconciled_ind"
            .ColumnAlign = gcLEFTALIGN
            .ColumnAlias = gclReconciledIndicator
            .SortOrder = 12
        End With

        '20171107-22460: Adding Optik Batch indicator report column.
        With gacColumns(30)
            ' Last fixed column; its sort order 13 follows the reconciled column's 12.
            .ColumnName = "Opt Bt"
            .ColumnWidth = 0
            .FormatCol = gcBOOLFMT
            .FilterColumn = "optik_batch_ind"
            .ColumnAlign = gcLEFTALIGN
            .ColumnAlias = gclOptikBatchIndicator
            .SortOrder = 13
        End With

        '4/8/2015 SSP-3788 Pulling local transaction batch category into ODS.  -->
        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.c_localtransbatchcategory, False) <> "" Then                                        '27.1 Performance fix
            With gacColumns(31)
                ' The column caption is the preference text itself; for example, a value of
                ' "Category" captions column 31 "Category".
                .ColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.c_localtransbatchcategory, False)
                .ColumnWidth = 0
                .FilterColumn = "trans_batch_category"
                .ColumnAlign = gcLEFTALIGN
                .ColumnAlias = gclTransbatchcategory
            End With
            '4/8/2015 SSP-3788 Pulling local transaction batch category into ODS.  <--

            '8/12/2015-25550
            With gacColumns(32)
                ' Present only in the 32-column layout, so the person drill column disappears when
                ' the category preference is empty.
                .ColumnName = "Person ID"
                .ColumnWidth = -1
                .FilterColumn = "person_id "
                .DrillColumn = True
                .ColumnAlias = gclPersonID
            End With
        End If
	End Sub
End Module
