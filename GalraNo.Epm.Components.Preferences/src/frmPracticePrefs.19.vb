' Loads the practice's task settings and its practice_as user-defined field settings into this
' preferences form. MMLoadTasks fills the approval-profile combo first, then passes that same
' combo as the target of a single-value load of practice_tasks.account_profile_id. It then labels
' sprTasks and puts a check picture in its second column for each practice_tasks indicator that
' reads Y. MMLoadASUserDefined reads eight labels and two sets of eight flags from practice_as and
' lays them out one field per row in sprASUserDefined. Both methods build every query on the
' form's shared mcTrans, calling Init before setting clauses, and read results from asCriteria
' indexed as (column, row).
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Scheduling.Misc
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Images

Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'IA-10289


#Region "Tasks"

    ''' <summary>
    ''' Fills cboApprovalProfile and the sprTasks grid. Rows 1, 12 and 21 are bold section headers
    ''' and row 23 gets no label; rows 2-11, 13-20 and 22 each carry one practice_tasks flag, shown
    ''' as a check picture in column 2 when the flag is Y.
    ''' </summary>
    Private Sub MMLoadTasks()

        'Needed
        Dim asCriteria(,) As String = Nothing
        Dim i As Short
        Dim liRC As Short
        Dim iloc As Short


        'IA-10289
        With mcTrans
            ' mcTrans is shared by the three queries in this method; each query begins with Init
            ' and then sets every clause it uses.
            .Init()
            .Trans = "select"
            .Table = "approval_profile_mstr apm, approval_profile_xref apd "
            ' DISTINCT collapses the join, so a profile with several qualifying xref rows appears
            ' once in the combo; "order by 1" sorts by the first selected column, the description.
            .Columns = "distinct apm.description, apm.approval_profile_id "
            ' A profile is listed only when neither its master row nor its xref row is marked
            ' deleted (delete_ind null or anything but Y) and its xref row carries the fixed
            ' location id written into this clause.
            .Where = "where apm.practice_id = '" & gcMisc.PracticeID & "' and (apm.delete_ind IS NULL OR apm.delete_ind <> 'Y') and apm.approval_profile_id = apd.approval_profile_id " & " and apd.location_id = '00000000-0000-0000-0000-000000000000' and (apd.delete_ind IS NULL OR apd.delete_ind <> 'Y')  "
            'MT-7394, Pull only those approval profiles which are in the approval_profile_xref table for that location.
            .OrderBy = "order by 1"

        End With
        With gcMisc
            ' DBTransMulti is handed the combo control itself, so the profile rows are loaded into
            ' cboApprovalProfile before the next query is pointed at it.
            liRC = .Process(gcOdbc.DBTransMulti(cboApprovalProfile, mcTrans, miNumCols, mlNumRows))
        End With


        'load the defaults only
        With mcTrans
            ' This query reads only account_profile_id for the practice; its result is aimed at
            ' the combo just filled.
            .Init()
            .Trans = "select"
            .Table = "practice_tasks"
            .Columns = "account_profile_id "
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' "
        End With

        ' ReDim moTrans(1) gives slots 0 and 1; only slot 1 is used, holding the combo as the
        ' target for the one selected column.
        ReDim moTrans(1)

        moTrans(1) = cboApprovalProfile


        With gcMisc
            ' Runs the account_profile_id query with moTrans as its control list, so the value
            ' goes to cboApprovalProfile after the combo already holds its items.
            liRC = .Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
        End With


        'these should successfully load to continue
        With sprTasks
            'set disabled
            For iloc = 1 To 23
                ' Column 1 is locked on all 23 rows so the labels written below cannot be edited
                ' in the grid.
                .Col = 1
                .Row = iloc
                .Lock = True
            Next
            ' The font change applies to the current cell, so Col and Row are set to the header
            ' cell first; the headers at rows 12 and 21 repeat this.
            .Col = 1
            .Row = 1
            .Font = VB6.FontChangeBold(.Font, True)
            .SetText(1, 1, "Required Fields")
            .SetText(1, 2, "Subject")
            .SetText(1, 3, "Details")
            .SetText(1, 4, "Status")
            .SetText(1, 5, "Priority")
            .SetText(1, 6, "Assigned To")
            .SetText(1, 7, "Start Date")
            .SetText(1, 8, "Follow Up Date")
            .SetText(1, 9, "Expiration Date")
            .SetText(1, 10, "Task Subgrouping 1")
            .SetText(1, 11, "Task Subgrouping 2")
            ' Row 12 heads the completion rules, which fill rows 13-20.
            .Col = 1
            .Row = 12
            .Font = VB6.FontChangeBold(.Font, True)
            .SetText(1, 12, "When Status is Completed")
            .SetText(1, 13, "Require Completed By")
            .SetText(1, 14, "Require Completion Date")
            .SetText(1, 15, "Require Completion Reason")
            .SetText(1, 16, "Default Completed By with Current User")
            .SetText(1, 17, "Default Completion Date with Current Date")
            .SetText(1, 18, "Do Not Allow Past Completion Dates")
            .SetText(1, 19, "Do Not Allow Modification of Completion Date")
            .SetText(1, 20, "Do Not Allow Modification of Completed By")
            ' Row 21 heads the Claim Edits section; row 22 is its only flag and row 23 gets no
            ' label.
            .Col = 1
            .Row = 21
            .SetText(1, 21, "Claim Edits")
            .SetText(1, 22, "Skip claim edit with completed tasks")
            .Font = VB6.FontChangeBold(.Font, True)

        End With


        'try to load by default
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_tasks"
            ' The 19 flags are selected in grid order: result columns 1-10 map to rows 2-11,
            ' columns 11-18 to rows 13-20, and column 19 to row 22.
            .Columns = "require_subject_ind, require_details_ind, require_status_ind, " & "require_priority_ind, require_assigned_ind, require_start_date_ind, " & "require_follow_up_date_ind, require_expiration_date_ind, " & "require_sub_group1_ind, require_sub_group2_ind, " & "require_comp_by_ind, require_comp_date_ind, require_comp_reason_ind, " & "default_comp_by_ind, default_comp_date_ind, no_past_comp_date_ind, " & "no_modification_comp_date_ind, no_modification_comp_user_ind, " & "skip_claim_edit_task_ind "
            .Where = "where practice_id = '" & gcMisc.PracticeID & "'"
        End With

        With gcMisc
            ' DBLoadArray fills asCriteria as (column, row); only row 1 is read below, so if the
            ' practice has more than one practice_tasks row only the first is shown.
            liRC = .Process(gcOdbc.DBLoadArray(mcTrans, asCriteria, miNumCols, mlNumRows, Nothing))
        End With


        'load the gets
        With sprTasks
            ' Every row's column 2 is first made a picture cell with no picture, so any flag that
            ' is not Y stays blank; the per-flag checks below only add the check image.
            For i = 1 To 23
                'not gotten name
                .Col = 2
                .Row = i
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = Nothing

                ' Header rows 1, 12 and 21 and the unlabelled row 23 have no flag behind them and
                ' get the disabled background.
                If i = 1 Or i = 12 Or i = 21 Or i = 23 Then
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                End If
            Next i


            ' Each flag is trimmed and upper-cased before comparing, so " y" counts as set, while
            ' anything else, including empty, leaves the cell blank. Example: asCriteria(1,1) is
            ' require_subject_ind and sets row 2, Subject.
            If UCase(Trim(asCriteria(1, 1))) = "Y" Then
                .Col = 2
                .Row = 2
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(2, 1))) = "Y" Then
                .Col = 2
                .Row = 3
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(3, 1))) = "Y" Then
                .Col = 2
                .Row = 4
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(4, 1))) = "Y" Then
                .Col = 2
                .Row = 5
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(5, 1))) = "Y" Then
                .Col = 2
                .Row = 6
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(6, 1))) = "Y" Then
                .Col = 2
                .Row = 7
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(7, 1))) = "Y" Then
                .Col = 2
                .Row = 8
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(8, 1))) = "Y" Then
                .Col = 2
                .Row = 9
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(9, 1))) = "Y" Then
                .Col = 2
                .Row = 10
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(10, 1))) = "Y" Then
                .Col = 2
                .Row = 11
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            ' Row 12 is a header, so from here the grid row is the result column plus 2:
            ' asCriteria(11,1), require_comp_by_ind, sets row 13, Require Completed By.
            If UCase(Trim(asCriteria(11, 1))) = "Y" Then
                .Col = 2
                .Row = 13
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(12, 1))) = "Y" Then
                .Col = 2
                .Row = 14
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(13, 1))) = "Y" Then
                .Col = 2
                .Row = 15
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(14, 1))) = "Y" Then
                .Col = 2
                .Row = 16
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(15, 1))) = "Y" Then
                .Col = 2
                .Row = 17
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(16, 1))) = "Y" Then
                .Col = 2
                .Row = 18
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(17, 1))) = "Y" Then
                .Col = 2
                .Row = 19
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            If UCase(Trim(asCriteria(18, 1))) = "Y" Then
                .Col = 2
                .Row = 20
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If
            ' Row 21 is the Claim Edits header, so the 19th column, skip_claim_edit_task_ind, goes
            ' to row 22.
            If UCase(Trim(asCriteria(19, 1))) = "Y" Then
                .Col = 2
                .Row = 22
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture

                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = imgCheck.Image
            End If


            ' Leaves Row and Col at -1, which in Spread's addressing means all rows and all
            ' columns, rather than on the last cell written.
            .Row = -1
            .Col = -1

        End With


    End Sub

    ''' <summary>
    ''' Fills sprASUserDefined with one row per user-defined field, rows 1-8, from the first
    ''' practice_as row: result columns 1-8 are labels, 9-16 the require flags and 17-24 the always
    ''' flags, so field n reads asCriteria(n,1), asCriteria(n+8,1) and asCriteria(n+16,1).
    ''' </summary>
    Private Sub MMLoadASUserDefined()

        'Needed
        Dim asCriteria(,) As String = Nothing
        Dim liRC As Short
        Dim iloc As Short


        'Required  users
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_as"
            ' The column order is what the loop below relies on: eight labels, then eight require
            ' flags, then eight always flags, each in field order 1 to 8.
            .Columns = "as_user_defined_one, as_user_defined_two, as_user_defined_3, as_user_defined_4, " & "as_user_defined_5, as_user_defined_6, as_user_defined_7, " & "as_user_defined_8, " & "as_req_usr_def1_name_ind, as_req_usr_def2_name2_ind, " & "as_req_usr_def3_ind, as_req_usr_def4_ind, as_req_usr_def5_ind, " & "as_req_usr_def6_ind, as_req_usr_def7_ind, as_req_usr_def8_ind, " & "as_req_usr_def1_name_alway_ind, as_req_usr_def2_name2_alwy_ind, " & "as_req_usr_def3_alway_ind, as_req_usr_def4_alway_ind, " & "as_req_usr_def5_alway_ind, as_req_usr_def6_alway_ind, " & "as_req_usr_def7_alway_ind, as_req_usr_def8_alway_ind "
            .Where = "where practice_id = '" & gcMisc.PracticeID & "'"
        End With
        With gcMisc
            liRC = .Process(gcOdbc.DBLoadArray(mcTrans, asCriteria, miNumCols, mlNumRows, Nothing))
        End With


        'these should successfully load to continue
        With sprASUserDefined
            ' Row 0 is the header row; columns 1-5 are label, type, require, always and on linked
            ' pat.
            .SetText(1, 0, "Label")
            .SetText(2, 0, "Type")
            .SetText(3, 0, "Require?")
            .SetText(4, 0, "Always")
            .SetText(5, 0, "On Linked Pat")

            For iloc = 1 To 8

                .Col = 1
                .Row = iloc
                .CellType = FPSpreadADO.CellTypeConstants.CellTypeEdit
                ' Column 1 is an editable text cell holding the trimmed label.
                .Text = Trim(asCriteria(iloc, 1))

                .Col = 2
                .Row = iloc
                .Lock = True
                .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                ' Type is fixed by position, not read from the database: fields 1-4 show Text and
                ' 5-8 show Master List, in a locked cell with the disabled background.
                If iloc >= 1 And iloc <= 4 Then
                    .SetText(2, iloc, "Text")
                Else
                    .SetText(2, iloc, "Master List")
                End If

                .Col = 3
                .Row = iloc
                .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture
                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                ' The require check shows only when the field has a label and its require flag is
                ' Y; a blank label also greys the cell. Example: field 3 uses asCriteria(3,1) for
                ' the label and asCriteria(11,1), as_req_usr_def3_ind, for the flag.
                If Trim(asCriteria(iloc, 1)) <> vbNullString Then
                    If UCase(Trim(asCriteria(iloc + 8, 1))) = "Y" Then
                        .TypePictPicture = imgCheck.Image

                    Else

                        .TypePictPicture = Nothing

                    End If
                Else

                    .TypePictPicture = Nothing
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                End If

                ' Columns 4 and 5 depend only on the require flag, not on the label, so a require
                ' flag of Y with a blank label still shows these two cells white.
                If UCase(Trim(asCriteria(iloc + 8, 1))) = "Y" Then
                    ' When required, exactly one of Always (column 4) and On Linked Pat (column 5)
                    ' is checked: an always flag of Y checks column 4, anything else checks column
                    ' 5. Example: field 3 reads asCriteria(19,1), as_req_usr_def3_alway_ind.
                    If UCase(Trim(asCriteria(iloc + 16, 1))) = "Y" Then

                        .Col = 4
                        .Row = iloc
                        .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture
                        .TypePictCenter = True
                        .TypePictMaintainScale = False
                        .TypePictStretch = False
                        .TypePictPicture = imgCheck.Image
                        .BackColor = System.Drawing.Color.White


                        .Col = 5
                        .Row = iloc
                        .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture
                        .TypePictCenter = True
                        .TypePictMaintainScale = False
                        .TypePictStretch = False
                        .TypePictPicture = Nothing
                        .BackColor = System.Drawing.Color.White


                    Else


                        .Col = 5
                        .Row = iloc
                        .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture
                        .TypePictCenter = True
                        .TypePictMaintainScale = False
                        .TypePictStretch = False
                        .TypePictPicture = imgCheck.Image
                        .BackColor = System.Drawing.Color.White

                        .Col = 4
                        .Row = iloc
                        .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture
                        .TypePictCenter = True
                        .TypePictMaintainScale = False
                        .TypePictStretch = False
                        .TypePictPicture = Nothing
                        .BackColor = System.Drawing.Color.White

                    End If
                Else

                    ' When the require flag is not Y, columns 4 and 5 both stay unchecked and take
                    ' the disabled background.
                    .Col = 4
                    .Row = iloc
                    .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture
                    .TypePictCenter = True
                    .TypePictMaintainScale = False
                    .TypePictStretch = False
                    .TypePictPicture = Nothing
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)

                    .Col = 5
                    .Row = iloc
                    .CellType = FPSpreadADO.CellTypeConstants.CellTypePicture
                    .TypePictCenter = True
                    .TypePictMaintainScale = False
                    .TypePictStretch = False
                    .TypePictPicture = Nothing
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)

                End If

            Next iloc

            ' As in MMLoadTasks, leaves Row and Col at -1, all rows and columns, once the eight
            ' rows are written.
            .Row = -1
            .Col = -1

        End With

    End Sub


#End Region

End Class
