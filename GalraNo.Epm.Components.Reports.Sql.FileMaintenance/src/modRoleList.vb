' Defines the role listing report over a temp table rather than base tables. One temp table entry
' of role master type is registered in gacTempTbls, and gcTrans selects four fields from that same
' table for the four columns in gacColumns. The table name is derived once from sRoleMaster, so
' the temp table entry and the select always refer to one name.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings


Module modRoleList
    Public Sub NGSetupRoleListing(ByRef sFormMode As String, ByRef sRoleMaster As String)

    Dim sCurTemp As String
    Dim iTempTblCnt As Int16

    gacTempTbls = Nothing
    ReDim gacTempTbls(1)

    For iTempTblCnt = 1 To UBound(gacTempTbls)
        gacTempTbls(iTempTblCnt) = New BelraVo
    Next

    sCurTemp = gcReportMisc.GetRptTempTableName(sRoleMaster)

    With gacTempTbls(1)
        .TempTblName = sCurTemp
        .TempTblType = enumTempTable.enumRoleMstr
        .TempTblAll = True
    End With

    gcTrans = New MITAREXTransType
    With gcTrans
        .Init()
        .Trans = "select"
        .Columns = "role_name, role_description, form_mode, delete_ind"
        .Table = sCurTemp
        .OrderBy = "order by role_name, form_mode"
        ' Index 4 is the fourth field in Columns, delete_ind, which column 4 also shows as a check
        ' icon.
        .FormatCol(4) = TransTypeFormat.FormatCheckIcon
    End With

    gacColumns = Nothing
    ' Index 0 is left empty; columns run 1 to 4 in the same order as the fields in the select.
    ReDim gacColumns(4)

    ' Every column starts with the detail filter type; none of the four overrides it below.
    For iTempTblCnt = 1 To UBound(gacColumns)
        gacColumns(iTempTblCnt) = New MITAREXReportColumns
        gacColumns(iTempTblCnt).FilterType = NGEComboFilterFields.enumNGEFilterTypes.enumNGEDetailDueFilter
    Next

    With gacColumns(1)
        .ColumnName = "Role Name"
        .ColumnWidth = 80
        .FilterColumn = "role_name"
        .ColumnAlias = 94
        .SortOrder = 1
        .SkipLine = True
    End With

    With gacColumns(2)
        .ColumnName = "Role Description"
        .ColumnWidth = 240
        .FilterColumn = "role_description"
        .ColumnAlias = 702
        .SortOrder = 2
        .SkipLine = True
    End With

    With gacColumns(3)
        .ColumnName = "Form/Mode"
        .ColumnWidth = 93
        .FilterColumn = "form_mode"
        .ColumnAlias = 1608
        .SortOrder = 3
    End With

    With gacColumns(4)
        .ColumnName = "Hid"
        .ColumnWidth = 24
        .ColumnAlign = NGEReportColumnAlignment.enumNGEReportColumnCenter
        .FilterColumn = "delete_ind"
        .FormatCol = TransTypeFormat.FormatCheckIcon
        .ColumnAlias = 492
    End With
    End Sub
End Module
