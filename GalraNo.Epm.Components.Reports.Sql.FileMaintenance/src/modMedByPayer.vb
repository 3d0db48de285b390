''' <summary>
''' Builds a medication-by-payer report definition in shared module-level state: one temp table
''' name, three SQL statements, a final select over that table, and 24 display column entries. The
''' statements run in slot order. Slot 1 creates the temp table, slot 2 fills it with rows whose
''' medid is zero or more from fdb_med_single, and slot 3 adds rows with a negative medid from
''' fdb_medication. gcTrans then reads the table back sorted by payer and brand, and gacColumns ties
''' each shown column to a temp-table column for filtering. Each call discards and replaces whatever
''' these globals held before.
''' </summary>
Module modMedByPayer

	Public Sub NGSetupMedicationByPayer()

		Dim nIndex As Short
		Dim sb As Text.StringBuilder
		Dim sPAName As String
		Dim sSql As String

		'Setup Temp Tables
		gacTempTbls = Nothing
		' ReDim(1) creates indices 0 and 1, and the loop starts at 1, so slot 0 stays Nothing.
		' Only slot 1 is used, matching the 1-based indexing of every array set here.
		ReDim gacTempTbls(1)
		For nIndex = 1 To UBound(gacTempTbls) Step 1
			gacTempTbls(nIndex) = New TempTables.BelraVo
		Next

		' The name returned for "PA" is reused in the CREATE, both INSERTs and the final select,
		' so all four statements target the same table.
		sPAName = gcReportMisc.GetRptTempTableName("PA")
		With gacTempTbls(1)
			.TempTblName = sPAName
			.TempTblType = TempTables.BelraVo.eTempTableType.ePermanent
			.TempTblAll = True
		End With

		'Setup TransSetTS
		gacTransTS = Nothing
		ReDim gacTransTS(3)
		' Both arrays are sized 3 together so each SQL slot from 1 to 3 has its own filter type,
		' and the loop sets all of them to eStandard.
		ReDim gayFilterSQLType(3)
		For nIndex = 1 To UBound(gacTransTS) Step 1
			gacTransTS(nIndex) = New Odbc.MITAREXTransTSType
			gayFilterSQLType(nIndex) = Odbc.MITAREXTransTSType.eFilterSQLType.eStandard
		Next

		' Both INSERT lists and gcTrans.Columns name these 26 columns, so renaming or retyping one
		' here means changing it in all three places.
		sb = New Text.StringBuilder
		sb.Append(" (")
		sb.Append(" payer_name varchar(40), ")
		sb.Append(" brand_name varchar(35) null,")
		sb.Append(" generic_name varchar(35) null,")
		sb.Append(" dose varchar(60) null,")
		sb.Append(" dose_form_id varchar(3) null,")
		sb.Append(" dose_form_desc varchar(10) null,")
		sb.Append(" dose_form_inter varchar(50) null,")
		sb.Append(" route_id char(1) null,")
		sb.Append(" route_desc varchar(15) null,")
		sb.Append(" route_abbrev varchar(2) null,")
		sb.Append(" route_inter varchar(60) null,")
		sb.Append(" med_class_id char(1) null,")
		sb.Append(" med_cat_class_id char(1) null,")
		sb.Append(" med_cat_class_desc varchar(70) null,")
		sb.Append(" dea_id char(1) null,")
		sb.Append(" ahfs_class varchar(6) null,")
		sb.Append(" drug_form_id char(1) null,")
		sb.Append(" awp varchar(9) null,")
		sb.Append(" med_source int null,")
		sb.Append(" gcn_seqno int null,")
		sb.Append(" hicl_seqno varchar(6) null,")
		sb.Append(" modify_timestamp datetime,")
		sb.Append(" m_first_name varchar(13) null,")
		sb.Append(" m_mi varchar(1) null,")
		sb.Append(" m_last_name varchar(18) null,")
		sb.Append(" payer_id uniqueidentifier ) ")

		' The gcODBC prefix and suffix wrap the column text. The text opens with " (" and closes
		' with ") ", so the three pieces join into prefix ( columns ) suffix with no extra
		' separators.
		sSql = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sPAName, Nothing) & sb.ToString & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

		gacTransTS(1).Sql = sSql

		' Setting Length to 0 empties the builder so it can hold the next statement.
		sb.Length = 0
		sb.AppendFormat("INSERT INTO {0} ", sPAName)
		' The INSERT list and the SELECT list are matched by position. For example, the 22nd name,
		' modify_timestamp, takes mp.modify_timestamp, and the last three name columns take
		' um2.first_name, um2.mi and um2.last_name.
		sb.Append(" (payer_name, brand_name, generic_name, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, modify_timestamp, m_first_name, m_mi, m_last_name, payer_id) ")
		sb.Append("SELECT pm.payer_name, fdb.brand_name, fdb.generic_name, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, mp.modify_timestamp, um2.first_name, um2.mi, um2.last_name, pm.payer_id ")
		sb.Append(" FROM medid_payer_mstr mp ")
		' The inner joins drop any medid_payer_mstr row whose payer or medid has no match. The
		' LEFT OUTER JOIN keeps rows with no matching user and leaves the three m_ name columns
		' null.
		sb.Append(" JOIN payer_mstr pm ON mp.payer_id = pm.payer_id ")
		sb.Append(" JOIN fdb_med_single fdb ON mp.medid = fdb.medid ")
		sb.Append(" LEFT OUTER JOIN user_mstr um2 ON mp.modified_by = um2.user_id ")
		' This range (medid >= 0) and the next statement's medid < 0 do not overlap, so each row
		' is read from one medication table only. For example, medid 0 comes from fdb_med_single
		' and medid -1 from fdb_medication.
		sb.Append(" WHERE mp.medid >= 0 ")

		gacTransTS(2).Sql = sb.ToString

		sb.Length = 0
		sb.AppendFormat("INSERT INTO {0} ", sPAName)
		sb.Append(" (payer_name, brand_name, generic_name, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, modify_timestamp, m_first_name, m_mi, m_last_name, payer_id) ")
		sb.Append("SELECT pm.payer_name, fdb.brand_name, fdb.generic_name, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, mp.modify_timestamp, um2.first_name, um2.mi, um2.last_name, pm.payer_id ")
		sb.Append(" FROM medid_payer_mstr mp ")
		sb.Append(" JOIN payer_mstr pm ON mp.payer_id = pm.payer_id ")
		' This statement matches slot 2 except that it joins fdb_medication and keeps negative
		' medids.
		sb.Append(" JOIN fdb_medication fdb ON mp.medid = fdb.medid ")
		sb.Append(" LEFT OUTER JOIN user_mstr um2 ON mp.modified_by = um2.user_id ")
		sb.Append(" WHERE mp.medid < 0 ")

		gacTransTS(3).Sql = sb.ToString


		' The select reads back all 26 temp-table columns with no Where clause. Its OrderBy agrees
		' with the Ascending sort order given to entries 1 and 2 below.
		gcTrans = New Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = sPAName
			.Columns = "payer_name, brand_name, generic_name, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, modify_timestamp, m_first_name, m_mi, m_last_name, payer_id"
			.Where = Nothing
			.OrderBy = "order by payer_name, brand_name"
		End With

		gacColumns = Nothing
		' 24 entries cover all 26 temp-table columns: entries 1 to 22 and 24 map one column each,
		' and entry 23 maps three, giving 23 + 3 = 26.
		ReDim gacColumns(24)
		For nIndex = 1 To UBound(gacColumns) Step 1
			gacColumns(nIndex) = New Columns.MITAREXReportColumns
			' Every entry starts with a text-box filter. Entries that set eFilterTextBox again
			' keep that default, and only entry 22 changes it.
			gacColumns(nIndex).FilterType = Columns.MITAREXReportColumns.eFilterBoxTypes.eFilterTextBox
		Next
		With gacColumns(1)
			.ColumnName = "Payer Name"
			.ColumnWidth = 120
			.FilterColumn = "payer_name"
			.SortOrder = Columns.MITAREXReportColumns.SortOrders.Ascending
			.ColumnAlias = NGSTextConstants.ItemPayer
		End With
		With gacColumns(2)
			.ColumnName = "Brand Name"
			.ColumnWidth = 120
			.FilterColumn = "brand_name"
			.SortOrder = Columns.MITAREXReportColumns.SortOrders.Ascending
			.ColumnAlias = NGSTextConstants.ItemBrandName
		End With
		With gacColumns(3)
			.ColumnName = "Generic Name"
			.ColumnWidth = 120
			.FilterColumn = "generic_name"
			.ColumnAlias = NGSTextConstants.ItemGenericName
		End With
		With gacColumns(4)
			.ColumnName = "Dose"
			.ColumnWidth = 60
			.FilterColumn = "dose"
			.ColumnAlias = NGSTextConstants.ItemDose
		End With
		With gacColumns(5)
			.ColumnName = "Dose ID"
			.ColumnWidth = 0
			.FilterColumn = "dose_form_id"
			.ColumnAlias = NGSTextConstants.ItemDoseId
		End With
		With gacColumns(6)
			.ColumnName = "Dose Desc"
			.ColumnWidth = 0
			.FilterColumn = "dose_form_desc"
			.ColumnAlias = NGSTextConstants.ItemDoseDesc
		End With
		With gacColumns(7)
			.ColumnName = "Form"
			.ColumnWidth = 120
			.FilterColumn = "dose_form_inter"
			.FilterType = Columns.MITAREXReportColumns.eFilterBoxTypes.eFilterTextBox
			.ColumnAlias = NGSTextConstants.ItemForm
		End With
		With gacColumns(8)
			.ColumnName = "Route ID"
			.ColumnWidth = -1
			.FilterColumn = "route_id"
			.ColumnAlias = NGSTextConstants.ItemRouteId
		End With
		With gacColumns(9)
			.ColumnName = "Route"
			.ColumnWidth = 93
			.FilterColumn = "route_desc"
			.FilterType = Columns.MITAREXReportColumns.eFilterBoxTypes.eFilterTextBox
			.ColumnAlias = NGSTextConstants.ItemRoute
		End With
		With gacColumns(10)
			.ColumnName = "Rte Abbrev"
			.ColumnWidth = 0
			.FilterColumn = "route_abbrev"
			.ColumnAlias = NGSTextConstants.ItemRouteAbbreviation
		End With
		With gacColumns(11)
			.ColumnName = "Rte Inter"
			.ColumnWidth = 0
			.FilterColumn = "route_inter"
			.ColumnAlias = NGSTextConstants.ItemRouteInter
		End With
		With gacColumns(12)
			.ColumnName = "Cls ID"
			.ColumnWidth = 0
			.FilterColumn = "med_class_id"
			.ColumnAlias = NGSTextConstants.ItemClassId
		End With
		With gacColumns(13)
			.ColumnName = "Category ID"
			.ColumnWidth = 0
			.FilterColumn = "med_cat_class_id"
			.ColumnAlias = NGSTextConstants.ItemCategoryId
		End With
		With gacColumns(14)
			.ColumnName = "Category"
			.ColumnWidth = 93
			.FilterColumn = "med_cat_class_desc"
			.FilterType = Columns.MITAREXReportColumns.eFilterBoxTypes.eFilterTextBox
			.ColumnAlias = NGSTextConstants.ItemCategory
		End With
		With gacColumns(15)
			.ColumnName = "DEA Class"
			.ColumnWidth = 24
			.FilterColumn = "dea_id"
			.FilterType = Columns.MITAREXReportColumns.eFilterBoxTypes.eFilterTextBox
			.ColumnAlias = NGSTextConstants.ItemDeaClass
		End With
		With gacColumns(16)
			.ColumnName = "AHFS Cls"
			.ColumnWidth = 0
			.FilterColumn = "ahfs_class"
			.ColumnAlias = NGSTextConstants.ItemAhfsClass
		End With
		With gacColumns(17)
			.ColumnName = "Drug Fm ID"
			.ColumnWidth = 0
			.FilterColumn = "drug_form_id"
			.ColumnAlias = NGSTextConstants.ItemDrugFmID
		End With
		With gacColumns(18)
			.ColumnName = "AWP"
			.ColumnWidth = 0
			.FilterColumn = "awp"
			.ColumnAlias = NGSTextConstants.ItemAWP
		End With
		With gacColumns(19)
			.ColumnName = "Med Src"
			.ColumnWidth = 33
			.FilterColumn = "med_source"
			.FilterType = Columns.MITAREXReportColumns.eFilterBoxTypes.eFilterTextBox
			.ColumnAlias = NGSTextConstants.ItemMedSrc
		End With
		With gacColumns(20)
			.ColumnName = "GCN Seq"
			.ColumnWidth = 0
			.FilterColumn = "gcn_seqno"
			.ColumnAlias = NGSTextConstants.ItemGcnseq
		End With
		With gacColumns(21)
			.ColumnName = "HICL Seq"
			.ColumnWidth = 0
			.FilterColumn = "hicl_seqno"
			.ColumnAlias = NGSTextConstants.ItemHiclSeq
		End With
		With gacColumns(22)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "modify_timestamp"
			.FormatCol = Columns.MITAREXReportColumns.eFormatColType.eDate
			.ColumnAlias = NGSTextConstants.ItemModDt
			' The date format and date-range filter apply to modify_timestamp, the only datetime
			' column in the temp table.
			.FilterType = Columns.MITAREXReportColumns.eFilterBoxTypes.eFilterDateRange
		End With
		With gacColumns(23)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			' FilterColumn orders the name parts last, first, middle, while SQLColumn orders them
			' first, middle, last. Both must keep using the temp-table names m_first_name, m_mi
			' and m_last_name.
			.FilterColumn = "m_last_name, m_first_name, m_mi"
			.SQLColumn = "m_first_name, m_mi, m_last_name"
			.FormatCol = Columns.MITAREXReportColumns.eFormatColType.eName
			.ColumnAlias = NGSTextConstants.ItemModifiedBy
		End With
		With gacColumns(24)
			.ColumnName = "payer id"
			.ColumnWidth = -1
			.FilterColumn = "payer_id"
			.ColumnAlias = NGSTextConstants.ItemPayerID
		End With


	End Sub

End Module
