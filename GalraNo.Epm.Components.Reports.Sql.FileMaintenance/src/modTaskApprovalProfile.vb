' Builds the Approval Profile report definition by filling shared module-level arrays rather than
' returning anything: one temp-table descriptor, eight SQL steps that create and populate that
' table, a select over it, and the column layout. Step 1 creates the table and step 2 loads one
' row per profile detail for the current practice. Steps 3 to 8 then fill display names, location
' and email fields by joining on IDs that step 2 stored. The final select in gcTrans reads only
' the temp table, and the column entries map onto its columns by FilterColumn name.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security

Module modTaskApprovalProfile

    ''' --- Sets up SQL for Approval Profile Items ---
    Public Sub NGSetupTaskApprovalProfile()
        ' Serves as the loop index for the arrays below and afterwards as the running position of
        ' the column being configured.
        Dim iCount As Short
        Dim sTempCriteriaTbl As String
        Dim sDropNPrepTriggerSQL As String

        ' These arrays are used from index 1, so element 0 is never filled. Clearing and
        ' redimensioning discards anything a previously set-up report left in these shared
        ' globals.
        gacTempTbls = Nothing
        ReDim gacTempTbls(1)

        For iCount = 1 To UBound(gacTempTbls)
            gacTempTbls(iCount) = New BelraVo
        Next iCount
        ' The same generated name is used in every SQL step and in the final select, so all of
        ' them work on one table.
        sTempCriteriaTbl = gcReportMisc.GetRptTempTableName("MF")


        ' This is the only temp table for this report; it is marked as the main table with
        ' TempTblAll set to True.
        With gacTempTbls(1)
            .TempTblName = sTempCriteriaTbl
            .TempTblType = NGEnumTempTableType.MAINmsts
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' There is one slot per SQL step below, and each step's filter SQL type starts as NoType.
        ReDim gacTransTS(8)
        ReDim gayFilterSQLType(8)
        For iCount = 1 To UBound(gacTransTS)
            gacTransTS(iCount) = New MITAREXTransTSType
            gayFilterSQLType(iCount) = NGEnumFilterSQLType.NoType
        Next iCount

        'Step 1 - Create the temp table
        sDropNPrepTriggerSQL = gcODBC.CreateTempTableConversion(sTempCriteriaTbl, Nothing)
        ' This is the column list for the temp table. Step 2 fills the IDs, description, sequence,
        ' delete flags and audit fields, while the desc, name, location and email columns stay
        ' NULL until the update steps.
        sDropNPrepTriggerSQL &= " ("
        sDropNPrepTriggerSQL &= "approval_profile_id  uniqueidentifier "
        sDropNPrepTriggerSQL &= ",approval_profile_desc  varchar(50) "
        sDropNPrepTriggerSQL &= ",assigned_to_user_id int"
        sDropNPrepTriggerSQL &= ",assigned_to_user_desc varchar(50)"
        sDropNPrepTriggerSQL &= ",approval_profile_details_seqnbr int"
        sDropNPrepTriggerSQL &= ",location_id  uniqueidentifier "
        sDropNPrepTriggerSQL &= ",location_desc  varchar(50) "
        sDropNPrepTriggerSQL &= ", email_address varchar(80) "
        sDropNPrepTriggerSQL &= ", email_ind char(1) "
        sDropNPrepTriggerSQL &= ", delete_ind char(1) "
        sDropNPrepTriggerSQL &= ", apd_delete_ind char(1) "
        sDropNPrepTriggerSQL &= ", create_timestamp datetime "
        sDropNPrepTriggerSQL &= ", created_by  int "
        sDropNPrepTriggerSQL &= ", creator_name  varchar(40) "
        sDropNPrepTriggerSQL &= ", modify_timestamp datetime "
        sDropNPrepTriggerSQL &= ", modified_by  int "
        sDropNPrepTriggerSQL &= ", modify_name  varchar(40) "
        ' The create prefix and the on-commit suffix both come from gcODBC, which keeps
        ' backend-specific syntax out of this string.
        sDropNPrepTriggerSQL = sDropNPrepTriggerSQL & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sDropNPrepTriggerSQL

        'Step 2 - Insert Records into newly created temp table
        sDropNPrepTriggerSQL = "INSERT into " & sTempCriteriaTbl & " (approval_profile_id,approval_profile_desc,assigned_to_user_id,approval_profile_details_seqnbr,apd_delete_ind,delete_ind,"
        sDropNPrepTriggerSQL &= "create_timestamp, created_by, modify_timestamp, modified_by) "
        sDropNPrepTriggerSQL &= "SELECT apm.approval_profile_id,apm.description,apd.assigned_to_user,apd.seq_nbr,apd.delete_ind,apm.delete_ind,"
        sDropNPrepTriggerSQL &= "apm.create_timestamp, apm.created_by, apm.modify_timestamp,apm.modified_by "
        ' Single quotes in the practice ID are doubled so the value stays one SQL literal; a value
        ' ab'c becomes 'ab''c'.
        sDropNPrepTriggerSQL &= "FROM approval_profile_mstr apm,approval_profile_detail apd where apm.approval_profile_id=apd.approval_profile_id and apm.practice_id='" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        gacTransTS(2).Sql = sDropNPrepTriggerSQL

        'Step 3 - Update Assigned To User Desc for newly created temp table
        sDropNPrepTriggerSQL = "UPDATE " & sTempCriteriaTbl & " "
        ' Builds "last, first mi" with the backend's concat operator, turning missing parts into
        ' empty strings, so a user with no middle initial gets a trailing space. Temp rows whose
        ' assigned_to_user_id matches no user keep a NULL description.
        sDropNPrepTriggerSQL &= "SET assigned_to_user_desc =  isnull(um.last_name,'')" & gcODBC.GetDBConcat()
        sDropNPrepTriggerSQL &= " ', ' " & gcODBC.GetDBConcat() & " isnull(first_name,'') " & gcODBC.GetDBConcat()
        sDropNPrepTriggerSQL &= " ' ' " & gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um "
        sDropNPrepTriggerSQL &= "WHERE " & sTempCriteriaTbl & ".assigned_to_user_id = um.user_id"

        ' The UPDATE ... FROM join form goes through gcODBC's conversion before being stored, as
        ' do steps 4 and 5.
        sDropNPrepTriggerSQL = gcODBC.OracleUpdateStatementConversion(sDropNPrepTriggerSQL, "~")
        gacTransTS(3).Sql = sDropNPrepTriggerSQL

        ' Uses the same name format as the previous step, keyed on created_by; creator_name is
        ' what the Created By column shows.
        sDropNPrepTriggerSQL = "UPDATE " & sTempCriteriaTbl & " SET creator_name = isnull(last_name,'') " & gcODBC.GetDBConcat()
        sDropNPrepTriggerSQL &= " ', ' " & gcODBC.GetDBConcat() & " isnull(first_name,'') " & gcODBC.GetDBConcat()
        sDropNPrepTriggerSQL &= " ' ' " & gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um WHERE " & sTempCriteriaTbl & ".created_by = user_id"
        sDropNPrepTriggerSQL = gcODBC.OracleUpdateStatementConversion(sDropNPrepTriggerSQL, "~")
        gacTransTS(4).Sql = sDropNPrepTriggerSQL

        ' Uses the same name format again, keyed on modified_by and written into modify_name.
        sDropNPrepTriggerSQL = "UPDATE " & sTempCriteriaTbl & " SET modify_name = isnull(last_name,'') " & gcODBC.GetDBConcat()
        sDropNPrepTriggerSQL &= " ', ' " & gcODBC.GetDBConcat() & " isnull(first_name,'') " & gcODBC.GetDBConcat()
        sDropNPrepTriggerSQL &= " ' ' " & gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um WHERE " & sTempCriteriaTbl & ".modified_by = user_id"
        sDropNPrepTriggerSQL = gcODBC.OracleUpdateStatementConversion(sDropNPrepTriggerSQL, "~")
        gacTransTS(5).Sql = sDropNPrepTriggerSQL

        'Step #5 - Update Location and Email Ind for newly created temp table
        sDropNPrepTriggerSQL = "UPDATE " & sTempCriteriaTbl & " SET location_id =apx.location_id,email_ind=apx.email_ind from approval_profile_xref apx WHERE " & sTempCriteriaTbl & ".approval_profile_id = apx.approval_profile_id"
        gacTransTS(6).Sql = sDropNPrepTriggerSQL

        ' Depends on location_id, which only the previous step fills; rows without a
        ' cross-reference match keep a NULL location_id and therefore a NULL location_desc.
        sDropNPrepTriggerSQL = "UPDATE " & sTempCriteriaTbl & " SET location_desc = lm.location_name from location_mstr lm WHERE " & sTempCriteriaTbl & ".location_id = lm.location_id"
        gacTransTS(7).Sql = sDropNPrepTriggerSQL

        ' The email comes from the assigned user, not the profile, so detail rows of one profile
        ' can show different addresses.
        sDropNPrepTriggerSQL = "UPDATE " & sTempCriteriaTbl & " SET email_address = ae.email_address from approver_emailIDs ae WHERE " & sTempCriteriaTbl & ".assigned_to_user_id = ae.user_id"
        gacTransTS(8).Sql = sDropNPrepTriggerSQL

        ' The report's main query reads only the prepared temp table. The selected columns match
        ' the FilterColumn values configured below, and rows come back ordered by profile name.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempCriteriaTbl
            .Columns = " approval_profile_desc,assigned_to_user_desc,approval_profile_details_seqnbr,location_id ,location_desc, "
            .Columns &= " email_address, email_ind, "
            .Columns &= "creator_name,create_timestamp,modify_name," & " modify_timestamp,delete_ind "
            .OrderBy = "order by approval_profile_desc"
        End With

        ' Every column starts with the Grp filter type and overrides it only where a block sets
        ' FilterType. Blocks are filled in order through the running iCount, so adding one shifts
        ' the later ones and needs this bound raised.
        ReDim gacColumns(12)
        For iCount = 1 To UBound(gacColumns)
            gacColumns(iCount) = New MITAREXReportColumns
            gacColumns(iCount).FilterType = NGFilterReportColumnType.Grp
        Next iCount

        iCount = 1

        ' This is the primary sort and group-by column, so the report groups rows under each
        ' approval profile name.
        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Approval Profile Name", gacMultiLangItmType)
            .ColumnWidth = 106
            .ColumnGroupBy = True
            .SortOrder = 1
            .FilterColumn = "approval_profile_desc"
            .ColumnAlias = SQLID.approval_profile_desc
            .FilterType = NGFilterReportColumnType.SingleText
        End With
        iCount = iCount + 1


        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Assigned To User", gacMultiLangItmType)
            .ColumnWidth = 106
            .FilterColumn = "assigned_to_user_desc"
            .ColumnAlias = SQLID.ApprovedBy
            .FilterType = NGFilterReportColumnType.SingleText
        End With
        iCount = iCount + 1

        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Seqnbr", gacMultiLangItmType)
            .ColumnWidth = 73
            .FilterColumn = "approval_profile_details_seqnbr"
            .ColumnAlias = SQLID.approval_detail_seq_nbr
            .FilterType = NGFilterReportColumnType.SingleText
        End With
        iCount = iCount + 1

        ' This zero-width, hidden location ID still acts as the second sort key, after the profile
        ' name.
        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Hid", gacMultiLangItmType)
            .ColumnWidth = 0
            .FilterColumn = "location_id"
            .ColumnAlias = SQLID.locationID
            .ColumnType = NGReportColumnType.Hidden
            .SortOrder = 2
        End With
        iCount = iCount + 1

        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Loc Name", gacMultiLangItmType)
            .ColumnWidth = 106
            .FilterColumn = "location_desc"
            .ColumnAlias = SQLID.ProjectID
        End With
        iCount = iCount + 1

        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("EMail Address", gacMultiLangItmType)
            .ColumnWidth = 106
            .FilterColumn = "email_address"
            .ColumnAlias = SQLID.Email
            .FilterType = NGFilterReportColumnType.SingleText
        End With
        iCount = iCount + 1

        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("EMailInd", gacMultiLangItmType)
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "email_ind"
            .ColumnAlias = SQLID.commentEmailInd
        End With
        iCount = iCount + 1

        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Created By", gacMultiLangItmType)
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .ColumnAlias = SQLID.CreateId
            ' The value "4" equals the index of the gacTransTS step that fills creator_name; the
            ' "5" under Modified By likewise matches the modify_name step.
            .SQLStatement = "4"
        End With
        iCount = iCount + 1

        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Crt Dt", gacMultiLangItmType)
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            ' Format 39 is the value every timestamp column in these report modules uses.
            .FormatCol = 39
            .FilterType = NGFilterReportColumnType.TimeStamp
            .ColumnAlias = SQLID.CreateDate
        End With
        iCount = iCount + 1

        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Modified By", gacMultiLangItmType)
            .ColumnWidth = 93
            .FilterColumn = "modify_name"
            .ColumnAlias = SQLID.ModifyID
            .SQLStatement = "5"
        End With
        iCount = iCount + 1

        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Mod Dt", gacMultiLangItmType)
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = NGFilterReportColumnType.TimeStamp
            .ColumnAlias = SQLID.ModifyDate
        End With
        iCount = iCount + 1

        ' The soft-delete flag column uses the IncludeSoftDeletes filter type and format 45, the
        ' same settings as the delete flag column of the task type report.
        With gacColumns(iCount)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Hid", gacMultiLangItmType)
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .FilterType = NGFilterReportColumnType.IncludeSoftDeletes
            .ColumnAlias = SQLID.Hid
        End With
        iCount = iCount + 1

    End Sub

End Module
