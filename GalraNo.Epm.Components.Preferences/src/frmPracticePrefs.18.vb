' Sets up the layout of several grids on the practice preferences form and fills the contract
' edits grid from the database. Each setup routine initializes its grid through the shared
' MMInitializeSpread, then fixes scrollbars, header visibility, row and column counts, widths and
' per-column edit limits. MMLoadContractEdits writes to columns 1 through 9 of sprContractEdits
' but never sets MaxCols, so it relies on the nine-column layout from MMSetupContractEditsSpread.
' It groups contract edits by module under a bold title row, keeps each group's row span in hidden
' columns, and stores the span of the "CE" group in form fields. At the end it locks the whole
' grid.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Six hidden data columns are followed by three visible ones: description (7), required flag
    ''' (8) and "Show To" roles (9).
    ''' </summary>
    Private Sub MMSetupContractEditsSpread()

        modPass.gcMisc.MMInitializeSpread(Me, sprContractEdits)
        With sprContractEdits
            ' Modify spread
            .ScrollBars = UI.MITAREXSpread.ScrollBarsConstants.ssScrollBarsBoth

            ' Setup spread properties
            .DisplayColHeaders = True
            .DisplayRowHeaders = False
            ' Row 0 is still shown because DisplayColHeaders is True; with automatic header labels
            ' off, it shows only the text set further down.
            .RowHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff
            .ColHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff

            ' Lock spread to not allow resize
            .UserResize = UI.MITAREXSpread.UserResizeConstants.ssResizeOff

            ' Set row and col
            .MaxCols = 9
            ' The grid starts empty; MMLoadContractEdits sets the row count from the query result.
            .MaxRows = 0

            ' Set widths
            .UnitType = 2
            ' Widths are in the unit chosen by UnitType above, so they only compare with grids
            ' that use the same UnitType.
            .ColWidth(7) = 303
            .ColWidth(8) = 55
            .ColWidth(9) = 132
            ' A width of 0 hides columns 1 to 6. MMLoadContractEdits fills them with the edit id,
            ' module code, security group id, role list and the first and last row of the module
            ' group.
            .ColWidth(1) = 0
            .ColWidth(2) = 0
            .ColWidth(3) = 0
            .ColWidth(4) = 0
            .ColWidth(5) = 0
            .ColWidth(6) = 0

            ' Lock whole spread
            .Col = Misc.MITAREXMisc.ColConstants.SS_ALLCOLS
            ' Every cell starts locked and not bold; MMLoadContractEdits later makes the module
            ' title rows bold.
            .Row = Misc.MITAREXMisc.RowConstants.SS_ALLROWS
            .Font = VB6.FontChangeBold(.Font, False)
            .Lock = True
            ' Only the description and "Show To" columns can be resized by the user, and both are
            ' capped at 255 characters.
            .Col = 7
            .Row = Misc.MITAREXMisc.RowConstants.SS_ALLROWS
            .UserResizeCol = UI.MITAREXSpread.UserResizeConstants2.SS_USER_RESIZE_ON
            .TypeMaxEditLen = 255

            .Col = 9
            .Row = Misc.MITAREXMisc.RowConstants.SS_ALLROWS
            .UserResizeCol = UI.MITAREXSpread.UserResizeConstants2.SS_USER_RESIZE_ON
            .TypeMaxEditLen = 255

            ' Set max text length to 2000
            .Col = 4
            ' Column 4 gets a larger cap because MMLoadContractEdits fills it with a ";"-joined
            ' list of security group ids, which can grow with the number of groups.
            .Row = Misc.MITAREXMisc.RowConstants.SS_ALLROWS
            .TypeMaxEditLen = 2000

            ' Set header names
            .SetText(7, 0, "Contract Edit")
            .SetText(8, 0, "Required")
            .SetText(9, 0, "Show To")


            ' Row still holds the all-rows value from above, so each CellType here covers the
            ' whole column. Columns 1, 5 and 6 are the ones MMLoadContractEdits fills with
            ' SetInteger.
            .Col = 5
            .CellType = 13
            .Col = 6
            .CellType = 13

            .Col = 1
            .CellType = 13
        End With
    End Sub
    ''' <summary>
    ''' The tasks grid has a fixed 22 rows by 2 columns, with no headers and no scrollbars.
    ''' </summary>
    Private Sub MMSetupTasksSpread()

        modPass.gcMisc.MMInitializeSpread(Me, sprTasks)
        With sprTasks
            ' Modify spread
            .ScrollBars = UI.MITAREXSpread.ScrollBarsConstants.ssScrollBarsNone

            ' Setup spread properties
            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .RowHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff
            .ColHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff

            ' Lock spread to not allow resize
            .UserResize = UI.MITAREXSpread.UserResizeConstants.ssResizeOff

            ' Set row and col
            .MaxCols = 2
            ' With scrollbars off, rows beyond the control's visible height cannot be scrolled
            ' into view.
            .MaxRows = 22

            ' Set widths
            .UnitType = 2
            .ColWidth(1) = 220
            .ColWidth(2) = 42
            .Col = 1
            .Row = Misc.MITAREXMisc.RowConstants.SS_ALLROWS
            .UserResizeCol = UI.MITAREXSpread.UserResizeConstants2.SS_USER_RESIZE_ON
            .TypeMaxEditLen = 3000
            ' The control width of 266 is column 1 (220) plus column 2 (42) plus a small margin,
            ' in the same unit.
            .Width = 266
        End With

    End Sub

    ''' <summary>
    ''' This grid keeps its column headers visible, unlike the other grids set up here; it has 8
    ''' rows and 5 columns.
    ''' </summary>
    Private Sub MMSetupASUserDefinedSpread()

        gcMisc.MMInitializeSpread(Me, sprASUserDefined)

        With sprASUserDefined
            ' Modify spread
            .ScrollBars = UI.MITAREXSpread.ScrollBarsConstants.ssScrollBarsAutoBoth

            ' Setup spread properties
            .DisplayRowHeaders = False

            ' Lock spread to not allow resize
            .UserResize = UI.MITAREXSpread.UserResizeConstants.ssResizeOff

            .MaxCols = 5
            .MaxRows = 8

            ' Set row and col
            .UnitType = 0
            ' UnitType is 0 here instead of 2, so these row-height and width numbers use a
            ' different unit from the other grids on the form.
            .RowHeight(0) = 15
            .ColWidth(1) = 205
            .ColWidth(2) = 57
            .ColWidth(3) = 49
            .ColWidth(4) = 41
            .ColWidth(5) = 73

            ' This selects column 1 on all rows, which is where the TypeEditLen setting below
            ' applies.
            .Col = 1
            .Row = Misc.MITAREXMisc.RowConstants.SS_ALLROWS

            .ScrollBars = UI.MITAREXSpread.ScrollBarsConstants.ssScrollBarsBoth
            ' Since the columns width is too long to be put into a single line, "wrap" is on;
            ' However, "wrap" doesn't work well with the "protected W" option, thus we need to play with
            ' text length and line break(ctrl + Enter). So override the default 3 character length
            '   set by equivalent 3 characters test and allow up to 30 characters before processing line breaks.
            .TypeEditLen = 30
            .ProcessTab = False
        End With

    End Sub

    ''' <summary>
    ''' A 2-column, 42-row grid whose width is set in twips and converted to pixels.
    ''' </summary>
    Private Sub MMSetupASRequireSpread()

        gcMisc.MMInitializeSpread(Me, sprASRequire)
        ' Holds the measured header height between reading it and applying it.
        Dim TestHeight As Single

        With sprASRequire
            ' Modify spread
            .ScrollBars = UI.MITAREXSpread.ScrollBarsConstants.ssScrollBarsAutoBoth

            ' Setup spread properties
            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .RowHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff
            .ColHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff

            ' Lock spread to not allow resize
            .UserResize = UI.MITAREXSpread.UserResizeConstants.ssResizeOff

            ' Set row and col
            .MaxCols = 2
            .MaxRows = 42

            ' Set widths
            .UnitType = 2
            .ColWidth(1) = 130
            .ColWidth(2) = 19
            .Col = 1
            .Row = Misc.MITAREXMisc.RowConstants.SS_ALLROWS
            .UserResizeCol = UI.MITAREXSpread.UserResizeConstants2.SS_USER_RESIZE_ON
            .TypeMaxEditLen = 3000
            ' VB6.TwipsToPixelsX turns 2500 twips into pixels for the current screen, so the width
            ' adapts to display resolution.
            .Width = VB6.TwipsToPixelsX(2500)

            ' Header row 0 is sized to the height its tallest text needs, as reported by
            ' MaxTextRowHeight, even though the headers are hidden.
            TestHeight = .MaxTextRowHeight(0)
            .RowHeight(0) = TestHeight

            .ProcessTab = False
        End With

    End Sub

    ''' <summary>
    ''' A 2-column, 7-row grid with a fixed height of 110 and width of 158.
    ''' </summary>
    Private Sub MMSetupRelationRequireSpread()

        modPass.gcMisc.MMInitializeSpread(Me, sprRelationReq)
        With sprRelationReq
            ' Modify spread
            .ScrollBars = UI.MITAREXSpread.ScrollBarsConstants.ssScrollBarsAutoBoth

            ' Setup spread properties
            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .RowHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff
            .ColHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff

            ' Lock spread to not allow resize
            .UserResize = UI.MITAREXSpread.UserResizeConstants.ssResizeOff

            ' Set row and col
            .MaxCols = 2
            .MaxRows = 7

            ' Set widths
            .UnitType = 2
            .ColWidth(1) = 127
            .ColWidth(2) = 27
            .Col = 1
            .Row = Misc.MITAREXMisc.RowConstants.SS_ALLROWS
            .UserResizeCol = UI.MITAREXSpread.UserResizeConstants2.SS_USER_RESIZE_ON
            .TypeMaxEditLen = 3000
            .Height = 110
            .Width = 158
        End With

    End Sub

    ''' <summary>
    ''' A 2-column, 46-row grid whose height is given as 2450 twips and converted to pixels.
    ''' </summary>
    Private Sub MMSetupChartRequireSpread()

        modPass.gcMisc.MMInitializeSpread(Me, sprChartRequire)
        With sprChartRequire
            ' Modify spread
            .ScrollBars = UI.MITAREXSpread.ScrollBarsConstants.ssScrollBarsAutoBoth

            ' Setup spread properties
            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .RowHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff
            .ColHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff

            ' Lock spread to not allow resize
            .UserResize = UI.MITAREXSpread.UserResizeConstants.ssResizeOff

            ' Set row and col
            .MaxCols = 2
            .MaxRows = 46

            ' Set widths
            .UnitType = 2
            .ColWidth(1) = 147
            .ColWidth(2) = 23
            .Col = 1
            .Row = Misc.MITAREXMisc.RowConstants.SS_ALLROWS
            .UserResizeCol = UI.MITAREXSpread.UserResizeConstants2.SS_USER_RESIZE_ON
            .TypeMaxEditLen = 3000
            .Height = VB6.TwipsToPixelsY(2450)
        End With

    End Sub

    ''' <summary>
    ''' Same widths and twip-based height as the chart grid, but with only 7 rows.
    ''' </summary>
    Private Sub MMSetupSlidingFeeSpread()
        modPass.gcMisc.MMInitializeSpread(Me, sprSlidingFeeAlerts)
        With sprSlidingFeeAlerts
            '+++ Modify spread
            .ScrollBars = UI.MITAREXSpread.ScrollBarsConstants.ssScrollBarsAutoBoth

            '+++ Setup spread properties
            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .RowHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff
            .ColHeaderDisplay = UI.MITAREXSpread.HeaderDisplayConstants.ssHeadersOff

            '+++ Lock spread to not allow resize
            .UserResize = UI.MITAREXSpread.UserResizeConstants.ssResizeOff

            '+++ Set row and col
            .MaxCols = 2
            .MaxRows = 7

            '+++ Set widths
            .UnitType = 2
            .ColWidth(1) = 147
            .ColWidth(2) = 23
            .Col = 1
            .Row = Misc.MITAREXMisc.RowConstants.SS_ALLROWS
            .UserResizeCol = UI.MITAREXSpread.UserResizeConstants2.SS_USER_RESIZE_ON
            .TypeMaxEditLen = 3000

            .Height = VB6.TwipsToPixelsY(2450)

        End With
    End Sub
    ''' <summary>
    ''' Reads the practice's contract edits, sorted by module and sequence. Each module gets a bold
    ''' title row in column 7, followed by one row per edit. Query column to grid column: 1 module
    ''' code to 2, 2 edit description to 7, 3 module description to the title row, 4 required flag
    ''' to the picture in 8, 5 display-only roles to 9, 6 security group id to 3, 7 edit id to 1.
    ''' </summary>
    Private Sub MMLoadContractEdits()

        ' Holds the result indexed as (column, row), with both indexes starting at 1, as the loops
        ' below show.
        Dim saRequiredRolesTemp(,) As String = Nothing
        Dim saTempArray(,) As String
        Dim sCrossWalkQuery As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim lLoop As Integer
        Dim lRow As Integer
        Dim lIdx As Integer
        Dim sPrevContractEditModule As String = vbNullString
        Dim siQueryOk As Short
        Dim lCompRowCount As Integer
        Dim lMinRow As Integer
        Dim lRange As Integer
        Dim iTempColCount As Short
        Dim lTempRowCount As Integer
        Dim sRequiredRoles As String

        saTempArray = Nothing

        ' Any runtime error jumps to PROC_ERR, which reports it and then falls through to the
        ' shared exit.
        On Error GoTo PROC_ERR


        '' - Build query
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_contract_edits pc, contract_edits ce, code_tables ct"
            .Columns = "ct.code, ce.description, ct.description, pc.required_ind, pc.roles_display_only, "
            .Columns = .Columns & "pc.contract_edit_sec_grp_id, pc.contract_edit_id"
            ' Single quotes in the practice id are doubled so the value stays one SQL string
            ' literal.
            .Where = "where pc.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " & _
                    "pc.contract_edit_id = ce.contract_edit_id and " & _
                    "ct.code_type = 'contract_edit_module' and " & _
                    "pc.contract_edit_module = ct.code"
            ' Grouping depends on this order. All rows of one module must be next to each other,
            ' or the same module would get a second title row.
            .OrderBy = "order by pc.contract_edit_module, pc.seq_nbr"
        End With
        '' - Make query
        siQueryOk = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, saRequiredRolesTemp, miNumCols, mlNumRows, Nothing))
        ' When nothing is returned, the grid and the charge entry range fields keep their previous
        ' values.
        If mlNumRows > 0 Then

            lRow = 1 ' header row
            With sprContractEdits
                ' The row count starts at the number of records and grows by one for each module
                ' title row added below.
                .MaxRows = mlNumRows
                For lLoop = 1 To mlNumRows
                    ' A change of module closes the previous group and opens a new one under its
                    ' own title row.
                    If sPrevContractEditModule <> (saRequiredRolesTemp(1, lLoop)) Then
                        ' Set background on previous rows
                        If lLoop > 1 Then
                            ' Each row of the closed group, title row included, gets the first
                            ' detail row in column 5 and the last one in column 6. Example: module
                            ' A has two edits in rows 2 and 3, and B starts at row 4. Then lMinRow
                            ' is 2 and lRange is 3, so rows 1 to 3 get 2 and 3.
                            lRange = lRow - 1
                            For lCompRowCount = lMinRow - 1 To lRange
                                .SetInteger(5, lCompRowCount, lMinRow)
                                .SetInteger(6, lCompRowCount, lRange)
                            Next
                            ' The "CE" group's detail-row span is kept in form fields for use
                            ' outside this method.
                            If sPrevContractEditModule = "CE" Then
                                mlChargeEntryMinRange = lMinRow
                                mlChargeEntryMaxRange = lRange
                            End If
                        End If

                        ' The title row's required and "Show To" cells get the disabled
                        ' background; its description is bold.
                        .Row = lRow
                        .Col = 8
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                        .Col = 9
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                        .Col = 7
                        .Font = VB6.FontChangeBold(.Font, True)

                        .SetText(7, lRow, saRequiredRolesTemp(3, lLoop))
                        .MaxRows = .MaxRows + 1    ' add a row for contract edit module
                        lRow = lRow + 1
                        ' lMinRow marks the first detail row of the new group, one below its title
                        ' row.
                        lMinRow = lRow
                        sPrevContractEditModule = saRequiredRolesTemp(1, lLoop)
                    End If

                    ' The edit id goes to hidden column 1 as an integer, so a non-numeric id sends
                    ' control to PROC_ERR.
                    .SetText(7, lRow, saRequiredRolesTemp(2, lLoop))
                    .SetInteger(1, lRow, CInt(saRequiredRolesTemp(7, lLoop)))
                    .SetText(2, lRow, saRequiredRolesTemp(1, lLoop))
                    .SetText(3, lRow, saRequiredRolesTemp(6, lLoop))

                    .Row = lRow
                    ' For "CE" edits, the required cell gets the disabled background only for edit
                    ' ids 3, 4, 5, 13 and 14. Every other module's required cell always gets it.
                    .Col = 8
                    If Trim(saRequiredRolesTemp(1, lLoop)) = "CE" Then
                        If Val(saRequiredRolesTemp(7, lLoop)) = 3 Then
                            .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                        End If
                        If Val(saRequiredRolesTemp(7, lLoop)) = 4 Then
                            .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                        End If
                        If Val(saRequiredRolesTemp(7, lLoop)) = 5 Then
                            .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                        End If
                        If Val(saRequiredRolesTemp(7, lLoop)) = 13 Then
                            .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                        End If
                        If Val(saRequiredRolesTemp(7, lLoop)) = 14 Then
                            .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                        End If
                    Else
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    End If

                    ' Row/Row2 and Col/Col2 all point at column 8 of this row, so block mode
                    ' limits the picture settings to that one cell.
                    .Row2 = lRow
                    .Col2 = 8
                    .BlockMode = True
                    .CellType = 9
                    .TypePictCenter = True
                    .TypePictMaintainScale = False
                    .TypePictStretch = False


                    ' The flag is trimmed and upper-cased, so "y" or " Y" also count as required.
                    ' A required edit shows the check image, and its role list and "Show To" text
                    ' are blanked.
                    If UCase(Trim(saRequiredRolesTemp(4, lLoop))) = "Y" Then
                        .TypePictPicture = imgCheck.Image
                        .SetText(4, lRow, vbNullString)
                        .SetText(9, lRow, vbNullString)
                        ' Moving both block columns to 9 gives the disabled background to only the
                        ' "Show To" cell of this row.
                        .Col = 9
                        .Col2 = 9
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    Else
                        .TypePictPicture = Nothing
                        .SetText(9, lRow, saRequiredRolesTemp(5, lLoop))
                        ' Column 4 is only filled when the edit has a security group id and the
                        ' lookup returns rows; otherwise it stays empty.
                        If Len(saRequiredRolesTemp(6, lLoop)) > 0 Then
                            With sCrossWalkQuery
                                .Init()
                                .Trans = "select"
                                .Table = "contract_edit_sec_group"
                                .Columns = "sec_group_id"
                                .Where = "where contract_edit_sec_grp_id = '" & Replace(saRequiredRolesTemp(6, lLoop), "'", "''") & "'"

                            End With
                            ' saTempArray and lTempRowCount are overwritten on each lookup, so
                            ' they only describe the current edit's groups.
                            siQueryOk = gcMisc.Process(gcOdbc.DBLoadArray(sCrossWalkQuery, saTempArray, iTempColCount, lTempRowCount, Nothing))

                            If lTempRowCount > 0 Then
                                sRequiredRoles = vbNullString
                                For lIdx = 1 To lTempRowCount
                                    ' Every id is followed by ";". Ids "10" and "12" give
                                    ' "10;12;".
                                    sRequiredRoles = sRequiredRoles & saTempArray(1, lIdx) & ";"
                                Next lIdx
                                .SetText(4, lRow, sRequiredRoles)
                            End If
                        End If
                    End If
                    ' Block mode is switched off before moving to the next row, so the next row's
                    ' single-cell settings do not act on a block.
                    .BlockMode = False
                    lRow = lRow + 1

                Next lLoop

                ' set background on the last set of rows
                lRange = lRow - 1
                For lCompRowCount = lMinRow - 1 To lRange
                    .SetInteger(5, lCompRowCount, lMinRow)
                    .SetInteger(6, lCompRowCount, lRange)
                Next
                If sPrevContractEditModule = "CE" Then
                    mlChargeEntryMinRange = lMinRow
                    mlChargeEntryMaxRange = lRange
                End If

                ' Setting -1 on both corners makes the block cover the whole grid, locking every
                ' cell at once.
                .Col = -1
                .Col2 = -1
                .Row = -1
                .Row2 = -1
                .BlockMode = True
                .Lock = True
                .BlockMode = False
            End With
        End If

        '+++ End of function
        GoTo PROC_EXIT

' The message names the form's type and this method. Execution then continues into PROC_EXIT.
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadContractEdits")
PROC_EXIT:
        ' Reached both on normal completion and after an error.
        sCrossWalkQuery = Nothing
        Exit Sub
    End Sub


End Class
