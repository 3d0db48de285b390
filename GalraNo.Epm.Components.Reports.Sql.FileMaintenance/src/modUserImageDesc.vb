' Prepares the shared report settings for a listing of user image descriptions: a SELECT over
' user_image_desc_mstr joined to user_mstr three times, once each for the owner, the creator and
' the modifier, and thirteen column definitions that map onto its nineteen selected fields. No
' temp tables, filters or WHERE clause are set here, so the query returns every description row
' that has an owning user. The three user-name columns each take three fields, which is how
' thirteen definitions cover nineteen fields: ten single-field definitions plus three times three.
Option Strict Off
Option Explicit On
Module modUserImageDesc

    Sub NGSetupUserImageDesc()
        '------------------------------------------------------------------------
        ' The purpose of this module is to hold 
        '   the User Image Description Report specific data.  
        ' All the report specific bits need to be setup here.  
        ' The array positions need to be the same 
        '   as set in the report components NGSetupReportParams 
        '------------------------------------------------------------------------

        '-- Transaction View
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "user_image_desc_mstr u "
            ' The INNER JOIN drops any description whose user_id has no user_mstr row, while the
            ' two LEFT JOINs keep rows whose creator or modifier is missing and leave those name
            ' fields null.
            .Table = .Table & "INNER JOIN user_mstr um ON u.user_id = um.user_id  "
            .Table = .Table & "LEFT JOIN user_mstr um1 ON u.created_by = um1.user_id "
            .Table = .Table & "LEFT JOIN user_mstr um2 ON u.modified_by = um2.user_id "
            .Columns = "u.delete_ind, u.description, um.first_name, um.mi, um.last_name, u.note, "
            .Columns = .Columns & "u.create_timestamp, um1.first_name, um1.mi, um1.last_name, "
            .Columns = .Columns & "u.modify_timestamp, um2.first_name, um2.mi, um2.last_name, "
            ' The fields are listed in the same order as the definitions below, with each name
            ' definition taking first_name, mi and last_name together.
            .Columns = .Columns & "u.user_image_id, u.user_id, u.emr_ind,u.epm_ind,u.ics_ind "
            .OrderBy = "ORDER BY description"
        End With

        '-- Column Definitions
        'Create the instances of the column class array
        gacColumns = Nothing
        ' Slots 1 to 13 are filled and slot 0 stays Nothing; each column starts with
        ' DEFAULTFILTER, which the flag, indicator and date columns below override.
        ReDim gacColumns(13)
        Dim ndx As Short
        For ndx = 1 To UBound(gacColumns) Step 1
            gacColumns(ndx) = New MITAREXReportColumns
            gacColumns(ndx).FilterType = eFilterType.DEFAULTFILTER
        Next ndx
        With gacColumns(1)

            '0 (hidden)	1 (tiny)	2 (small)	3 (medium)	4 (large)	5 (huge)
            '-	Code	Last Name	Name	Name	Note
            .ColumnName = "Hid" : .ColumnWidth = 24 : .ColumnAlign = eAlign.eCenter
            ' YNFILTER is used on this flag and on the three indicator columns at the end.
            .FilterColumn = "u.delete_ind" : .FilterType = eFilterType.YNFILTER
            .FormatCol = eFormatType.MixedCase
            .ColumnAlias = eRptColumnAlias.HIDE_STATUS
        End With
        With gacColumns(2)
            .ColumnName = "Description" : .ColumnWidth = 93
            .FilterColumn = "u.description"
            .ColumnAlias = eRptColumnAlias.DESCRIPTION : .SortOrder = 1
        End With
        With gacColumns(3)
            .ColumnName = "Name" : .ColumnWidth = 93
            ' FilterColumn lists the last name first, while SQLColumn keeps the select order of
            ' first, middle and last; Created By and Modified By repeat this pair with the um1 and
            ' um2 aliases.
            .FilterColumn = "um.last_name, um.first_name, um.mi"
            .SQLColumn = "um.first_name, um.mi, um.last_name"
            .FormatCol = eFormatType.Name
            .ColumnAlias = eRptColumnAlias.USERNAME
        End With
        With gacColumns(4)
            .ColumnName = "Note" : .ColumnWidth = 0
            .FilterColumn = "u.note"
            .ColumnAlias = eRptColumnAlias.NOTE
        End With
        With gacColumns(5)
            .ColumnName = "Crt Dt" : .ColumnWidth = 58
            .FilterColumn = "u.create_timestamp"
            .FormatCol = eFormatType.MMSDDSYYYY
            ' Both timestamp columns get MMSDDSYYYY formatting and DATEFILTER.
            .ColumnAlias = eRptColumnAlias.CREATE_DATE : .FilterType = eFilterType.DATEFILTER
        End With
        With gacColumns(6)
            .ColumnName = "Created By" : .ColumnWidth = 93
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = eFormatType.Name
            .ColumnAlias = eRptColumnAlias.CREATED_BY
        End With
        With gacColumns(7)
            .ColumnName = "Mod Dt" : .ColumnWidth = 58
            .FilterColumn = "u.modify_timestamp"
            .FormatCol = eFormatType.MMSDDSYYYY
            .ColumnAlias = eRptColumnAlias.MODIFIED_DATE : .FilterType = eFilterType.DATEFILTER
        End With
        With gacColumns(8)
            .ColumnName = "Modified By" : .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = eFormatType.Name
            .ColumnAlias = eRptColumnAlias.MODIFIED_BY
        End With
        With gacColumns(9)
            ' The two id columns are drill columns at width -1, and the image id is also set to
            ' right alignment.
            .ColumnName = "user image id" : .ColumnWidth = -1
            .FilterColumn = "u.user_image_id"
            .ColumnType = eGridTextAlign.RIGHT_ALIGN_COL
            .DrillColumn = True
            .ColumnAlias = eRptColumnAlias.USERIMAGEID
        End With
        With gacColumns(10)
            .ColumnName = "user id" : .ColumnWidth = -1
            .FilterColumn = "u.user_id"
            .DrillColumn = True
            .ColumnAlias = eRptColumnAlias.USERID
        End With
        With gacColumns(11)
            ' The EHR, EPM and ICS columns repeat the Hid column's setup of width 24, centered,
            ' MixedCase and YNFILTER, each on its own indicator field.
            .ColumnName = "EHR Ind" : .ColumnWidth = 24 : .ColumnAlign = eAlign.eCenter
            .FilterColumn = "u.emr_ind" : .FilterType = eFilterType.YNFILTER
            .FormatCol = eFormatType.MixedCase
            .ColumnAlias = eRptColumnAlias.EMRIND
        End With
        With gacColumns(12)
            .ColumnName = "EPM Ind" : .ColumnWidth = 24 : .ColumnAlign = eAlign.eCenter
            .FilterColumn = "u.epm_ind" : .FilterType = eFilterType.YNFILTER
            .FormatCol = eFormatType.MixedCase
            .ColumnAlias = eRptColumnAlias.EPMIND
        End With
        With gacColumns(13)
            .ColumnName = "ICS Ind" : .ColumnWidth = 24 : .ColumnAlign = eAlign.eCenter
            .FilterColumn = "u.ics_ind" : .FilterType = eFilterType.YNFILTER
            .FormatCol = eFormatType.MixedCase
            .ColumnAlias = eRptColumnAlias.ICSIND
        End With
    End Sub
End Module
