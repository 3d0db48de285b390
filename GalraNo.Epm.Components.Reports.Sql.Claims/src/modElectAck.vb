' Builds three report setups over electronic acknowledgement rows. Each setup fills module-level
' report globals rather than returning a value. Each sub names one temp table and records it in
' gacTempTbls. It stores two SQL statements in gacTransTS: the first creates the table and the
' second copies a fixed column list into it from the caller's sTempTable. It then points gcTrans
' at a SELECT of the same columns ordered by dos_file_name, and fills gacColumns with one display
' definition per selected column. The acceptance setup carries 13 columns, the list setup 26 and
' the 5010 list setup 36, and every call rebuilds the shared globals from scratch.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Columns

''' <summary>
''' Keeps no state of its own. Its three subs write only to globals declared elsewhere, and they
''' share one error pattern: log through gcMisc.MMErrorMsg, then call gcMisc.ReRaiseError.
''' </summary>
Module modElectAck
	
	''' <summary>
	''' Sets up the smaller acceptance report: 13 interchange, group and transaction set status and
	''' count columns, with no error detail, practice or encounter columns. sTempTable must name an
	''' existing table that already holds every column listed in sColumns below, because the INSERT
	''' in transaction 2 selects them by name from it.
	''' </summary>
	Public Sub NGSetupElectAcknowledgementAcceptance(ByRef sTitle As String, ByRef sTempTable As String)

        ' Serves both as the 1-based loop counter for the array setup loops and as the running
        ' index while the column definitions are filled in.
        Dim i As Short
        Dim sSQL As String = String.Empty
        Dim sDateYYYYMM01 As String
        Dim sDateYYYYMMDD As String
        Dim sColumns As String
        Dim sTempTbl1 As String

        sDateYYYYMM01 = String.Empty
        sDateYYYYMMDD = String.Empty
        sTempTbl1 = String.Empty
        sColumns = String.Empty

        ' From here on, any runtime error jumps to ERROR_Handler, which logs it under this module
        ' and sub name and then re-raises it through ERROR_General.
        On Error GoTo ERROR_Handler

        sDateYYYYMM01 = Left$(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        sDateYYYYMMDD = gcODBC.DBGetDateTime("YYYYMMDD")

        '****************************************
        'TEMP TABLE CREATION
        '****************************************

        'Redimension temp table array
        ReDim gacTempTbls(1)
        ' ReDim without Preserve gives a fresh array of Nothing entries, indexed 0 to 1. The loop
        ' starts at 1, so element 0 stays Nothing and only element 1 holds a BelraVo.
        For i = 1 To UBound(gacTempTbls) Step 1
            gacTempTbls(i) = New BelraVo
        Next i

        ' This one name is reused for the gacTempTbls entry, the CREATE in transaction 1, the
        ' INSERT target in transaction 2 and gcTrans.Table. All four therefore refer to the same
        ' table.
        sTempTbl1 = gcReportMisc.GetRptTempTableName("FC")
        With gacTempTbls(1)
            .TempTblName = sTempTbl1
            .TempTblType = 1
            .TempTblAll = True
        End With

        '********************************
        'SQL SECTION
        '********************************

        'Redimension SQL Array
        ReDim gacTransTS(2)
        ' gayFilterSQLType gets one more slot than gacTransTS. The loop below runs only to
        ' UBound(gacTransTS) = 2, so entries 1 and 2 are set to 1 while entries 0 and 3 keep the
        ' fresh array's default value.
        ReDim gayFilterSQLType(3)
        ' Each transaction slot gets a new MITAREXTransTSType before its Sql is assigned further
        ' down. Assigning .Sql to a Nothing slot would raise an error and send control to
        ' ERROR_Handler.
        For i = 1 To UBound(gacTransTS) Step 1
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = 1
        Next i


        '************************************************************
        'SQL TRANSACTION 1 - INSERT INTO TEMP TABLE WICH COLUMNS
        'NEED TO PERFORM FILTER
        '*************************************************************
        sSQL = gcODBC.CreateTempTableConversion(sTempTbl1, Nothing) & " (dos_file_name char(255)"
        ' The statement starts with gcODBC's create text for sTempTbl1 and opens the column list
        ' with dos_file_name. Each following line appends ", name char(n)". The names here must
        ' match sColumns exactly, or the INSERT in transaction 2 fails on a missing column.
        sSQL = sSQL & ", ack_ic_status_ta104_ta105 char(255)"
        sSQL = sSQL & ", ack_grp_status_ak901 char(80)"
        sSQL = sSQL & ", ack_ts_status_ak501 char(80)"
        sSQL = sSQL & ", ack_orig_claim char(255)"
        sSQL = sSQL & ", ack_ic_date_isa09 char(10)"
        sSQL = sSQL & ", ack_ic_time_isa10 char(40)" ' 40 returned because find error
        sSQL = sSQL & ", ack_sender_id_isa06 char(15)"
        sSQL = sSQL & ", ack_receiver_id_isa08 char(15)"
        sSQL = sSQL & ", ack_num_ts_included_ak902 char(6)"
        sSQL = sSQL & ", ack_num_ts_received_ak903 char(6)"
        sSQL = sSQL & ", ack_num_ts_accepted_ak904 char(6)"
        sSQL = sSQL & ", ack_num_seg_included_se01 char(10)"
        sSQL = sSQL & ")"
        ' The clause from gcODBC is appended after the closing parenthesis, so it trails the whole
        ' column list.
        sSQL = sSQL & gcODBC.CreateTempTableOnCommitPreserveRows

        ' Slot 1 holds the CREATE and slot 2 the INSERT that fills the created table. Whatever
        ' runs gacTransTS has to execute slot 1 before slot 2, since the INSERT targets the table
        ' the CREATE makes.
        gacTransTS(1).Sql = sSQL


        'SQL TRANSACTION 2 - INSERT INTO TEMP TABLE WICH ALL COLUMNS
        sColumns = "dos_file_name, "
        ' sColumns becomes the comma-separated list of the same 13 names as the CREATE, in the
        ' same order. The last name keeps a trailing space and no comma, so the text appended
        ' after it still parses.
        sColumns = sColumns & "ack_ic_status_ta104_ta105, "
        sColumns = sColumns & "ack_grp_status_ak901, "
        sColumns = sColumns & "ack_ts_status_ak501, "
        sColumns = sColumns & "ack_orig_claim, "
        sColumns = sColumns & "ack_ic_date_isa09, "
        sColumns = sColumns & "ack_ic_time_isa10, "
        sColumns = sColumns & "ack_sender_id_isa06, "
        sColumns = sColumns & "ack_receiver_id_isa08, "
        sColumns = sColumns & "ack_num_ts_included_ak902, "
        sColumns = sColumns & "ack_num_ts_received_ak903, "
        sColumns = sColumns & "ack_num_ts_accepted_ak904, "
        sColumns = sColumns & "ack_num_seg_included_se01 "

        ' For a temp name T and source S, this yields "INSERT into T (dos_file_name, ...,
        ' ack_num_seg_included_se01 ) SELECT dos_file_name, ..., ack_num_seg_included_se01 FROM
        ' S". The trailing space in sColumns separates the last column name from FROM.
        sSQL = "INSERT into " & sTempTbl1 & " ("
        sSQL = sSQL & sColumns
        sSQL = sSQL & ") "
        sSQL = sSQL & "SELECT "
        sSQL = sSQL & sColumns
        ' sTempTable is concatenated as-is into the SQL text. It must therefore be a table name
        ' the database accepts directly, and it must contain all 13 columns.
        sSQL = sSQL & "FROM " & sTempTable

        gacTransTS(2).Sql = sSQL

        '********************************
        'TRANSACTION SECTION
        '********************************
        gcTrans = New MITAREXTransType

        ' gcTrans is replaced with a new MITAREXTransType, so nothing from an earlier setup
        ' carries over. It then describes the report query as a SELECT of sColumns from the temp
        ' table.
        With gcTrans
            ' Init is called before the properties are assigned. Any defaults it sets for Trans,
            ' Table, Columns or OrderBy are overwritten by the lines that follow, not the other
            ' way round.
            .Init()
            .Trans = "SELECT"
            .Table = sTempTbl1

            ' The query reads exactly the column list that transaction 2 copied, so the SELECT and
            ' the INSERT stay in step when a column is added to sColumns.
            .Columns = sColumns
            ' The SQL orders only by file name. The finer ordering across the first four grouped
            ' columns is expressed through the SortOrder values on gacColumns.
            .OrderBy = "ORDER BY dos_file_name"

            ' Index 7 is the position of ack_ic_time_isa10 both in sColumns and in gacColumns
            ' here. If the column order changes, this index must move with it.
            .FormatCol(7) = 14

        End With

        '********************************
        'COLUMNS SECTION
        '********************************
        'Redimension column array
        ReDim gacColumns(13)

        ' Only this setup assigns FilterType, giving 6 to all 13 columns. The two list setups
        ' leave FilterType at whatever MITAREXReportColumns starts with.
        For i = 1 To UBound(gacColumns) Step 1
            gacColumns(i) = New MITAREXReportColumns
            gacColumns(i).FilterType = 6
        Next i
        ''''''''''''''''''''''''''''''
        'COLUMNS DEFINITION
        ''''''''''''''''''''''''''''''

        '----- File
        '1
        i = 1
        ' gacColumns follows sColumns position for position in this report. Each block fills the
        ' entry at index i, and i is advanced by one before each later block.
        With gacColumns(i)
            .ColumnName = "File"
            .ColumnWidth = 200
            .ColumnAlign = 0
            .FilterColumn = "dos_file_name"
            ' The first four columns carry SortOrder 1 to 4 and ColumnGroupBy True: file,
            ' interchange status, group status, then transaction set status. The remaining columns
            ' are neither sorted nor grouped.
            .SortOrder = 1
            .ColumnGroupBy = True
            .ColumnAlias = 823
        End With

        '----- Interchange Status
        '2
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interchange Status"
            .ColumnWidth = 200
            .ColumnAlign = 0
            .FilterColumn = "ack_ic_status_ta104_ta105"
            .SortOrder = 2
            .ColumnGroupBy = True
            .ColumnAlias = 851
        End With

        '----- Group Status
        '3
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Group Status"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_grp_status_ak901"
            .SortOrder = 3
            .ColumnGroupBy = True
            ' Group Status is the only column here whose EmptyText is set explicitly to
            ' vbNullString. The interchange and transaction set status columns leave EmptyText
            ' unassigned.
            .EmptyText = vbNullString
            .ColumnAlias = 852
        End With

        '4
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Trans Set Status"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_ts_status_ak501"
            .SortOrder = 4
            .ColumnGroupBy = True
            .ColumnAlias = 853
        End With

        '----- Claim File
        '5
        i = i + 1
        ' Claim File is the first column without SortOrder or ColumnGroupBy. Rows inside a status
        ' group are therefore not further ordered by claim through these settings.
        With gacColumns(i)
            .ColumnName = "Claim File"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_orig_claim"
            ' A row whose ack_orig_claim is empty shows this message instead of a blank cell.
            .EmptyText = "Unable to locate claim"
            .ColumnAlias = 854
        End With

        '----- Interchange Date
        '6
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interchange Date"
            .ColumnWidth = 80
            ' Alignment values follow one pattern throughout this module: text columns use 0, the
            ' interchange date and time columns use 1, and count and control number columns use 2.
            .ColumnAlign = 1
            .FilterColumn = "ack_ic_date_isa09"
            .ColumnAlias = 855
        End With
        '----- Interchange Time
        '7
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interchange Time"
            .ColumnWidth = 80
            .ColumnAlign = 1
            .FilterColumn = "ack_ic_time_isa10"
            .ColumnAlias = 856
        End With
        '8
        '----- Sender ID 
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sender ID"
            .ColumnWidth = 73
            .ColumnAlign = 0
            .FilterColumn = "ack_sender_id_isa06"
            .ColumnAlias = 857
        End With
        '9
        '----- Receiver ID 
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Receiver ID"
            .ColumnWidth = 73
            .ColumnAlign = 0
            .FilterColumn = "ack_receiver_id_isa08"
            .ColumnAlias = 858
        End With
        '10
        '----- #Included Trans Sets
        i = i + 1
        With gacColumns(i)
            .ColumnName = "# Included Trans Sets"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_ts_included_ak902"
            ' In this report the four count columns show "-" when empty. The list setups use "<No
            ' Data>" for the same columns.
            .EmptyText = "-"
            .ColumnAlias = 859
        End With
        '11
        '----- Received Trans Sets
        i = i + 1
        With gacColumns(i)
            .ColumnName = "# Received Trans Sets"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_ts_received_ak903"
            .EmptyText = "-"
            .ColumnAlias = 860
        End With
        '12
        '----- Accepted Trans Sets
        i = i + 1
        With gacColumns(i)
            .ColumnName = "# Accepted Trans Sets"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_ts_accepted_ak904"
            .EmptyText = "-"
            .ColumnAlias = 861
        End With
        '13
        '----- # Segments
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Total # Segments"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_seg_included_se01"
            .EmptyText = "-"
            .ColumnAlias = 862
        End With

' No Exit Sub comes before this label. A run that finishes without error therefore also falls
' through to ReRaiseError, with Err clear, before leaving the sub.
ERROR_General:
        Call gcMisc.ReRaiseError()
        Exit Sub

' Reached only through On Error. The error is logged under the module name and this sub's name,
' then control jumps back to ERROR_General to re-raise it.
ERROR_Handler:
        'There was an error.
        Call gcMisc.MMErrorMsg(Err, "modElectAck", "NGSetupElectAcknowledgementAcceptance")
        GoTo ERROR_General

    End Sub
	
    ''' <summary>
    ''' Sets up the detailed list report of 26 columns. It adds practice, encounter number and ID,
    ''' and the AK3/AK4/AK5/AK9 error detail columns. It also adds group and transaction set control
    ''' numbers to the fields of the acceptance setup. It follows the same order of steps as the
    ''' acceptance setup, except that it builds sColumns before the CREATE statement.
    ''' </summary>
    Public Sub NGSetupElectAcknowledgementList(ByRef sTitle As String, ByRef sTempTable As String)

        Dim i As Short
        Dim sSQL As String = String.Empty
        Dim sDateYYYYMM01 As String
        Dim sDateYYYYMMDD As String
        Dim sColumns As String
        Dim sTempTbl1 As String

        sDateYYYYMM01 = String.Empty
        sDateYYYYMMDD = String.Empty
        sTempTbl1 = String.Empty
        sColumns = String.Empty


        On Error GoTo ERROR_Handler

        sDateYYYYMM01 = Left$(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        sDateYYYYMMDD = gcODBC.DBGetDateTime("YYYYMMDD")

        '****************************************
        'TEMP TABLE CREATION
        '****************************************

        'Redimension temp table array
        ReDim gacTempTbls(1)
        For i = 1 To UBound(gacTempTbls) Step 1
            gacTempTbls(i) = New BelraVo
        Next i

        sTempTbl1 = gcReportMisc.GetRptTempTableName("FC")
        With gacTempTbls(1)
            .TempTblName = sTempTbl1
            .TempTblType = 1
            .TempTblAll = True
        End With

        '********************************
        'SQL SECTION
        '********************************

        'Redimension SQL Array
        ReDim gacTransTS(2)
        ' As in the acceptance setup, only entries 1 and 2 of gayFilterSQLType are set to 1 by the
        ' loop. Entries 0 and 3 keep the new array's default.
        ReDim gayFilterSQLType(3)
        For i = 1 To UBound(gacTransTS) Step 1
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = 1
        Next i

        'SQL TRANSACTION 2 - INSERT INTO TEMP TABLE WICH ALL COLUMNS
        sColumns = "dos_file_name, "
        ' This builds the 26 names shared by the INSERT, the SELECT and gacColumns, in that order.
        ' It ends with ack_encounter_id followed by a space and no comma.
        sColumns = sColumns & "ack_ic_status_ta104_ta105, "
        sColumns = sColumns & "ack_practice, "
        sColumns = sColumns & "ack_grp_status_ak901, "
        sColumns = sColumns & "ack_ts_status_ak501, "
        sColumns = sColumns & "ack_encounter_nbr, "
        sColumns = sColumns & "ack_orig_claim, "
        sColumns = sColumns & "ack_ts_err_code_ak502_x5, "
        sColumns = sColumns & "ack_grp_err_code_ak905_x5, "
        sColumns = sColumns & "ack_seg_err_loc_ak301_ak302, "
        sColumns = sColumns & "ack_seg_loop_ak303, "
        sColumns = sColumns & "ack_seg_err_code_ak304, "
        sColumns = sColumns & "ack_elem_err_pos_ak401, "
        sColumns = sColumns & "ack_elem_err_code_ak403, "
        sColumns = sColumns & "ack_bad_elem_ak404, "
        sColumns = sColumns & "ack_ic_date_isa09, "
        sColumns = sColumns & "ack_ic_time_isa10, "
        sColumns = sColumns & "ack_sender_id_isa06, "
        sColumns = sColumns & "ack_receiver_id_isa08, "
        sColumns = sColumns & "ack_num_ts_included_ak902, "
        sColumns = sColumns & "ack_num_ts_received_ak903, "
        sColumns = sColumns & "ack_num_ts_accepted_ak904, "
        sColumns = sColumns & "ack_num_seg_included_se01, "
        sColumns = sColumns & "ack_grp_id_nbr_ak102, "
        sColumns = sColumns & "ack_ts_id_nbr_ak202, "
        sColumns = sColumns & "ack_encounter_id "

        'SQL TRANSACTION 1 - INSERT INTO TEMP TABLE WITH COLUMNS
        'NEED TO PERFORM FILTER
        '*************************************************************
        sSQL = gcODBC.CreateTempTableConversion(sTempTbl1, Nothing) & " (dos_file_name char(255)"
        ' The CREATE lists the same columns as sColumns, in matching order, plus ack_ic_note_ta105
        ' right after the interchange status. Every sColumns name must still appear here for the
        ' INSERT to succeed.
        sSQL = sSQL & ", ack_ic_status_ta104_ta105 char(255)"
        sSQL = sSQL & ", ack_ic_note_ta105 char(40)"
        sSQL = sSQL & ", ack_practice char(100)"
        sSQL = sSQL & ", ack_grp_status_ak901 char(80)"
        sSQL = sSQL & ", ack_ts_status_ak501 char(80)"
        sSQL = sSQL & ", ack_encounter_nbr char(25)"
        sSQL = sSQL & ", ack_orig_claim char(255)"
        sSQL = sSQL & ", ack_ts_err_code_ak502_x5 char(255)"
        sSQL = sSQL & ", ack_grp_err_code_ak905_x5 char(255)"
        sSQL = sSQL & ", ack_seg_err_loc_ak301_ak302 char(10)"
        sSQL = sSQL & ", ack_seg_loop_ak303 char(10)"
        sSQL = sSQL & ", ack_seg_err_code_ak304 char(40)"
        sSQL = sSQL & ", ack_elem_err_pos_ak401 char(10)"
        sSQL = sSQL & ", ack_elem_err_code_ak403 char(40)"
        sSQL = sSQL & ", ack_bad_elem_ak404 char(40)"
        sSQL = sSQL & ", ack_ic_date_isa09 char(10)"
        sSQL = sSQL & ", ack_ic_time_isa10 char(40)"
        sSQL = sSQL & ", ack_sender_id_isa06 char(15)"
        sSQL = sSQL & ", ack_receiver_id_isa08 char(15)"
        sSQL = sSQL & ", ack_num_ts_included_ak902 char(6)"
        sSQL = sSQL & ", ack_num_ts_received_ak903 char(6)"
        sSQL = sSQL & ", ack_num_ts_accepted_ak904 char(6)"
        sSQL = sSQL & ", ack_num_seg_included_se01 char(10)"
        sSQL = sSQL & ", ack_grp_id_nbr_ak102 char(9)"
        sSQL = sSQL & ", ack_ts_id_nbr_ak202 char (9)"
        sSQL = sSQL & ", ack_encounter_id char(36)"
        sSQL = sSQL & ")"
        sSQL = sSQL & gcODBC.CreateTempTableOnCommitPreserveRows
        gacTransTS(1).Sql = sSQL


        'SQL TRANSACTION 2 - INSERT INTO TEMP TABLE WITH ALL COLUMNS
        sSQL = "INSERT into " & sTempTbl1 & " ("
        ' The INSERT ... SELECT copies the 26 columns by name from sTempTable. The caller's table
        ' must therefore expose all of them, including ack_practice and ack_encounter_id.
        sSQL = sSQL & sColumns
        sSQL = sSQL & ") "
        sSQL = sSQL & "SELECT "
        sSQL = sSQL & sColumns
        sSQL = sSQL & "FROM " & sTempTable

        gacTransTS(2).Sql = sSQL

        '********************************
        'TRANSACTION SECTION
        '********************************
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sTempTbl1

            .Columns = sColumns
            .OrderBy = "ORDER BY dos_file_name"

            ' Position 17 holds ack_ic_time_isa10 in sColumns and in gacColumns alike. The
            ' acceptance setup uses 7 for the same column because its list is shorter.
            .FormatCol(17) = 14

        End With

        '********************************
        'COLUMNS SECTION
        '********************************
        'Redimension column array
        ReDim gacColumns(26)

        ' Unlike the acceptance setup, this loop only creates the column objects and leaves
        ' FilterType unset.
        For i = 1 To UBound(gacColumns) Step 1
            gacColumns(i) = New MITAREXReportColumns
        Next i
        ''''''''''''''''''''''''''''''
        'COLUMNS DEFINITION
        ''''''''''''''''''''''''''''''

        '----- File
        '1
        i = 1
        With gacColumns(i)
            .ColumnName = "File"
            .ColumnWidth = 200
            .ColumnAlign = 0
            .FilterColumn = "dos_file_name"
            .SortOrder = 1
            .ColumnGroupBy = True
            .ColumnAlias = 823
        End With

        '----- Interchange Status
        '2
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interchange Status"
            .ColumnWidth = 200
            .ColumnAlign = 0
            .FilterColumn = "ack_ic_status_ta104_ta105"
            .SortOrder = 2
            .ColumnGroupBy = True
            ' Here an empty interchange status shows "Accepted - No Errors". The acceptance setup
            ' leaves EmptyText unset for the same column.
            .EmptyText = "Accepted - No Errors"
            .ColumnAlias = 851
        End With

        '----- Practice
        '3
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Practice"
            .ColumnWidth = 133
            .ColumnAlign = 0
            .FilterColumn = "ack_practice"
            .SortOrder = 3
            .ColumnGroupBy = True
            ' PracticeName is read once, when the setup runs. Rows with an empty ack_practice all
            ' show that single value, and it is not re-read later.
            .EmptyText = gcMisc.PracticeName
            .ColumnAlias = 1 'With practice name
        End With

        '----- Group Status
        '4
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Group Status"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_grp_status_ak901"
            .SortOrder = 4
            .ColumnGroupBy = True
            ' Five columns, file through transaction set status, carry SortOrder 1 to 5 and
            ' grouping. Practice sits inside interchange status and above group status in that
            ' nesting.
            .EmptyText = vbNullString
            .ColumnAlias = 852
        End With

        '5
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Trans Set Status"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_ts_status_ak501"
            .SortOrder = 5
            .ColumnGroupBy = True
            .ColumnAlias = 853
        End With

        '----- Encounter 
        '6
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Encounter Nbr"
            .ColumnWidth = 53
            .ColumnAlign = 0
            .FilterColumn = "ack_encounter_nbr"
            ' Missing encounter numbers show "Unknown". Encounter Nbr takes alias 270, which keeps
            ' it apart from the 800-range aliases of the status columns.
            .EmptyText = "Unknown"
            .ColumnAlias = 270
        End With

        '----- Claim File
        '7
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Claim File"
            .ColumnWidth = 133
            .ColumnAlign = 0
            .FilterColumn = "ack_orig_claim"
            .EmptyText = "Unable to locate claim"
            .ColumnAlias = 854
        End With

        '-----Transaction Set Error 
        '8
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Trans Set Error"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_ts_err_code_ak502_x5"
            ' Each error detail column from here through Copy of Bad Element shows "<No Data>"
            ' when empty. These columns take aliases 1713 to 1720 in display order.
            .EmptyText = "<No Data>"
            .ColumnAlias = 1713
        End With

        '-----Group Error
        '9
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Group Error"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_grp_err_code_ak905_x5"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1714
        End With

        '-----Segment Error Location
        '10
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Segment Error Location"
            .ColumnWidth = 133
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_err_loc_ak301_ak302"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1715
        End With

        '-----Segment Error Loop
        '11
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Segment Error Loop"
            .ColumnWidth = 127
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_loop_ak303"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1716
        End With

        '-----Segment Error Code
        '12
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Segment Error Code"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_err_code_ak304"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1717
        End With

        '-----Element Error Position
        '13
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Element Error Position"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_elem_err_pos_ak401"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1718
        End With

        '-----Element Error Code
        '14
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Element Error Code"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_elem_err_code_ak403"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1719
        End With

        '-----Bad element 
        '15
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Copy of Bad Element"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_bad_elem_ak404"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1720
        End With

        '----- Interchange Date
        '16
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interchange Date"
            .ColumnWidth = 80
            .ColumnAlign = 1
            .FilterColumn = "ack_ic_date_isa09"
            .ColumnAlias = 855
        End With
        '----- Interchange Time
        '17
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interchange Time"
            .ColumnWidth = 80
            .ColumnAlign = 1
            .FilterColumn = "ack_ic_time_isa10"
            .ColumnAlias = 856
        End With
        '18
        '----- Sender ID 
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sender ID"
            .ColumnWidth = 73
            .ColumnAlign = 0
            .FilterColumn = "ack_sender_id_isa06"
            .EmptyText = "<No Data>"
            ' In the list reports Sender ID and Receiver ID also get "<No Data>" as EmptyText. The
            ' acceptance setup leaves both unassigned.
            .ColumnAlias = 857
        End With
        '19
        '----- Receiver ID 
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Receiver ID"
            .ColumnWidth = 73
            .ColumnAlign = 0
            .FilterColumn = "ack_receiver_id_isa08"
            .EmptyText = "<No Data>"
            .ColumnAlias = 858
        End With
        '20
        '----- #Included Trans Sets
        i = i + 1
        With gacColumns(i)
            .ColumnName = "# Included Trans Sets"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_ts_included_ak902"
            .EmptyText = "<No Data>"
            .ColumnAlias = 859
        End With
        '21
        '----- Received Trans Sets
        i = i + 1
        With gacColumns(i)
            .ColumnName = "# Received Trans Sets"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_ts_received_ak903"
            .EmptyText = "<No Data>"
            .ColumnAlias = 860
        End With
        '22
        '----- Accepted Trans Sets
        i = i + 1
        With gacColumns(i)
            .ColumnName = "# Accepted Trans Sets"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_ts_accepted_ak904"
            .EmptyText = "<No Data>"
            .ColumnAlias = 861
        End With
        '23
        '----- # Segments
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Total # Segments"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_seg_included_se01"
            .EmptyText = "<No Data>"
            .ColumnAlias = 862
        End With
        '24
        '----- Group Ctrl Nbr
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Group Control Nbr"
            ' The last three columns share ColumnWidth -1. Every other column in this module has a
            ' positive width.
            .ColumnWidth = -1
            .ColumnAlign = 2
            .FilterColumn = "ack_grp_id_nbr_ak102"
            .ColumnAlias = 1721
        End With

        '25
        '----- Transaction Set Control Nbr
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Transaction Set Control Nbr"
            .ColumnWidth = -1
            .ColumnAlign = 2
            .FilterColumn = "ack_ts_id_nbr_ak202"
            .ColumnAlias = 1722
        End With

        '26
        '----- Encounter ID
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Encounter ID"
            .ColumnWidth = -1
            .ColumnAlign = 2
            ' Encounter ID is the only column in this setup with DrillColumn set to True.
            .DrillColumn = True
            .FilterColumn = "ack_encounter_id"
            .ColumnAlias = 389
        End With

' As in the acceptance setup, success falls through here as well. ReRaiseError is reached on every
' exit path of this sub.
ERROR_General:
        Call gcMisc.ReRaiseError()
        Exit Sub

' Logs the error with this sub's name, so the message tells it apart from the other two setups,
' then re-raises through ERROR_General.
ERROR_Handler:
        'There was an error.
        Call gcMisc.MMErrorMsg(Err, "modElectAck", "NGSetupElectAcknowledgementList")
        GoTo ERROR_General

    End Sub

    ''' <summary>
    ''' Sets up the 5010 list report. It takes the list setup's 26 columns and adds ten more: one
    ''' AK4 element reference number and two sets of four context columns, plus a context ID. That
    ''' gives 36 selected and displayed columns. Unlike the other setups, its display order in
    ''' gacColumns differs from the column order of sColumns.
    ''' </summary>
    Public Sub NGSetupElectAcknowledgement5010List(ByRef sTitle As String, ByRef sTempTable As String)

        Dim i As Short
        Dim sSQL As String = String.Empty
        Dim sDateYYYYMM01 As String
        Dim sDateYYYYMMDD As String
        Dim sColumns As String
        Dim sTempTbl1 As String

        sDateYYYYMM01 = String.Empty
        sDateYYYYMMDD = String.Empty
        sTempTbl1 = String.Empty
        sColumns = String.Empty

        On Error GoTo ERROR_Handler

        sDateYYYYMM01 = Left$(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        sDateYYYYMMDD = gcODBC.DBGetDateTime("YYYYMMDD")

        '****************************************
        'TEMP TABLE CREATION
        '****************************************

        'Redimension temp table array
        ReDim gacTempTbls(1)
        For i = 1 To UBound(gacTempTbls) Step 1
            gacTempTbls(i) = New BelraVo
        Next i

        sTempTbl1 = gcReportMisc.GetRptTempTableName("FC")
        With gacTempTbls(1)
            .TempTblName = sTempTbl1
            .TempTblType = 1
            .TempTblAll = True
        End With

        '********************************
        'SQL SECTION
        '********************************

        'Redimension SQL Array
        ReDim gacTransTS(2)
        ' Only entries 1 and 2 of gayFilterSQLType are set to 1 by the loop that follows. Entries
        ' 0 and 3 keep the default.
        ReDim gayFilterSQLType(3)
        For i = 1 To UBound(gacTransTS) Step 1
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = 1
        Next i

        'SQL TRANSACTION 2 - INSERT INTO TEMP TABLE WITH ALL COLUMNS
        sColumns = "dos_file_name, "
        sColumns = sColumns & "ack_ic_status_ta104_ta105, "
        sColumns = sColumns & "ack_practice, "
        sColumns = sColumns & "ack_grp_status_ak901, "
        sColumns = sColumns & "ack_ts_status_ak501, "
        sColumns = sColumns & "ack_encounter_nbr, "
        sColumns = sColumns & "ack_orig_claim, "
        sColumns = sColumns & "ack_ts_err_code_ak502_x5, "
        sColumns = sColumns & "ack_grp_err_code_ak905_x5, "
        sColumns = sColumns & "ack_seg_err_loc_ak301_ak302, "
        sColumns = sColumns & "ack_seg_loop_ak303, "
        sColumns = sColumns & "ack_seg_err_code_ak304, "
        sColumns = sColumns & "ack_elem_err_pos_ak401, "
        sColumns = sColumns & "ack_elem_err_code_ak403, "
        sColumns = sColumns & "ack_bad_elem_ak404, "
        sColumns = sColumns & "ack_ic_date_isa09, "
        sColumns = sColumns & "ack_ic_time_isa10, "
        sColumns = sColumns & "ack_sender_id_isa06, "
        sColumns = sColumns & "ack_receiver_id_isa08, "
        sColumns = sColumns & "ack_num_ts_included_ak902, "
        sColumns = sColumns & "ack_num_ts_received_ak903, "
        sColumns = sColumns & "ack_num_ts_accepted_ak904, "
        sColumns = sColumns & "ack_num_seg_included_se01, "
        sColumns = sColumns & "ack_grp_id_nbr_ak102, "
        sColumns = sColumns & "ack_ts_id_nbr_ak202, "
        ' From here the names end in " ," rather than ", ". SQL accepts the space before the
        ' comma, so the list still reads as one column per entry.
        sColumns = sColumns & "ack_encounter_id ,"

        sColumns = sColumns & "ack_elem_ref_nbr_ak402 ,"
        sColumns = sColumns & "ack_seg_id_code_ctx02_05 ,"
        sColumns = sColumns & "ack_seg_pos_ctx03 ,"
        sColumns = sColumns & "ack_seg_loop_id_ctx04 ,"
        sColumns = sColumns & "ack_seg_ref_in_seg_ctx06, "
        sColumns = sColumns & "ack_seg_id_code_ctx402_05 ,"
        sColumns = sColumns & "ack_seg_pos_ctx403 ,"
        sColumns = sColumns & "ack_seg_loop_id_ctx404 ,"
        sColumns = sColumns & "ack_seg_ref_in_seg_ctx406, "
        ' The list closes with ack_seg_context_id_ctx and a trailing space, which keeps it
        ' separate from the ") " and "FROM " text appended after it.
        sColumns = sColumns & "ack_seg_context_id_ctx "

        'SQL TRANSACTION 1 - INSERT INTO TEMP TABLE WITH COLUMNS
        'NEED TO PERFORM FILTER
        '*************************************************************
        sSQL = gcODBC.CreateTempTableConversion(sTempTbl1, Nothing) & " (dos_file_name char(255)"
        sSQL = sSQL & ", ack_ic_status_ta104_ta105 char(255)"
        sSQL = sSQL & ", ack_ic_note_ta105 char(40)"
        sSQL = sSQL & ", ack_practice char(100)"
        sSQL = sSQL & ", ack_grp_status_ak901 char(80)"
        sSQL = sSQL & ", ack_ts_status_ak501 char(80)"
        sSQL = sSQL & ", ack_encounter_nbr char(25)"
        sSQL = sSQL & ", ack_orig_claim char(255)"
        sSQL = sSQL & ", ack_ts_err_code_ak502_x5 char(255)"
        sSQL = sSQL & ", ack_grp_err_code_ak905_x5 char(255)"
        sSQL = sSQL & ", ack_seg_err_loc_ak301_ak302 char(10)"
        sSQL = sSQL & ", ack_seg_loop_ak303 char(10)"
        sSQL = sSQL & ", ack_seg_err_code_ak304 char(40)"
        sSQL = sSQL & ", ack_elem_err_pos_ak401 char(10)"
        sSQL = sSQL & ", ack_elem_err_code_ak403 char(40)"
        sSQL = sSQL & ", ack_bad_elem_ak404 char(40)"
        sSQL = sSQL & ", ack_ic_date_isa09 char(10)"
        sSQL = sSQL & ", ack_ic_time_isa10 char(40)"
        sSQL = sSQL & ", ack_sender_id_isa06 char(15)"
        sSQL = sSQL & ", ack_receiver_id_isa08 char(15)"
        sSQL = sSQL & ", ack_num_ts_included_ak902 char(6)"
        sSQL = sSQL & ", ack_num_ts_received_ak903 char(6)"
        sSQL = sSQL & ", ack_num_ts_accepted_ak904 char(6)"
        sSQL = sSQL & ", ack_num_seg_included_se01 char(10)"
        sSQL = sSQL & ", ack_grp_id_nbr_ak102 char(9)"
        sSQL = sSQL & ", ack_ts_id_nbr_ak202 char (9)"
        sSQL = sSQL & ", ack_encounter_id char(36)"
        ' These ten added columns come after ack_encounter_id, in the same order as in sColumns,
        ' so the CREATE and the INSERT stay aligned.
        sSQL = sSQL & ", ack_elem_ref_nbr_ak402 char(4)"
        sSQL = sSQL & ", ack_seg_id_code_ctx02_05 char(10)"
        sSQL = sSQL & ", ack_seg_pos_ctx03 char(10)"
        sSQL = sSQL & ", ack_seg_loop_id_ctx04 char(5)"
        sSQL = sSQL & ", ack_seg_ref_in_seg_ctx06 char(10)"
        sSQL = sSQL & ", ack_seg_id_code_ctx402_05 char(10)"
        sSQL = sSQL & ", ack_seg_pos_ctx403 char(10)"
        sSQL = sSQL & ", ack_seg_loop_id_ctx404 char(5)"
        sSQL = sSQL & ", ack_seg_ref_in_seg_ctx406 char(10)"
        sSQL = sSQL & ", ack_seg_context_id_ctx char(35)"
        sSQL = sSQL & ")"
        sSQL = sSQL & gcODBC.CreateTempTableOnCommitPreserveRows
        ' Slot 1 gets the CREATE and slot 2 the INSERT. The source table must expose all 36 names,
        ' including the ctx and ctx4 columns added for this report.
        gacTransTS(1).Sql = sSQL

        sSQL = "INSERT into " & sTempTbl1 & " ("
        sSQL = sSQL & sColumns
        sSQL = sSQL & ") "
        sSQL = sSQL & "SELECT "
        sSQL = sSQL & sColumns
        sSQL = sSQL & "FROM " & sTempTable

        gacTransTS(2).Sql = sSQL

        '********************************
        'TRANSACTION SECTION
        '********************************
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sTempTbl1

            .Columns = sColumns
            .OrderBy = "ORDER BY dos_file_name"

            ' 17 is the position of ack_ic_time_isa10 within sColumns. gacColumns, whose order
            ' differs here, holds that column at index 27.
            .FormatCol(17) = 14

        End With

        '********************************
        'COLUMNS SECTION
        '********************************
        'Redimension column array
        ReDim gacColumns(36)

        ' 36 column objects are created, one per name in sColumns. The definitions below are
        ' placed in a different order from sColumns.
        For i = 1 To UBound(gacColumns) Step 1
            gacColumns(i) = New MITAREXReportColumns
        Next i
        ''''''''''''''''''''''''''''''
        'COLUMNS DEFINITION
        ''''''''''''''''''''''''''''''

        '----- File
        ' 1
        i = 1
        With gacColumns(i)
            .ColumnName = "File"
            .ColumnWidth = 200
            .ColumnAlign = 0
            .FilterColumn = "dos_file_name"
            .SortOrder = 1
            .ColumnGroupBy = True
            .ColumnAlias = 823
        End With

        '----- Interchange Status
        ' 2
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interchange Status"
            .ColumnWidth = 200
            .ColumnAlign = 0
            .FilterColumn = "ack_ic_status_ta104_ta105"
            .SortOrder = 2
            .ColumnGroupBy = True
            .EmptyText = "Accepted - No Errors"
            .ColumnAlias = 851
        End With

        '----- Practice
        ' 3
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Practice"
            .ColumnWidth = 133
            .ColumnAlign = 0
            .FilterColumn = "ack_practice"
            .SortOrder = 3
            .ColumnGroupBy = True
            .EmptyText = gcMisc.PracticeName
            .ColumnAlias = 1 'With practice name
        End With

        '----- Group Status
        ' 4
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Group Status"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_grp_status_ak901"
            .SortOrder = 4
            .ColumnGroupBy = True
            .EmptyText = vbNullString
            .ColumnAlias = 852
        End With

        ' 5
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Trans Set Status"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_ts_status_ak501"
            .SortOrder = 5
            .ColumnGroupBy = True
            .ColumnAlias = 853
        End With

        '----- Encounter 
        ' 6
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Encounter Nbr"
            .ColumnWidth = 53
            .ColumnAlign = 0
            .FilterColumn = "ack_encounter_nbr"
            .EmptyText = "Unknown"
            .ColumnAlias = 270
        End With

        '----- Claim File
        '7
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Claim File"
            .ColumnWidth = 133
            .ColumnAlign = 0
            .FilterColumn = "ack_orig_claim"
            .EmptyText = "Unable to locate claim"
            .ColumnAlias = 854
        End With

        '-----Transaction Set Error 
        '8
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Trans Set Error"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_ts_err_code_ak502_x5"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1713
        End With

        '-----Group Error
        '9
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Group Error"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_grp_err_code_ak905_x5"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1714
        End With

        '-----Segment Error Location
        '10
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Segment Error Location"
            .ColumnWidth = 133
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_err_loc_ak301_ak302"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1715
        End With

        '-----Segment Error Loop
        '11
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Segment Error Loop"
            .ColumnWidth = 127
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_loop_ak303"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1716
        End With

        '-----Segment Error Code
        '12
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Segment Error Code"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_err_code_ak304"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1717
        End With

        '-----Situation Code
        '13
        i = i + 1
        With gacColumns(i)
            ' Columns 13 to 16 come from the ctx fields and columns 22 to 25 from the ctx4 fields.
            ' The two sets share display names, so only their FilterColumn and their aliases (2491
            ' to 2494 against 2495 to 2498) tell them apart.
            .ColumnName = "Sit Trig ID Code"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_id_code_ctx02_05"
            .EmptyText = "<No Data>"
            .ColumnAlias = 2491
        End With

        '-----Situation ID
        '14
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sit Trig Segment Pos"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_pos_ctx03"
            .EmptyText = "<No Data>"
            .ColumnAlias = 2492
        End With

        '-----Loop ID
        '15
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sit Trig Loop ID"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_loop_id_ctx04"
            .EmptyText = "<No Data>"
            .ColumnAlias = 2493
        End With
        '-----Situation Ref Number
        '16
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sit Trig Ref in Segment"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_ref_in_seg_ctx06"
            .EmptyText = "<No Data>"
            .ColumnAlias = 2494
        End With


        '-----Context ID
        '17
        i = i + 1
        ' Context ID is last in sColumns but shown here at position 17, right after the first set
        ' of context columns and before the element error columns.
        With gacColumns(i)
            .ColumnName = "Context ID"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_context_id_ctx"
            .EmptyText = "<No Data>"
            .ColumnAlias = 2502
        End With

        '-----Element Error Position
        '18
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Element Error Position"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_elem_err_pos_ak401"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1718
        End With

        '-----Element Ref Number
        '19
        i = i + 1
        ' Element Ref Number sits between Element Error Position and Element Error Code in display
        ' order. In sColumns it comes after ack_encounter_id instead.
        With gacColumns(i)
            .ColumnName = "Element Ref Number"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_elem_ref_nbr_ak402"
            .EmptyText = "<No Data>"
            .ColumnAlias = 2490
        End With

        '-----Element Error Code
        '20
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Element Error Code"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_elem_err_code_ak403"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1719
        End With

        '-----Bad element 
        '21
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Copy of Bad Element"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_bad_elem_ak404"
            .EmptyText = "<No Data>"
            .ColumnAlias = 1720
        End With

        '-----Situation Code
        '22
        i = i + 1
        ' This second set reads the ctx4 columns. It is placed after Copy of Bad Element,
        ' following the element error columns rather than the segment error columns.
        With gacColumns(i)
            .ColumnName = "Sit Trig ID Code"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_id_code_ctx402_05"
            .EmptyText = "<No Data>"
            .ColumnAlias = 2495
        End With

        '-----Situation ID
        '23
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sit Trig Segment Pos"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_pos_ctx403"
            .EmptyText = "<No Data>"
            .ColumnAlias = 2496
        End With

        '-----Loop ID
        '24
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sit Trig Loop ID"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_loop_id_ctx404"
            .EmptyText = "<No Data>"
            .ColumnAlias = 2497
        End With
        '-----Situation Ref Number
        '25
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sit Trig Ref in Segment"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "ack_seg_ref_in_seg_ctx406"
            .EmptyText = "<No Data>"
            .ColumnAlias = 2498
        End With

        '----- Interchange Date
        '26
        i = i + 1
        ' From Interchange Date on, the columns repeat those of the list setup at positions 16 to
        ' 26, shifted here to 26 to 36 by the ten added columns.
        With gacColumns(i)
            .ColumnName = "Interchange Date"
            .ColumnWidth = 80
            .ColumnAlign = 1
            .FilterColumn = "ack_ic_date_isa09"
            .ColumnAlias = 855
        End With
        '----- Interchange Time
        '27
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interchange Time"
            .ColumnWidth = 80
            .ColumnAlign = 1
            .FilterColumn = "ack_ic_time_isa10"
            .ColumnAlias = 856
        End With
        '28
        '----- Sender ID 
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sender ID"
            .ColumnWidth = 73
            .ColumnAlign = 0
            .FilterColumn = "ack_sender_id_isa06"
            .EmptyText = "<No Data>"
            .ColumnAlias = 857
        End With
        '29
        '----- Receiver ID 
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Receiver ID"
            .ColumnWidth = 73
            .ColumnAlign = 0
            .FilterColumn = "ack_receiver_id_isa08"
            .EmptyText = "<No Data>"
            .ColumnAlias = 858
        End With
        '30
        '----- #Included Trans Sets
        i = i + 1
        With gacColumns(i)
            .ColumnName = "# Included Trans Sets"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_ts_included_ak902"
            .EmptyText = "<No Data>"
            .ColumnAlias = 859
        End With
        '31
        '----- Received Trans Sets
        i = i + 1
        With gacColumns(i)
            .ColumnName = "# Received Trans Sets"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_ts_received_ak903"
            .EmptyText = "<No Data>"
            .ColumnAlias = 860
        End With
        '32
        '----- Accepted Trans Sets
        i = i + 1
        With gacColumns(i)
            .ColumnName = "# Accepted Trans Sets"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_ts_accepted_ak904"
            .EmptyText = "<No Data>"
            .ColumnAlias = 861
        End With
        '33
        '----- # Segments
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Total # Segments"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "ack_num_seg_included_se01"
            .EmptyText = "<No Data>"
            .ColumnAlias = 862
        End With
        '34
        '----- Group Ctrl Nbr
        i = i + 1
        ' As in the list setup, the two control number columns and Encounter ID share width -1 and
        ' alignment 2.
        With gacColumns(i)
            .ColumnName = "Group Control Nbr"
            .ColumnWidth = -1
            .ColumnAlign = 2
            .FilterColumn = "ack_grp_id_nbr_ak102"
            .ColumnAlias = 1721
        End With

        '35
        '----- Transaction Set Control Nbr
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Transaction Set Control Nbr"
            .ColumnWidth = -1
            .ColumnAlign = 2
            .FilterColumn = "ack_ts_id_nbr_ak202"
            .ColumnAlias = 1722
        End With

        '36
        '----- Encounter ID
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Encounter ID"
            .ColumnWidth = -1
            .ColumnAlign = 2
            ' Encounter ID remains the only column with DrillColumn True, now at index 36, the
            ' last position.
            .DrillColumn = True
            .FilterColumn = "ack_encounter_id"
            .ColumnAlias = 389
        End With

' Reached both after an error and when every column has been set. ReRaiseError then runs before
' Exit Sub ends the setup.
ERROR_General:
        Call gcMisc.ReRaiseError()
        Exit Sub

' Logs under this sub's own name before re-raising through ERROR_General.
ERROR_Handler:
        'There was an error.
        Call gcMisc.MMErrorMsg(Err, "modElectAck", "NGSetupElectAcknowledgement5010List")
        GoTo ERROR_General

    End Sub
End Module
