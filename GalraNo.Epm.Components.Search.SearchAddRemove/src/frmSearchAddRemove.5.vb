' Sets up and runs searches on the shared mcSearch component, which feeds typed text from
' txtSearch into lstAvailable. SetupSearch copies mclstPass's column layout onto it, scaling the
' widths. Each search method resets miSearchCols to 1, sets the query text and row limit, then
' calls Go.
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.ListBox
Imports System.Math
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmSearchAddRemove
    Inherits NGEPMBaseForm

    Public Sub SearchAllProviders()


        miSearchCols = 1
        With mcSearch
            .TransTables = "provider_mstr PM"
            .TransColumns = "PM.provider_id, PM.delete_ind, PM.last_name, PM.first_name, " & "PM.middle_name, PM.national_provider_id"
            ' mcSearch is shared, so clearing the filter stops a where clause from an earlier
            ' search carrying over.
            .TransWhereBase = Nothing
            .TransMaxRecords = 30
            .ColumnDeleteInd(1) = True
            ' Indexes are zero-based as in SetupSearch, so 1 is delete_ind and 2 is last_name.
            .SearchColumn = 2
            .Go()
        End With
    End Sub

    Public Sub SearchAllWorkgroups()

        miSearchCols = 1
        With mcSearch
            .TransUnion = True
            .TransTables = "user_mstr um"
            ' Both column lists have seven entries so the union rows line up; 'U' tags user rows
            ' and 'R' tags workgroup rows.
            .TransColumns = "'', um.user_id, 'U', '', um.last_name, um.first_name, um.mi"
            .TransWhereBase = Nothing
            .TransTables2 = " task_workgroup_mstr tw, user_group_xref ugx, security_groups sg, practice p"
            .TransColumns2 = "tw.practice_id, workgroup_id, 'R', p.practice_name, workgroup_name, '', ''"
            ' Only workgroups in practices where the current user belongs to a security group are
            ' returned.
            .TransWhereBase2 = "where tw.practice_id = sg.practice_id and ugx.user_id = " & mcMisc.User & " and " & "ugx.group_id = sg.group_id and sg.practice_id = p.practice_id "

            .TransMaxRecords = 30
            .SearchColumn = 4
            .Go()
        End With
    End Sub

    Private Sub SetupSearch()

        Dim lSngPercent As Single
        Dim liPtr As Integer

        With mcSearch
            .TextBox = txtSearch
            .ListBox = lstAvailable
            .Timer = tmrSearch

            .SetDefault()
            .Style = .mmStyleTextList
            .SearchMode = .mmSearchModeBegin
            .ColHeaderAppearance = 1
            .MultiSelect = 1
            .ListBoxKeepFocus = True
            .Columns = CShort(mclstPass.Columns)
            .PreLoad = True

            ' Example: a search width of 600 against 800 gives 0.75, so a 100-wide visible column
            ' becomes 100 × 0.60 = 60.
            If .Width < mclstPass.Width Then
                lSngPercent = .Width / mclstPass.Width
            Else
                lSngPercent = 1
            End If

            For liPtr = 0 To mclstPass.Columns - 1
                If mclstPass.ColumnWidth(liPtr) > 0 And mclstPass.ColumnText(liPtr) <> Nothing Then
                    .ColumnWidth(liPtr) = CShort(mclstPass.ColumnWidth(liPtr) * (lSngPercent - 0.15)) '0.05 isn't enough to adjust width for pre-existing data.
                Else
                    .ColumnWidth(liPtr) = CShort(mclstPass.ColumnWidth(liPtr))
                End If

                .ColumnText(liPtr) = mclstPass.ColumnText(liPtr)
                .ColumnStyle(liPtr) = CShort(mclstPass.ColumnStyle(liPtr))
            Next liPtr

            ' After the loop liPtr equals Columns, so this is the last column; it is set to 8 just
            ' while the horizontal extent is recalculated, then set back to -1.
            If .ColumnWidth(liPtr - 1) = -1 Then
                .ColumnWidth(liPtr - 1) = 8

                lstAvailable.RecalcHorizontalExtent()

                .ColumnWidth(liPtr - 1) = -1
            End If
        End With

    End Sub

End Class
