' Prepares the shared report settings for a view category listing: a SELECT that returns one row
' per category assignment, showing the assigned item by name, and eleven column definitions. An
' assignment of type 'O' is looked up in doc_type_mstr for its description, and any other type
' shows its stored object_name. As in the other report setups, gcTrans is rebuilt and gacColumns
' is cleared and re-dimensioned, and no temp tables, filters or WHERE clause are set.
Option Strict Off
Option Explicit On
Module modViewCategory


    Sub NGSetupViewCategory()
        '------------------------------------------------------------------------
        ' The purpose of this module is to hold 
        '   the View Category Report specific data.  
        ' All the report specific bits need to be setup here.  
        ' The array positions need to be the same 
        '   as set in the report components NGSetupReportParams 
        '------------------------------------------------------------------------


        '-- Transaction View
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "view_categories_mstr v "
            ' The LEFT JOIN to doc_type_mstr is nested inside the INNER JOIN, so its ON clause
            ' comes before the one linking v to vc; categories with no assignment are dropped, but
            ' assignments with no matching document type are kept. A category with three
            ' assignments yields three rows.
            .Table = .Table & "INNER JOIN view_cat_assign_mstr vc "
            .Table = .Table & "    LEFT JOIN doc_type_mstr dtm "
            ' doc_type_id is cast to VARCHAR(40) so that it is compared with object_name as text.
            .Table = .Table & "    ON vc.object_name = CAST(dtm.doc_type_id AS VARCHAR(40)) "
            .Table = .Table & "ON v.cat_id = vc.cat_id "
            .Table = .Table & "LEFT JOIN user_mstr um1 ON v.created_by = um1.user_id "
            .Table = .Table & "LEFT JOIN user_mstr um2 ON v.modified_by = um2.user_id "
            .Columns = "v.delete_ind, v.cat_desc, v.cat_order, vc.object_type, " &
                       "CASE WHEN vc.object_type = 'O' " &
                       "THEN dtm.description " &
                       "ELSE vc.object_name END, v.note, " &
                       "v.create_timestamp, " &
                       "um1.first_name, um1.mi, um1.last_name, v.modify_timestamp, " &
                       "um2.first_name, um2.mi, um2.last_name, v.cat_id "
            .OrderBy = "ORDER BY v.cat_desc"
        End With

        '-- Column Definitions
        'Create the instances of the column class array
        gacColumns = Nothing
        ' Eleven definitions cover the fifteen selected fields: nine single-field columns plus the
        ' Created By and Modified By names, which take three fields each.
        ReDim gacColumns(11)
        Dim ndx As Short
        For ndx = 1 To UBound(gacColumns) Step 1
            gacColumns(ndx) = New MITAREXReportColumns
            gacColumns(ndx).FilterType = eFilterType.DEFAULTFILTER
        Next ndx
        With gacColumns(1)

            '0 (hidden)	1 (tiny)	2 (small)	3 (medium)	4 (large)	5 (huge)
            '-	Code	Last Name	Name	Name	Note
            .ColumnName = "Hid" : .ColumnWidth = 24 : .ColumnAlign = eAlign.eCenter
            ' Only this flag and the two timestamp columns replace the DEFAULTFILTER set in the
            ' loop above.
            .FilterColumn = "v.delete_ind" : .FilterType = eFilterType.YNFILTER
            .FormatCol = eFormatType.MixedCase
            .ColumnAlias = eRptColumnAlias.HIDE_STATUS
        End With
        With gacColumns(2)
            .ColumnName = "Description" : .ColumnWidth = 93
            .FilterColumn = "v.cat_desc"
            .ColumnAlias = eRptColumnAlias.DESCRIPTION : .SortOrder = 1
        End With
        With gacColumns(3)
            .ColumnName = "Order" : .ColumnWidth = 36
            .FilterColumn = "v.cat_order"
            .ColumnAlias = eRptColumnAlias.ORDER
        End With
        With gacColumns(4)
            .ColumnName = "Itm Type" : .ColumnWidth = 53
            .FilterColumn = "vc.object_type"
            .ColumnAlias = eRptColumnAlias.ITEM_TYPE
        End With
        With gacColumns(5)
            .ColumnName = "Itm" : .ColumnWidth = 93
            ' The filter repeats the CASE expression from Columns, because the computed value has
            ' no column of its own to refer to.
            .FilterColumn = "Case When vc.object_type = 'O' Then dtm.description " & _
                            "Else vc.object_name End"
            .ColumnAlias = eRptColumnAlias.ITEM
        End With
        With gacColumns(6)
            .ColumnName = "Note" : .ColumnWidth = 93
            .FilterColumn = "v.note"
            .ColumnAlias = eRptColumnAlias.NOTE
        End With
        With gacColumns(7)
            .ColumnName = "Crt Dt" : .ColumnWidth = 58
            .FilterColumn = "v.create_timestamp"
            .FormatCol = eFormatType.MMSDDSYYYY : .FilterType = eFilterType.DATEFILTER
            .ColumnAlias = eRptColumnAlias.CREATE_DATE
        End With
        With gacColumns(8)
            .ColumnName = "Created By" : .ColumnWidth = 93
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = eFormatType.Name
            .ColumnAlias = eRptColumnAlias.CREATED_BY
        End With
        With gacColumns(9)
            .ColumnName = "Mod Dt" : .ColumnWidth = 58
            .FilterColumn = "v.modify_timestamp"
            .FormatCol = eFormatType.MMSDDSYYYY
            .ColumnAlias = eRptColumnAlias.MODIFIED_DATE : .FilterType = eFilterType.DATEFILTER
        End With
        With gacColumns(10)
            .ColumnName = "Modified By" : .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = eFormatType.Name
            .ColumnAlias = eRptColumnAlias.MODIFIED_BY
        End With
        With gacColumns(11)
            ' The category id is selected last in both lists and serves as the drill column at
            ' width -1.
            .ColumnName = "user image id" : .ColumnWidth = -1
            .FilterColumn = "v.cat_id"
            .DrillColumn = True
            .ColumnAlias = eRptColumnAlias.VIEW_CAT_ID
        End With
    End Sub
End Module
