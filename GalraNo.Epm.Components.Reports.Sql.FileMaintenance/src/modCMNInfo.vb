' Builds, but does not run, the setup for a report listing common-info forms with their questions,
' staged through shared globals. It registers one temp table in gacTempTbls, then fills gacTransTS
' with ten SQL steps in order: create the table, load form and question rows, then UPDATEs that
' fill the item description, the creator and modifier names, and the answer text. gcTrans then
' selects the finished rows from that table, and gacColumns gives one display and filter spec for
' each selected column. Every global it touches is re-dimensioned here, so whatever an earlier
' report setup left in them is discarded.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns

Module modCMNInfo

    'Version   Date        Reason
    '{5.2 HF-3 06/18/2013  Task #:20130326125 - Common Info Report: Formatting}
    '---------------------------------------------------------------
    ' NGSetupCMNInfo
    '---------------------------------------------------------------


    Public Sub NGSetupCMNInfo()
        '************************************************************
        'Purpose: Setup report spreadsheet
        'Called From: NGSetupRpts
        'Assumes: gcCBReportMisc seted to global report class
        'Effects: Sets up report columns, tranactions, temp tables and computations
        '            in global spreadsheet objects
        '****************************************************************

        Dim sSQL As String
        Dim sTemp As String
        Dim lCol As Short
        Dim i As Short

        sTemp = ""

        ' ReDim without Preserve drops the old entries; bounds run 0 to 1 and only index 1 is
        ' used, so element 0 stays Nothing.
        ReDim gacTempTbls(1)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next i

        ' The temp table name comes from the report class; every SQL step below concatenates this
        ' same name, so they all address the one table.
        sTemp = gcReportMisc.GetRptTempTableName("MF")
        With gacTempTbls(1)
            .TempTblName = sTemp
            .TempTblType = eTableType.Create
            .TempTblAll = True
        End With

        ' Ten entries, one for each SQL step built below, filled from index 1 in execution order;
        ' adding a step means raising both bounds together.
        ReDim gacTransTS(10)
        ReDim gayFilterSQLType(10)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = eFilterSQLGrouped
        Next i

        ' The CREATE prefix and the ON COMMIT suffix come from the ODBC helper, so only the column
        ' list between the parentheses is written here.
        sSQL = gcODBC.CreateTempTableConversion(sTemp, Nothing)
        sSQL = sSQL & " ("

        ' The column list must hold every name used by the INSERT and the UPDATEs;
        ' sim_description, creator_name, modify_name and answer_description start empty and are
        ' filled later.
        sSQL = sSQL & "cmn_id  uniqueidentifier " 'cmn_mstr Primary Key
        sSQL = sSQL & ",form_name  varchar(50) " 'form Name
        sSQL = sSQL & ",form_nbr varchar(30)" 'Common infor Form #
        sSQL = sSQL & ",eff_date varchar(8) " 'Effective Date
        sSQL = sSQL & ", exp_date varchar(8) " 'Expiration Date
        sSQL = sSQL & ",sim_code varchar(13) " 'Service/Item/Material Code
        sSQL = sSQL & ",sim_description  varchar(50) " 'Service/Item/Material Description
        sSQL = sSQL & ", question_nbr varchar(20) " 'Question #
        sSQL = sSQL & ",description  varchar(255) " 'Quewstion Description
        sSQL = sSQL & ", answer_type char(1) " 'Answer Type
        sSQL = sSQL & ",answer_description  varchar(15) " 'Answer Description
        sSQL = sSQL & ", delete_ind char(1) " 'Hidden
        sSQL = sSQL & ", create_timestamp datetime " 'Create Date
        sSQL = sSQL & ", created_by  int " 'Created by id
        sSQL = sSQL & ", creator_name  varchar(40) " 'creator name
        sSQL = sSQL & ", modify_timestamp datetime " 'Modify Date
        sSQL = sSQL & ", modified_by  int " 'Modified by id
        sSQL = sSQL & ", modify_name  varchar(40) " 'Modifier name

        sSQL = sSQL & ")"
        sSQL = sSQL & gcODBC.CreateTempTableOnCommitPreserveRows

        gacTransTS(1).Sql = sSQL

        ' The left outer join keeps forms that have no questions, giving one row with null
        ' question columns; a form with three questions yields three rows that repeat the form
        ' fields.
        sSQL = "INSERT into " & sTemp & " (cmn_id,form_name,form_nbr,sim_code,question_nbr,answer_type,description,eff_date, exp_date,delete_ind,"
        sSQL = sSQL & "create_timestamp, created_by, modify_timestamp, modified_by) "
        sSQL = sSQL & "SELECT cm.cmn_id,cm.form_name,cm.form_nbr,cm.sim_code,cx.question_nbr,cx.answer_type,cx.description,cm.eff_date,cm. exp_date,cm.delete_ind, "
        sSQL = sSQL & "cm.create_timestamp, cm.created_by, cm.modify_timestamp,cm.modified_by "
        ' The statement has no WHERE, so every cmn_mstr row is copied, including hidden ones;
        ' delete_ind is carried over for the Hid column to show.
        sSQL = sSQL & "FROM cmn_mstr cm left outer join cmn_qa_xref cx on cm.cmn_id = cx.cmn_id "

        gacTransTS(2).Sql = sSQL

        'Update to set service item description
        sSQL = "UPDATE " & sTemp & " "
        sSQL = sSQL & "SET sim_description = sim.description "
        sSQL = sSQL & "FROM service_item_mstr sim "
        sSQL = sSQL & "WHERE " & sTemp & ".sim_code = sim.service_item_id"

        ' Only the UPDATE ... FROM statements go through this conversion; the plain answer-type
        ' UPDATEs below are stored as written.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(3).Sql = sSQL

        'Update to Set created by name
        sSQL = "UPDATE " & sTemp & " SET creator_name = isnull(last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
                " isnull(first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(mi,'') FROM user_mstr um "
        ' Rows whose created_by matches no user_mstr row are not touched and keep a null
        ' creator_name.
        sSQL = sSQL & "WHERE " & sTemp & ".created_by = user_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(4).Sql = sSQL

        'update to set the modified by name
        sSQL = "UPDATE " & sTemp & " SET modify_name = isnull(last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
                " isnull(first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(mi,'') FROM user_mstr um "
        sSQL = sSQL & "WHERE " & sTemp & ".modified_by = user_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(5).Sql = sSQL

        'Update Answer Description for Yes or No
        sSQL = "UPDATE " & sTemp & " SET answer_description = 'Yes or No' WHERE " & sTemp & ".answer_type = '1'"

        gacTransTS(6).Sql = sSQL
        'Update Answer Description for Yes,No,N/A
        sSQL = "UPDATE " & sTemp & " SET answer_description = 'Yes,No or N/A' WHERE " & sTemp & ".answer_type = '2'"

        gacTransTS(7).Sql = sSQL
        'Update Answer Description for Text
        sSQL = "UPDATE " & sTemp & " SET answer_description = 'Text' WHERE " & sTemp & ".answer_type = '3'"

        gacTransTS(8).Sql = sSQL
        'Update Answer Description for Date
        sSQL = "UPDATE " & sTemp & " SET answer_description = 'Date' WHERE " & sTemp & ".answer_type = '4'"

        gacTransTS(9).Sql = sSQL
        'Update Answer Description for Percent
        sSQL = "UPDATE " & sTemp & " SET answer_description = 'Percent' WHERE " & sTemp & ".answer_type = '5'"

        gacTransTS(10).Sql = sSQL

        'Setup Main Report Transaction Spec
        'Note:  the keyword "Table" is used for a join
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTemp
            ' These fifteen columns appear in the same order as the gacColumns specs below; a
            ' column added or moved must change in both places.
            .Columns = " form_name,form_nbr,sim_code,sim_description ,question_nbr, description, answer_type,answer_description,eff_date, exp_date, "
            .Columns = .Columns & "creator_name,create_timestamp,modify_name, modify_timestamp,delete_ind "
            ' This sort on form_name agrees with SortOrder 1 on the Form Name column spec.
            .OrderBy = "order by form_name"
        End With

        'Set up column spec
        ReDim gacColumns(15)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            gacColumns(i).FilterType = MITAREXRptColumns.eFilterType.StringFilter
        Next i

        lCol = 1
        With gacColumns(lCol)
            .ColumnName = "Form Name"
            .ColumnWidth = 106
            ' Form Name is the only column set to group, and it is also the first sort key.
            .ColumnGroupBy = True
            .SortOrder = 1
            .FilterColumn = "form_name"
            .ColumnAlias = 2806
            .FilterType = MITAREXRptColumns.eFilterType.ListBox
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Form Number"
            .ColumnWidth = 80
            .FilterColumn = "form_nbr"
            .ColumnAlias = 2805
            .FilterType = MITAREXRptColumns.eFilterType.ListBox
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Sv It"
            .ColumnWidth = 72
            .FilterColumn = "sim_code"
            .ColumnAlias = 118
            .ColumnType = MITAREXRptColumns.ColType.Text
            ' Item code is the second sort key, after Form Name.
            .SortOrder = 2
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 106
            .FilterColumn = "sim_description"
            .ColumnAlias = 1374
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Question Number"
            .ColumnWidth = 73
            .FilterColumn = "question_nbr"
            .ColumnAlias = 2807
            .FilterType = MITAREXRptColumns.eFilterType.ListBox
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Description"
            .ColumnWidth = 106
            .FilterColumn = "description"
            .ColumnAlias = 2808
            .FilterType = MITAREXRptColumns.eFilterType.ListBox
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Answer Type"
            .ColumnWidth = -1
            .FilterColumn = "answer_type"
            .ColumnAlias = 2809
            .FilterType = MITAREXRptColumns.eFilterType.ListBox
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Answer"
            .ColumnWidth = 106
            .FilterColumn = "answer_description"
            .ColumnAlias = 2810
            .FilterType = MITAREXRptColumns.eFilterType.ListBox
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "eff_date"
            .FormatCol = 13
            .FilterType = MITAREXRptColumns.eFilterType.DateBox
            .ColumnAlias = 1308
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .FormatCol = 13
            .FilterType = MITAREXRptColumns.eFilterType.DateBox
            .ColumnAlias = 1309
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .ColumnAlias = 65
            ' The string "4" equals the gacTransTS index of the UPDATE that fills creator_name.
            .SQLStatement = "4"
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .FilterType = MITAREXRptColumns.eFilterType.DateBox
            .ColumnAlias = 64
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "modify_name"
            .ColumnAlias = 67
            ' The string "5" equals the gacTransTS index of the UPDATE that fills modify_name.
            .SQLStatement = "5"
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = MITAREXRptColumns.eFilterType.DateBox
            .ColumnAlias = 66
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = MITAREXRptColumns.ColAlign.ColAlignLeft
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With
        ' After the fifteenth spec this leaves lCol at 16, one past the last entry.
        lCol = lCol + 1

    End Sub
End Module
