' Keeps the dependent cells of the sprInfo grid in step with the Yes/No answers in column 2 of
' rows 3, 6 and 12. ValidateComboCell takes the row that just changed and adjusts only the block
' of rows that follows it. In each block, "No" locks the value cells, gives them the form's
' background and black labels, and fills or clears them. "Yes" on row 3, or any other non-empty
' answer on rows 6 and 12, unlocks and blanks them with white cells and red labels. Rows 7 and 8
' take their locked values from rows 4 and 5, so row 3's block must be settled before they are
' copied.
Partial Friend Class frmFinancialInfo
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public Enum InsListMode
        ngModeUndefined = 0
        ngModeNew = 1
        ngModeOpen = 2
    End Enum

    Private Enum SQLCallTypes
        ngSQLLoadInfo = 1
        ngSQLInsertBenefitInfo = 2
        ngSQLUpdateBenefitInfo = 3
    End Enum
    ''' <summary>
    ''' Numbered from 1, but ValidateComboCell addresses grid rows by literal numbers, not through
    ''' these members.
    ''' </summary>
    Public Enum SpreadColumns
        ngSpokeWith = 1
        ngVerifyDate = 2
        ngDoesLifeTimeBenefitApply = 3
        ngLifetimeBenefitLimit = 4
        ngLifetimeBenefitLimitMet = 5
        ngDoesAnnualBenefitLimitApply = 6
        ngAnnualBenefitLimit = 7
        ngAnnualBenefitLimitMet = 8
        ngDeductibleAmt = 9
        ngDeductibleAmtMet = 10
        ngPrecentOfCoverage = 11
        ngDoesAnnualOutOfPocMaxApply = 12
        ngAnnualOutOfPocketMax = 13
        ngAnnualOutOfPocketMet = 14
        ngPerOfCovAftOutOfPoc = 15
        ngDirectPay = 16
    End Enum
    ''' <summary>
    ''' Only rows 3, 6 and 12 trigger changes, and an empty answer in the changed row leaves the
    ''' grid alone; column 1 is only recolored, while column 2 is locked, unlocked and written.
    ''' </summary>
    Private Sub ValidateComboCell(ByVal row As Integer)
        Dim strSpokeWith As String = String.Empty
        Dim strDoesAnnualBenefitLimitApply As String = String.Empty
        Dim strDoesAnnualOutOfPocketMaxApply As String = String.Empty
        Dim strPreviousDeductible As String = String.Empty
        Dim strPreviousPercentage As String = String.Empty
        Dim strDoesLifeTimeBenefitApply As String = String.Empty
        Dim strTempLife As String = String.Empty
        Dim strTempAnnual As String = String.Empty
        Dim strTempPayment As String = String.Empty


        ' Snapshot taken before any branch runs: row 3's answer and the current contents of rows 4
        ' and 5, which the row 6 branch later copies into rows 7 and 8.
        Me.sprInfo.GetText(2, 3, strSpokeWith)
        Me.sprInfo.GetCellValue(2, 4, strPreviousDeductible)
        Me.sprInfo.GetCellValue(2, 5, strPreviousPercentage)
        Me.sprInfo.GetText(2, 11, strTempPayment)

        ' Example: "No" on row 3 sets row 4 to "$999,999,999.99" and clears row 5, both locked; if
        ' row 6 also reads "No", rows 7 and 8 are locked with those new contents. A non-empty
        ' answer other than "Yes" or "No" changes nothing here.
        If row = 3 Then
            If strSpokeWith <> String.Empty Then
                If strSpokeWith = "No" Then
                    With Me.sprInfo
                        ' Each property assignment acts on the cell picked by the Col and Row set
                        ' just before it, so those pairs must stay ahead of ForeColor, Lock and
                        ' BackColor.
                        .Col = 1
                        .Row = 4
                        .ForeColor = Color.Black

                        .Col = 2
                        .Row = 4
                        .Lock = True
                        .BackColor = Me.BackColor
                        .SetText(2, 4, "$999,999,999.99")

                        .Col = 1
                        .Row = 5
                        .ForeColor = Color.Black

                        .Col = 2
                        .Row = 5
                        .Lock = True
                        .BackColor = Me.BackColor
                        .SetText(2, 5, String.Empty)

                        ' Row 6 is checked here as well, because its "No" block copies rows 4 and
                        ' 5, and those cells were just overwritten.
                        Me.sprInfo.GetText(2, 6, strDoesAnnualBenefitLimitApply)
                        If strDoesAnnualBenefitLimitApply = "No" Then
                            ' Re-read after the SetText calls above, so rows 7 and 8 get the new
                            ' contents rather than the snapshot from the start of the method.
                            Me.sprInfo.GetCellValue(2, 4, strPreviousDeductible)
                            Me.sprInfo.GetCellValue(2, 5, strPreviousPercentage)
                            With Me.sprInfo
                                .Col = 1
                                .Row = 7
                                .ForeColor = Color.Black

                                .Col = 2
                                .Row = 7
                                .Lock = True
                                .BackColor = Me.BackColor
                                .SetText(2, 7, strPreviousDeductible)
                                .Col = 1
                                .Row = 8
                                .ForeColor = Color.Black
                                .Col = 2
                                .Row = 8
                                .Lock = True
                                .BackColor = Me.BackColor
                                .SetText(2, 8, strPreviousPercentage)
                            End With
                        End If
                    End With
                ElseIf strSpokeWith = "Yes" Then
                    ' Reopens rows 4 and 5 for entry and blanks them, discarding the
                    ' "$999,999,999.99" text or any earlier value.
                    With Me.sprInfo
                        .Col = 1
                        .Row = 4
                        .ForeColor = Color.Red

                        .Col = 2
                        .Row = 4
                        .Lock = False
                        .BackColor = Color.White
                        .SetText(2, 4, String.Empty)

                        .Col = 1
                        .Row = 5
                        .ForeColor = Color.Red

                        .Col = 2
                        .Row = 5
                        .Lock = False
                        .BackColor = Color.White
                        .SetText(2, 5, String.Empty)
                    End With
                End If
            End If
        End If
        ' Read on every call, but used only when row is 6.
        Me.sprInfo.GetText(2, 6, strDoesAnnualBenefitLimitApply)
        If row = 6 Then
            If strDoesAnnualBenefitLimitApply <> String.Empty Then
                ' Row 3 was not handled in this call, so the values copied here are the ones read
                ' at the start of the method.
                If strDoesAnnualBenefitLimitApply = "No" Then
                    With Me.sprInfo
                        .Col = 1
                        .Row = 7
                        .ForeColor = Color.Black

                        .Col = 2
                        .Row = 7
                        .Lock = True
                        .BackColor = Me.BackColor
                        .SetText(2, 7, strPreviousDeductible)
                        .Col = 1
                        .Row = 8
                        .ForeColor = Color.Black
                        .Col = 2
                        .Row = 8
                        .Lock = True
                        .BackColor = Me.BackColor
                        .SetText(2, 8, strPreviousPercentage)
                    End With
                Else
                    ' Any non-empty answer other than "No" unlocks rows 7 and 8 and clears them,
                    ' so switching away from "No" drops the copied values.
                    With Me.sprInfo
                        .Col = 1
                        .Row = 7
                        .ForeColor = Color.Red

                        .Col = 2
                        .Row = 7
                        .Lock = False
                        .BackColor = Color.White
                        .SetText(2, 7, "")

                        .Col = 1
                        .Row = 8
                        .ForeColor = Color.Red

                        .Col = 2
                        ' Row is still 8 from the label step, so this white background lands on
                        ' row 8's value cell.
                        .BackColor = Color.White

                        .Row = 8
                        .Lock = False
                        .SetText(2, 8, "")
                    End With
                End If
            End If
        End If
        Me.sprInfo.GetText(2, 12, strDoesAnnualOutOfPocketMaxApply)
        If row = 12 Then
            If strDoesAnnualOutOfPocketMaxApply <> String.Empty Then
                ' Locks rows 13 to 15 and empties them; unlike rows 7 and 8, nothing is copied in.
                If strDoesAnnualOutOfPocketMaxApply = "No" Then
                    With Me.sprInfo
                        .Col = 1
                        .Row = 13
                        .ForeColor = Color.Black

                        .Col = 2
                        .Row = 13
                        .Lock = True
                        .BackColor = Me.BackColor
                        .SetText(2, 13, String.Empty)
                        .Col = 1
                        .Row = 14
                        .ForeColor = Color.Black
                        .Col = 2
                        .Row = 14
                        .Lock = True
                        .BackColor = Me.BackColor
                        .SetText(2, 14, String.Empty)
                        .Col = 1
                        .Row = 15
                        .ForeColor = Color.Black
                        .Col = 2
                        .Row = 15
                        .Lock = True
                        .BackColor = Me.BackColor
                        .SetText(2, 15, String.Empty)
                    End With
                Else
                    ' Any other non-empty answer unlocks rows 13 to 15, blank, with red labels.
                    With Me.sprInfo
                        .Col = 1
                        .Row = 13
                        .ForeColor = Color.Red

                        .Col = 2
                        .Row = 13
                        .Lock = False
                        .BackColor = Color.White
                        .SetText(2, 13, String.Empty)
                        .Col = 1
                        .Row = 14
                        .ForeColor = Color.Red
                        .Col = 2
                        ' Row is still 14 from the label step, so the background is applied to row
                        ' 14's value cell.
                        .BackColor = Color.White
                        .Row = 14
                        .Lock = False
                        .SetText(2, 14, String.Empty)
                        .Col = 1
                        .Row = 15
                        .ForeColor = Color.Red
                        .Col = 2
                        .Row = 15
                        .BackColor = Color.White
                        .Lock = False
                        .SetText(2, 15, String.Empty)
                    End With
                End If
            End If
        End If
        ' The Col and Row assignments above move the grid's current cell; this returns the current
        ' row to the one passed in, while the column stays wherever the branches left it.
        Me.sprInfo.Row = row
    End Sub
End Class
