' Builds the settings for the group listing report in shared global arrays: three temp table
' descriptors, forty SQL statements, six filter definitions, the final select and twelve grid
' column definitions. The forty statements first create a small code table and fill it with rows
' that turn one permission character into a type and its Y/N flags. They then create the report
' table and fill it from security groups and items at three hierarchy depths by joining against
' that code table. The last statement fills in practice names. Filter entries and the Practice
' column refer to statements by slot number, so slot positions matter; nothing is executed in this
' routine.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields

''' <summary>
''' Holds a single setup routine with no state of its own; every value it produces goes into globals
''' declared outside this module.
''' </summary>
Module modGroupList
    ''' <summary>
    ''' Each call discards and rebuilds all the shared arrays, so calling it again replaces any
    ''' earlier setup rather than adding to it.
    ''' </summary>
    Public Sub NGSetupGroupListing()

        '******************************************************************************************
        '*                                                                                        *
        '*    NAME:             NGsetupGroupListing                                               *
        '*                                                                                        *
        '*    DESCRIPTION:      This procedure sets up the transactions and other structures      *
        '*                      required to execute the Group Listing Report.                     *
        '*    DATE WRITTEN:     January 17, 1995                                                  *
        '*    SYSTEM:           Windows 3.1, Visual Basic 3.0, SQL, Crystal Report Writer 4.5     *
        '*                                                                                        *
        '*    MODIFICATION HISTORY:                                                               *
        '*                                                                                        *
        '*    DATE        DESCRIPTION                                 TICKET #                    *
        '*    11/14/2006  Correct number of Temp Tables on Tran Ts.   TWO00018467                 *
        '*    07/18/2007  Fix Transactions for MSSQL                  TWO00020527                 *
        '*    12/04/2007  Permit Module Descriptions to be duplicated TWO00023718                 *
        '******************************************************************************************

        Dim lRow As Short
        ' Starts at zero, as every unassigned Short does, and is incremented before each use, so
        ' the filter entries land in slots 1 to 6.
        Dim lColumn As Short
        Dim sTempTable As String
        Dim sTempTable1 As String
        Dim sTempTable2 As String
        Dim sTrans As String


        '   *************************************************************************
        '*   Resize the Temp Table Array and set the table name and table type.  *
        '*************************************************************************

        gacTempTbls = Nothing
        ' ReDim(3) gives indexes 0 to 3; the loops below start at 1, so slot 0 stays empty and the
        ' three tables occupy slots 1 to 3.
        ReDim gacTempTbls(3)

        'Create an instance of each of the classes in this array

        For lRow = 1 To UBound(gacTempTbls)
            ' Every slot from 1 to 3 gets a fresh descriptor, so no property values carry over
            ' from an earlier run.
            gacTempTbls(lRow) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next lRow

        ' Each call asks for this report's name for one temp table by code; sTempTable2 holds the
        ' "SC" table and sTempTable1 the "PR" table, the reverse of what their numbering suggests.
        sTempTable = gcReportMisc.GetRptTempTableName("GM")
        sTempTable2 = gcReportMisc.GetRptTempTableName("SC")
        sTempTable1 = gcReportMisc.GetRptTempTableName("PR")

        ' The report table: the three main inserts write into it and the final select reads from
        ' it.
        With gacTempTbls(1)
            .TempTblName = sTempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' The permission code lookup table, built by statements 1 to 35 and joined as sc in the
        ' main inserts.
        With gacTempTbls(2)
            .TempTblName = sTempTable2
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' This table is only referenced, by the TempTableSQL joins of the first three filter
        ' entries; none of the forty statements creates it.
        With gacTempTbls(3)
            .TempTblName = sTempTable1
            .TempTblType = 6
            .TempTblAll = False
        End With 'GETS CREATED IN THE PARENT REPORT

        '*********************************************
        '*   Resize the Transactions array and set   *
        '*   the transaction type and sql string.    *
        '*********************************************

        gacTransTS = Nothing
        ' Forty slots exactly match the statements built below: one create and 34 inserts for the
        ' code table (slots 1 to 35), one create for the report table (36), three main inserts (37
        ' to 39) and the practice name update (40). Adding or removing a statement shifts these
        ' numbers, so both this size and every SQLStatement value that refers to a slot must
        ' change with it.
        ReDim gacTransTS(40)
        gayFilterSQLType = Nothing
        ' Runs parallel to gacTransTS, with one entry per statement slot and the same 1-based
        ' indexing.
        ReDim gayFilterSQLType(40)

        'Create an instance of each of the classes in this array

        For lRow = 1 To UBound(gacTransTS)
            gacTransTS(lRow) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            ' Every statement slot gets the same filter SQL type of 1; no slot is treated
            ' differently here.
            gayFilterSQLType(lRow) = 1
        Next lRow

        ' The running slot counter: each statement is stored at lRow and lRow is then advanced, so
        ' the code below fills the slots strictly in the order it is written.
        lRow = 1

        '*****************************************************************************
        '*   The 1st Temp Table contains the logical list of modules and operations. *
        '*   These are hard-coded in the order in which they are listed in the app.  *
        '*   This report just takes those hard coded items and inserts them into     *
        '*   the temp table.  The module/operation should all be 1 character codes. *
        '*******************************

        sTrans = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempTable2, Nothing) & " (" & "type_desc varchar (10), " & "type char (1), " & "code char (1), " & "access_rights varchar(1), " & "view_sec char(1), " & "add_sec char(1), " & "update_sec char(1), " & "delete_sec char(1), " & "print_sec char(1) ) " & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Slot 1. The code table has one-character type and code columns. The main inserts match
        ' the security item's operation_item against type, and a single character taken from a
        ' group's permission string against code. The create prefix and the trailing clause both
        ' come from the ODBC helper, so the statement follows whatever form it returns for the
        ' connected database.
        gacTransTS(lRow).Sql = sTrans
        lRow = lRow + 1

        ' Slots 2 and 3 are the Operation rows (type B). Code '@' maps to access_rights N and '_'
        ' maps to Y, and the five action flags are left blank for operations.
        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Operation','B','@','N','','','','','')"
        gacTransTS(lRow).Sql = sTrans
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Operation','B','_','Y','','','','','')"
        gacTransTS(lRow).Sql = sTrans    '#2 ADD beginning page MENU
        lRow = lRow + 1

        ' The Module rows (type M) give each code character one combination of the view, add,
        ' update, delete and print flags, with access_rights blank. For example, a group whose
        ' permission character for a module item is 'C' is listed with view Y, add Y and the other
        ' three N. Each type and code pair must stay unique: a duplicate pair with different flags
        ' would give the same item two rows in the report.
        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','_','','Y','Y','Y','Y','Y')"
        gacTransTS(lRow).Sql = sTrans      '#3 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','@','','N','N','N','N','N')"
        gacTransTS(lRow).Sql = sTrans       '#4 ADD M menu
        lRow = lRow + 1

        ' '_' (all Y), '@' (all N) and the thirty letters and symbols that follow cover each of
        ' the 32 possible Y/N patterns of the five flags exactly once. This block holds the
        ' sixteen patterns with view Y.
        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','A','','Y','N','N','N','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','C','','Y','Y','N','N','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','E','','Y','N','Y','N','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','I','','Y','N','N','Y','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','Q','','Y','N','N','N','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1


        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','G','','Y','Y','Y','N','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','K','','Y','Y','N','Y','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','S','','Y','Y','N','N','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','M','','Y','N','Y','Y','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','U','','Y','N','Y','N','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','Y','','Y','N','N','Y','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','O','','Y','Y','Y','Y','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','W','','Y','Y','Y','N','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','[','','Y','Y','N','Y','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M',']','','Y','N','Y','Y','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1


        '7.0 Procedure change
        '********************
        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','B','','N','Y','N','N','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','F','','N','Y','Y','N','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','J','','N','Y','N','Y','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','R','','N','Y','N','N','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','N','','N','Y','Y','Y','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','V','','N','Y','Y','N','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','Z','','N','Y','N','Y','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','^','','N','Y','Y','Y','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','D','','N','N','Y','N','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','L','','N','N','Y','Y','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','T','','N','N','Y','N','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','\','','N','N','Y','Y','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','H','','N','N','N','Y','N')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','X','','N','N','N','Y','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1

        sTrans = "INSERT INTO  " & sTempTable2 & " (type_desc, type, code, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec)" & "VALUES('Module','M','P','','N','N','N','N','Y')"
        gacTransTS(lRow).Sql = sTrans      '#4 ADD M menu
        lRow = lRow + 1


        'END OF 7.0 procedure change
        '***************************


        '   **************************************************************
        '*  Insert the necessary rows into the Group Listing temp table. *
        '**************************************************************

        sTrans = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempTable, Nothing) & " (" & "group_name varchar (32) NULL, " & "type_desc varchar (10), " & "desc_1 varchar (40) NULL, " & "desc_2 varchar (40) NULL, " & "desc_3 varchar (40) NULL, " & "desc_4 varchar (40) NULL, " & "id_1 int NOT NULL, " & "id_2 int NOT NULL, " & "id_3 int NOT NULL, " & "id_4 int NOT NULL, " & "desc_32 varchar (32) NULL, " & "practice_name  varchar(40) null, " & "practice_id char(4) NOT NULL, " & "access_rights char(3), " & "view_sec char(3), " & "add_sec  char(3), " & "update_sec char(3), " & "delete_sec char(3), " & "print_sec char(3), " & "enterprise_id char (5) NOT NULL, " & "enterprise_name varchar (40) NOT NULL ) " & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Slot 36. The main inserts leave practice_name NULL, and only slot 40 fills it; desc_4 is
        ' always written as an empty string.
        gacTransTS(lRow).Sql = sTrans    '0 CREATE TEMP TABLE
        lRow = lRow + 1

        ' Slot 37 lists top-level items (id_1 > 0, deeper ids 0), with the item's own description
        ' in desc_1. Reading GetDBMod's result as perm_pos modulo 250, each gperms row holds 250
        ' permission characters. For example, perm_pos 503 gives remainder 3, so the code reads
        ' character 4 of the row whose seqno is (503 - 3)/250 + 1 = 3. That character must equal a
        ' lookup code of the matching type, and that code row supplies the flags. Only non-deleted
        ' items whose perm_pos appears in the product cross-reference for a product in
        ' license_mstr are listed.
        sTrans = "INSERT INTO " & sTempTable & " (practice_id, group_name,    type_desc, desc_1,     desc_2, desc_3, desc_4, id_1, id_2, id_3, id_4, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec, enterprise_name, enterprise_id ) select distinct sg.practice_id, sg.group_name, sc.type_desc, si.description, '', '', '', si.id_1, si.id_2, si.id_3, si.id_4, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec, e.enterprise_name, e.enterprise_id  from security_items si, security_groups sg, gperms gp, " & sTempTable2 & " sc, enterprise e, security_items_product_xref sipx, license_mstr lm " & "where sg.group_id = gp.group_id " & "and substring(gp.info, (" & MITAREXFileMaintRptsGlobals.gcODBC.GetDBMod("si.perm_pos", "250") & ") + 1, 1) = sc.code " & "and gp.seqno = (si.perm_pos - (" & MITAREXFileMaintRptsGlobals.gcODBC.GetDBMod("si.perm_pos", "250") & "))/250 + 1 " & "and si.operation_item = sc.type " & "and si.delete_ind = 'N' " & "and sg.enterprise_id = e.enterprise_id " & "and si.id_1 > 0 " & "and si.id_2 = 0 " & "and si.id_3 = 0 " & "and si.id_4 = 0 " & "and sipx.perm_pos = si.perm_pos " & "and sipx.product_id = lm.product_id "
        'RFC37387
        gacTransTS(lRow).Sql = sTrans ' # 1 MAIN STATEMENT
        lRow = lRow + 1

        ' Slot 38 lists second-level items (id_2 > 0, id_3 and id_4 0). si2 is the top-level item
        ' with the same id_1; its description goes in desc_1 and the item's own goes in desc_2.
        ' The permission lookup and product filters are the same as in slot 37, and distinct
        ' removes rows that repeat through several cross-reference or license matches.
        sTrans = "INSERT INTO " & sTempTable & " (practice_id, group_name, type_desc, desc_1,     desc_2, desc_3, desc_4, id_1, id_2, id_3, id_4, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec, enterprise_name, enterprise_id ) select distinct sg.practice_id, sg.group_name, sc.type_desc, si2.description, si.description, '', '', si.id_1, si.id_2, si.id_3, si.id_4, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec, e.enterprise_name, e.enterprise_id from security_items si, security_groups sg, gperms gp, " & sTempTable2 & " sc, security_items si2, enterprise e, security_items_product_xref sipx,  license_mstr lm " & "where sg.group_id = gp.group_id " & "and substring(gp.info, (" & MITAREXFileMaintRptsGlobals.gcODBC.GetDBMod("si.perm_pos", "250") & ") + 1, 1) = sc.code " & "and gp.seqno = (si.perm_pos - (" & MITAREXFileMaintRptsGlobals.gcODBC.GetDBMod("si.perm_pos", "250") & "))/250 + 1 " & "and si.operation_item = sc.type " & "and si.delete_ind = 'N' " & "and sg.enterprise_id = e.enterprise_id " & "and si.id_1 > 0 " & "and si.id_2 > 0 " & "and si.id_3 = 0 " & "and si.id_4 = 0 " & "and si.id_1 = si2.id_1 " & "and si2.id_1 > 0 " & "and si2.id_2 = 0 " & "and si2.id_3 = 0 " & "and si2.id_4 = 0 " & "and sipx.perm_pos = si.perm_pos " & "and sipx.product_id = lm.product_id "
        gacTransTS(lRow).Sql = sTrans
        lRow = lRow + 1

        ' Slot 39 lists third-level items (id_3 > 0, id_4 0). The top-level ancestor (si2, same
        ' id_1) goes in desc_1, the second-level parent (si3, same id_1 and id_2) in desc_2 and
        ' the item itself in desc_3. Items with id_4 > 0 match none of the three inserts and never
        ' reach the report.
        sTrans = "INSERT INTO " & sTempTable & " (practice_id, group_name,    type_desc, desc_1,     desc_2, desc_3, desc_4, id_1, id_2, id_3, id_4, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec, enterprise_name, enterprise_id ) select distinct sg.practice_id, sg.group_name, sc.type_desc, si2.description, si3.description, si.description, '', si.id_1, si.id_2, si.id_3, si.id_4, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec, e.enterprise_name, e.enterprise_id from security_items si, security_groups sg, gperms gp, " & sTempTable2 & " sc, security_items si2, security_items si3, enterprise e, security_items_product_xref sipx, license_mstr lm " & "where sg.group_id = gp.group_id " & "and substring(gp.info, (" & MITAREXFileMaintRptsGlobals.gcODBC.GetDBMod("si.perm_pos", "250") & ") + 1, 1) = sc.code " & "and gp.seqno = (si.perm_pos - (" & MITAREXFileMaintRptsGlobals.gcODBC.GetDBMod("si.perm_pos", "250") & "))/250 + 1 " & "and si.operation_item = sc.type " & "and si.delete_ind = 'N' " & "and sg.enterprise_id = e.enterprise_id " & "and si.id_1 > 0 " & "and si.id_2 > 0 " & "and si.id_3 > 0 " & "and si.id_4 = 0 " & "and si.id_1 = si2.id_1 " & "and si2.id_1 > 0 " & "and si2.id_2 = 0 " & "and si2.id_3 = 0 " & "and si2.id_4 = 0 " & "and si.id_1 = si3.id_1 " & "and si.id_2 = si3.id_2 " & "and si3.id_1 > 0 " & "and si3.id_2 > 0 " & "and si3.id_3 = 0 " & "and si3.id_4 = 0 " & "and sipx.perm_pos = si.perm_pos " & "and sipx.product_id = lm.product_id "
        gacTransTS(lRow).Sql = sTrans
        lRow = lRow + 1

        ' Slot 40 must follow the inserts, since it fills practice_name on the rows they created
        ' by matching practice_id against the practice table.
        sTrans = "UPDATE " & sTempTable
        sTrans = sTrans & " SET practice_name = p.practice_name FROM practice p where " & sTempTable & ".practice_id = p.practice_id"
        ' The UPDATE ... FROM text is passed through OracleUpdateStatementConversion with a "~"
        ' argument, and whatever that returns is what gets stored in the slot.
        sTrans = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTrans, "~")

        ' lRow is still 40 here, so this is the last slot and no spare slot remains in the array.
        gacTransTS(lRow).Sql = sTrans

        gacFilterFields = Nothing
        ' Six filter entries go in slots 1 to 6: three practice joins, then three item type
        ' restrictions, each set spread over statements 37, 38 and 39.
        ReDim gacFilterFields(6)
        'Create an instance of each of the classes in this array
        For lRow = 1 To UBound(gacFilterFields)
            gacFilterFields(lRow) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next lRow

        ' SQLStatement names a statement slot; 37, 38 and 39 are the three main inserts, so the
        ' practice temp table join is attached to each depth's insert separately. The join text
        ' begins with "and", matching the open-ended where clauses those inserts end with.
        lColumn = lColumn + 1
        With gacFilterFields(lColumn)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 37
            .TempTableSQL = "and sg.practice_id = " & sTempTable1 & ".practice_id "
            .IncludeFilter = True
        End With

        lColumn = lColumn + 1
        With gacFilterFields(lColumn)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 38
            .TempTableSQL = "and sg.practice_id = " & sTempTable1 & ".practice_id "
            .IncludeFilter = True
        End With

        lColumn = lColumn + 1
        With gacFilterFields(lColumn)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 39
            .TempTableSQL = "and sg.practice_id = " & sTempTable1 & ".practice_id "
            .IncludeFilter = True
        End With

        '***********************************
        '*   Set the add'tl filter fields. *
        '***********************************

        lColumn = lColumn + 1
        ' Entries 4 to 6 restrict si.item_type for the same three statements. SQLInfo ends in "in"
        ' and DefaultData is a parenthesised list, so together they read as an IN condition that
        ' defaults to items of type 'S'.
        With gacFilterFields(lColumn)
            .SQLInfo = " and si.item_type in"
            .DataType = 49
            .FormatString = vbNullString
            .DefaultData = "('S')"
            .CaptionInfo = "Security Items"
            .SQLStatement = 37
        End With

        lColumn = lColumn + 1
        With gacFilterFields(lColumn)
            .SQLInfo = " and si.item_type in"
            .DataType = 49
            .FormatString = vbNullString
            .DefaultData = "('S')"
            .CaptionInfo = "Security Items"
            .SQLStatement = 38
        End With

        lColumn = lColumn + 1
        With gacFilterFields(lColumn)
            .SQLInfo = " and si.item_type in"
            .DataType = 49
            .FormatString = vbNullString
            .DefaultData = "('S')"
            .CaptionInfo = "Security Items"
            .SQLStatement = 39
        End With

        '*******************************************
        '*   Set the main transaction information.  *
        '*******************************************

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        ' The final query reads only the report table. The id columns appear only in the ordering,
        ' and placing each id after its description keeps items with identical descriptions apart
        ' by id. practice_id and enterprise_id stay in the table but are not selected.
        With gcTrans
            .Init()
            .Trans = "select"
            .Columns = "group_name, type_desc, desc_1, desc_2, desc_3, desc_4, practice_name, access_rights, view_sec, add_sec, update_sec, delete_sec, print_sec, enterprise_name "
            .Table = sTempTable
            .OrderBy = "order by group_name,  desc_1, id_1, desc_2, id_2, desc_3, id_3, desc_4, id_4, enterprise_name"
        End With

        '****************************************
        '*   Record the columns needed for the  *
        '*   columns grid.                      *
        '****************************************

        gacColumns = Nothing
        ' Twelve grid columns go in slots 1 to 12. The loop gives each one FilterType 6, so only
        ' explicit changes matter, such as Practice's FilterType 1 below.
        ReDim gacColumns(12)

        'Create an instance of each of the classes in this array
        For lRow = 1 To UBound(gacColumns)
            gacColumns(lRow) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(lRow).FilterType = 6
        Next lRow

        '*************
        '*   First   *
        '*************

        With gacColumns(1)
            ' The first three columns are grouped and take sort positions 1 to 3, so rows nest by
            ' enterprise, then practice, then group, before type and descriptions.
            .ColumnName = "Enterprise"
            .ColumnWidth = 133
            .FilterColumn = "enterprise_name"
            .SortOrder = 1
            .ColumnGroupBy = True
            .ColumnAlias = 1194
        End With

        ''''''''''''''''''''''''''''     CODE ADDED      '''''''''''''''

        With gacColumns(2)
            .ColumnName = "Practice"
            .ColumnWidth = 133
            .FilterColumn = "practice_name"
            .SortOrder = 2
            .ColumnGroupBy = True
            ' "40" is the slot of the practice name update, the statement that produces the
            ' practice_name values this column filters on; here it is a string, while the filter
            ' entries use numbers.
            .SQLStatement = "40"
            .ColumnAlias = 1
            .FilterType = 1
        End With

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        '*************
        '*   Second  *
        '*************

        '================================================
        'ADDING TO THE GROUP LISTING REPORT A FIELD CALLED MODULE/OPERATION WHICH DESCRIBES EACH MODULE IN ONE OF FOUR WAYS.
        'THIS DESCRIPTION WILL HAVE AN ARTIFICIAL SORT ORDER
        '- A - WHICH IS UNDER THE OVERALL OPERATION B. . . . . .WHICH ARE THE TOP 1 OR 2 DIGITS
        '- A & B. . . . . . .WHICH ARE A DESCRIPTION FOR A FIRST LEVEL CHILD *CAN BE SEVERAL CHILDREN*
        'RESTRAINT: IF A MODULE HAS NO CHILD LEVELS LINKED TO IT,
        ' THESE PARENTS SHOULD STILL APPEAR ON THE REPORT TO COMMUNICATE WHAT IS NOT YET LINKED.
        '================================================
        With gacColumns(3)
            .ColumnName = "Group Name"
            .ColumnWidth = 93
            .FilterType = 6
            .FilterColumn = "group_name"
            .SortOrder = 3
            .ColumnGroupBy = True
            .ColumnAlias = 629
        End With

        '*************
        '*   Third   *
        '*************
        With gacColumns(4)
            ' type_desc is "Operation" or "Module", copied from the lookup row the item matched,
            ' so it tells whether the item's type was B or M.
            .ColumnName = "Module/Operation"
            .ColumnWidth = 133
            .FilterType = 6
            .FilterColumn = "type_desc"
            .SortOrder = 4
            .SkipLine = True
            .ColumnAlias = 1195
        End With


        '*************
        '*   Fourth  *
        '*************

        With gacColumns(5)
            .ColumnName = "Parent Level Security"
            .ColumnWidth = 133
            .FilterType = 6
            .FilterColumn = "desc_2"
            .SortOrder = 5
            ' A single space is set as EmptyText for this column and the next, which hold empty
            ' strings on rows from shallower levels: desc_2 on top-level rows, and desc_3 on top
            ' and second-level rows.
            .EmptyText = " "
            .ColumnAlias = 1196
        End With

        '*************
        '*   Fifth   *
        '*************

        With gacColumns(6)
            .ColumnName = "Child Level Security"
            .ColumnWidth = 133
            .FilterType = 6
            .FilterColumn = "desc_3"
            .SortOrder = 6
            .EmptyText = " "
            .ColumnAlias = 1197
        End With

        '*************
        '*   Sixth   *
        '*************

        With gacColumns(7)
            ' Access rights holds Y or N only on Operation rows; Module rows carry an empty value
            ' here and use the five flag columns instead. Neither this column nor the flag columns
            ' get a sort order.
            .ColumnName = "Access Rights"
            .ColumnWidth = 93
            .FilterType = 6
            .FilterColumn = "access_rights"
            .ColumnAlias = 1198
        End With

        '***************
        '*   Seventh   *
        '***************

        With gacColumns(8)
            ' The five flag columns share width 40 and differ only in caption, source column and
            ' alias; each shows Y or N on Module rows and is blank on Operation rows.
            .ColumnName = "View"
            .ColumnWidth = 40
            .FilterType = 6
            .FilterColumn = "view_sec"
            .ColumnAlias = 1199
        End With

        '***************
        '*   Eighth    *
        '***************

        With gacColumns(9)
            .ColumnName = "Add"
            .ColumnWidth = 40
            .FilterType = 6
            .FilterColumn = "add_sec"
            .ColumnAlias = 1200
        End With

        '***************
        '*   Ninth   *
        '***************

        With gacColumns(10)
            .ColumnName = "Update"
            .ColumnWidth = 40
            .FilterType = 6
            .FilterColumn = "update_sec"
            .ColumnAlias = 1201
        End With

        '***************
        '*   Tenth   *
        '***************

        With gacColumns(11)
            .ColumnName = "Delete"
            .ColumnWidth = 40
            .FilterType = 6
            .FilterColumn = "delete_sec"
            .ColumnAlias = 492
        End With

        '*************
        '*   Eleventh   *
        '*************

        With gacColumns(12)
            ' The last column fills slot 12, matching the ReDim above, so adding a column means
            ' enlarging that array as well.
            .ColumnName = "Print"
            .ColumnWidth = 40
            .FilterType = 6
            .FilterColumn = "print_sec"
            .ColumnAlias = 1202
        End With

    End Sub
End Module
