' Shows a hover tooltip over the relations grid of the encounter payer form. The mouse-enter
' handler picks the hovered column, reads that row's cells and the row's line-feed-packed item
' data, then fills four labels in pnlToolTip before placing and showing it. For authorization and
' referral cells it also queries the authorizations and auth_cpt4 tables and calls
' GetNbrAuthCodeUsed, which counts billable encounters already tied to the authorization, to show
' how many encounters or units remain. Columns without tooltip content, or rows whose driving cell
' is empty, hide the panel and clear the labels.
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmEncounterPayer
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Receives the hovered cell's column, row, position and size, plus a parent row offset, and
    ''' turns them into tooltip text. Grid cells are always read at row + 1, so the incoming row
    ''' index is one less than the TextMatrix row it describes. No error handling is set up here, so
    ''' a failing conversion or query result raises out of the event.
    ''' </summary>
    Private Sub lstRelations_MouseEnter(ByRef column As Integer, ByRef row As Integer, ByRef x As Single, ByRef y As Single, ByRef width As Single, ByRef height As Single, ByRef parentRow As Single) Handles lstRelations.MouseEnter

        ' Set only in the authorization and referral branches, when the tooltip must report
        ' remaining units instead of remaining encounters.
        Dim bAMT As Boolean = False

        ' A positive parentRow shifts the row by that amount before any cell is read. For example,
        ' row 2 with parentRow 5 reads grid row 8.
        If parentRow > 0 Then
            row = CInt(row + parentRow)
        End If

        ' Only columns 2, 7, 5, 28, 33 and 35 produce a tooltip; every other column falls to Case
        ' Else and hides the panel.
        Select Case column

            'ins relationship seq
            Case 2
                ' The patient name is the first line-feed-separated field of the row's item data
                ' string, not a visible cell.
                Dim sPatientDOB As String = Trim(mclstRelations.TextMatrix(row + 1, 1))
                Dim sPatientName As String = Trim(gcMisc.StringParse(mclstRelations.ItemDataString(row + 1), ControlChars.Lf, 1))
                Dim sExpires As String = Trim(mclstRelations.TextMatrix(row + 1, 4))
                Dim sEffective As String = Trim(mclstRelations.TextMatrix(row + 1, 3))

                With mclstRelations
                    ' The test uses the untrimmed cell, while the labels use the trimmed copies
                    ' taken above.
                    If .TextMatrix(row + 1, 2) <> vbNullString Then
                        ' The panel is refilled only when its Left differs from x or its Top
                        ' differs from y + 40; otherwise the current tooltip is left as it is.
                        If pnlToolTip.Left <> x Or pnlToolTip.Top <> (y + 40.0) Then
                            With pnlToolTip
                                lblTip(3).Text = sPatientName
                                lblTip(2).Text = "DOB " & sPatientDOB
                                lblTip(0).Text = "Effective " & sEffective
                                ' The expiry date is reformatted by DBFormat with the date format,
                                ' while the effective date is shown as the cell holds it.
                                lblTip(1).Text = "Expires " & gcODBC.DBFormat(sExpires, TransTypeFormat.mmFormatDate)
                                ' Only X, Y and Width are applied, so the height argument never
                                ' changes the panel's height. The panel is placed 50 to the right
                                ' of and 40 below the given point, at a fixed width of 150.
                                .SetBounds(CInt(x + 50), CInt(y + 40.0), 150, CInt(height), BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
                                If Not .Visible Then .Visible = True
                                lblTip(3).Visible = True
                                lblTip(2).Visible = True
                                lblTip(1).Visible = True
                                lblTip(0).Visible = True
                                ' Forces the form to repaint now so the tooltip appears while the
                                ' mouse is still over the cell.
                                update()
                            End With
                        End If
                    Else
                        ' An empty cell hides the panel and blanks all four labels, so stale text
                        ' cannot show when the panel is next made visible.
                        pnlToolTip.Visible = False
                        lblTip(3).Text = String.Empty
                        lblTip(2).Text = String.Empty
                        lblTip(1).Text = String.Empty
                        lblTip(0).Text = String.Empty
                    End If
                End With


            Case 7
                Dim sTPLCode As String = Trim(mclstRelations.TextMatrix(row + 1, 20))
                Dim sMSPCode As String = Trim(mclstRelations.TextMatrix(row + 1, 19))
                With mclstRelations
                    ' Either code alone is enough to show the tooltip; the labels below pick which
                    ' one is shown.
                    If .TextMatrix(row + 1, 20) <> vbNullString Or _
                        .TextMatrix(row + 1, 19) <> vbNullString Then
                        If pnlToolTip.Left <> x Or pnlToolTip.Top <> (y + 40.0) Then
                            With pnlToolTip
                                If sTPLCode <> String.Empty Then lblTip(3).Text = "TPL Code : " & sTPLCode
                                ' Assigned after the TPL line, so when both codes are present the
                                ' MSP code overwrites the TPL text in lblTip(3).
                                If sMSPCode <> String.Empty Then lblTip(3).Text = "MSP Code : " & sMSPCode
                                lblTip(2).Text = String.Empty
                                lblTip(1).Text = String.Empty
                                lblTip(0).Text = String.Empty
                                .SetBounds(CInt(x + 50), CInt(y + 40.0), 150, CInt(height), BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
                                If Not .Visible Then .Visible = True
                                lblTip(3).Visible = True
                                lblTip(2).Visible = True
                                lblTip(1).Visible = True
                                lblTip(0).Visible = True
                                update()
                            End With
                        End If
                    Else
                        pnlToolTip.Visible = False
                        lblTip(3).Text = String.Empty
                        lblTip(2).Text = String.Empty
                        lblTip(1).Text = String.Empty
                        lblTip(0).Text = String.Empty
                    End If
                End With

            Case 5
                Dim sCard As String = Trim(mclstRelations.TextMatrix(row + 1, 6))

                With mclstRelations
                    If .TextMatrix(row + 1, 6) <> vbNullString Then
                        If pnlToolTip.Left <> x Or pnlToolTip.Top <> (y + 40.0) Then
                            With pnlToolTip
                                lblTip(3).Text = "Last Card Attached"
                                lblTip(2).Text = sCard
                                lblTip(1).Text = String.Empty
                                lblTip(0).Text = String.Empty
                                ' The height of 0 has no effect, because BoundsSpecified leaves
                                ' the height out.
                                .SetBounds(CInt(x + 50), CInt(y + 40.0), 150, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
                                If Not .Visible Then .Visible = True
                                lblTip(3).Visible = True
                                lblTip(2).Visible = True
                                lblTip(1).Visible = True
                                lblTip(0).Visible = True
                                update()
                            End With
                        End If
                    Else
                        pnlToolTip.Visible = False
                        lblTip(3).Text = String.Empty
                        lblTip(2).Text = String.Empty
                        lblTip(1).Text = String.Empty
                        lblTip(0).Text = String.Empty
                    End If
                End With
            ' Authorization column. Shows the last authorization's dates and how many encounters,
            ' or units, are still available under it.
            Case 28
                Dim arData(,) As String = Nothing
                Dim oPayer As MITAREXTransType
                Dim iRet As Short
                Dim iColumnCount As Short
                Dim iRowCount As Integer
                Dim sAuthEffective As String
                Dim sAuthExpire As String
                Dim sInsurerId As String
                Dim sInsurerPlanId As String
                Dim sAuthCode As String
                Dim sAuthCodeID As String
                Dim iAuthCeilingNbr As Integer
                Dim iCeiling As Integer
                Dim iNbrAuthCodeUsed As Integer
                Dim sPayerID As String

                ' Columns 24 to 27 hold the authorization number, effective date, expiry date and
                ' authorization id for this row.
                sAuthEffective = Trim(mclstRelations.TextMatrix(row + 1, 25))
                sAuthExpire = Trim(mclstRelations.TextMatrix(row + 1, 26))
                sAuthCode = Trim(mclstRelations.TextMatrix(row + 1, 24))
                sAuthCodeID = Trim(mclstRelations.TextMatrix(row + 1, 27))

                With mclstRelations
                    If .TextMatrix(row + 1, 25) <> vbNullString Then
                        If pnlToolTip.Left <> x Or pnlToolTip.Top <> (y + 40.0) Then
                            sInsurerId = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex), ControlChars.Lf, 3)
                            ' Fields 4 and 7 of the row's item data supply the person id and
                            ' person payer id used to find the authorization.
                            sInsurerPlanId = gcMisc.StringParse(mclstRelations.ItemDataString(row + 1), ControlChars.Lf, 4)
                            sPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(row + 1), ControlChars.Lf, 7)
                            oPayer = New MITAREXTransType
                            With oPayer
                                .Init()
                                .Trans = "select"
                                .Table = "authorizations"
                                ' Looks up the encounter ceiling of non-referral authorizations
                                ' (referral_ind 'N') for this practice, person and payer.
                                .Where = "where practice_id = '" & gcMisc.PracticeID & "'" & _
                                    " and person_id = '" & gcODBC.DBCheckSingleQuotes(sInsurerPlanId) & "'" & _
                                    " and person_payer_id = '" & gcODBC.DBCheckSingleQuotes(sPayerID) & "'" & _
                                    " and referral_ind = 'N'"
                                .Columns = "encounters"
                                ' The ceiling comes back formatted as a float. CShort below parses
                                ' the string, so a value such as 10.00 becomes 10.
                                .FormatCol(1) = TransTypeFormat.mmFormatFloat

                            End With
                            iRet = gcODBC.DBLoadArray(oPayer, arData, iColumnCount, iRowCount, Nothing)
                            If iRowCount < 1 Then
                                iAuthCeilingNbr = 0
                            Else
                                ' arData is indexed column then row from 1, so (1, 1) is the first
                                ' column of the first returned row.
                                iAuthCeilingNbr = CShort(Trim(arData(1, 1)))
                                ' Despite its name, this holds the remaining count: the ceiling
                                ' minus the billable encounters already using this authorization.
                                ' For example, a ceiling of 10 with 3 used gives 7.
                                iNbrAuthCodeUsed = (iAuthCeilingNbr - GetNbrAuthCodeUsed(Trim(sAuthCode), Trim(sAuthCodeID), False, sPayerID))
                            End If

                            ' get number of units used from the auth grid
                            With oPayer
                                ' Init clears the settings of the previous query, because the same
                                ' transaction object is reused for the second lookup.
                                .Init()
                                .Trans = "select"
                                .Table = "auth_cpt4"
                                .Columns = "from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units"
                                .Where = "where auth_code_id = '" & gcODBC.DBCheckSingleQuotes(Trim(sAuthCodeID)) & "'" & _
                                    " and practice_id = '" & gcMisc.PracticeID & "'"
                                .OrderBy = "order by from_cpt4_code_id"
                            End With
                            ' Reloads arData in place of the ceiling result, so the encounter
                            ' ceiling must already have been read above.
                            iRet = gcODBC.DBLoadArray(oPayer, arData, iColumnCount, iRowCount, Nothing)

                            ' Unit mode applies only when the authorization has CPT rows and no
                            ' encounter ceiling, including the case where no authorization row was
                            ' found.
                            If iRowCount > 0 And iAuthCeilingNbr = 0 Then
                                bAMT = True
                                ' AndAlso keeps the numeric comparison from running on a
                                ' non-numeric unit count. Only the first CPT row, in
                                ' from_cpt4_code_id order, is considered.
                                If IsNumeric(arData(4, 1)) AndAlso arData(4, 1) > 0 Then
                                    ' Remaining units are the first row's number_of_units minus
                                    ' the units GetNbrUnitsUsed reports for that code range,
                                    ' rendering id and authorization. For example, 20 units with 5
                                    ' used shows 15.
                                    iCeiling = CInt(CShort(Trim(arData(4, 1))) - GetNbrUnitsUsed(Trim(arData(1, 1)), Trim(arData(2, 1)), Trim(arData(3, 1)), CShort(Trim(arData(4, 1))), Trim(sAuthCode), sPayerID))
                                Else
                                    iCeiling = 0
                                End If
                            End If
                            With pnlToolTip
                                lblTip(3).Text = "Last Authorization"
                                lblTip(2).Text = "Effective " & sAuthEffective
                                lblTip(0).Text = "Expires " & sAuthExpire
                                ' In unit mode the label shows units left; otherwise it shows
                                ' encounters left from the calculation above.
                                If bAMT Then
                                    lblTip(1).Text = "Units Remain = " & iCeiling.ToString
                                Else
                                    lblTip(1).Text = "Enc Remain = " & iNbrAuthCodeUsed.ToString
                                End If

                                .SetBounds(CInt(x + 50), CInt(y + 40.0), 150, CInt(height), BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
                                If Not .Visible Then .Visible = True
                                lblTip(3).Visible = True
                                lblTip(2).Visible = True
                                lblTip(1).Visible = True
                                lblTip(0).Visible = True
                                update()
                            End With
                        End If
                    Else
                        pnlToolTip.Visible = False
                        lblTip(3).Text = String.Empty
                        lblTip(2).Text = String.Empty
                        lblTip(1).Text = String.Empty
                        lblTip(0).Text = String.Empty
                    End If
                End With

            ' Referral column. It mirrors the authorization branch but uses referral columns 29 to
            ' 32 and referral_ind 'Y', and passes referral mode to GetNbrAuthCodeUsed.
            Case 33
                Dim arData(,) As String = Nothing
                Dim oPayer As MITAREXTransType
                Dim iRet As Short
                Dim iColumnCount As Short
                Dim iRowCount As Integer
                Dim sAuthEffective As String
                Dim sAuthExpire As String
                Dim sInsurerId As String
                Dim sInsurerPlanId As String
                Dim sAuthCode As String
                Dim sAuthCPT As String
                Dim iAuthCeilingNbr As Integer
                Dim iCeiling As Integer
                Dim iNbrAuthCodeUsed As Integer
                Dim sPayerID As String

                sAuthEffective = Trim(mclstRelations.TextMatrix(row + 1, 30))
                sAuthExpire = Trim(mclstRelations.TextMatrix(row + 1, 31))
                sAuthCode = Trim(mclstRelations.TextMatrix(row + 1, 29))
                sAuthCPT = Trim(mclstRelations.TextMatrix(row + 1, 32))

                With mclstRelations
                    ' Shown only when the cell's picture is the pLeaf image, not when a text cell
                    ' is non-empty.
                    If .CellPicture(row + 1, 33).Equals(pLeaf) Then
                        If pnlToolTip.Left <> x Or pnlToolTip.Top <> (y + 40.0) Then
                            sInsurerId = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex), ControlChars.Lf, 3)
                            sInsurerPlanId = gcMisc.StringParse(mclstRelations.ItemDataString(row + 1), ControlChars.Lf, 4)
                            sPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(row + 1), ControlChars.Lf, 7)
                            oPayer = New MITAREXTransType
                            With oPayer
                                .Init()
                                .Trans = "select"
                                .Table = "authorizations"
                                .Where = "where practice_id = '" & gcMisc.PracticeID & "'" & _
                                    " and person_id = '" & gcODBC.DBCheckSingleQuotes(sInsurerPlanId) & "'" & _
                                    " and person_payer_id = '" & gcODBC.DBCheckSingleQuotes(sPayerID) & "'" & _
                                    " and referral_ind = 'Y'"
                                .Columns = "encounters"
                                .FormatCol(1) = TransTypeFormat.mmFormatFloat

                            End With
                            iRet = gcODBC.DBLoadArray(oPayer, arData, iColumnCount, iRowCount, Nothing)
                            If iRowCount < 1 Then
                                iAuthCeilingNbr = 0
                            Else
                                iAuthCeilingNbr = CShort(Trim(arData(1, 1)))
                                ' The value from column 32 is passed as the referral id, and the
                                ' count is matched on referral_nbr and referral_id.
                                iNbrAuthCodeUsed = (iAuthCeilingNbr - GetNbrAuthCodeUsed(Trim(sAuthCode), Trim(sAuthCPT), True, sPayerID))
                            End If

                            ' get number of units used from the auth grid
                            With oPayer
                                .Init()
                                .Trans = "select"
                                .Table = "auth_cpt4"
                                .Columns = "from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units"
                                ' The same column-32 value is used as the auth_code_id for the CPT
                                ' unit lookup.
                                .Where = "where auth_code_id = '" & gcODBC.DBCheckSingleQuotes(Trim(sAuthCPT)) & "'" & _
                                    " and practice_id = '" & gcMisc.PracticeID & "'"
                                .OrderBy = "order by from_cpt4_code_id"
                            End With
                            iRet = gcODBC.DBLoadArray(oPayer, arData, iColumnCount, iRowCount, Nothing)

                            If iRowCount > 0 And iAuthCeilingNbr = 0 Then
                                bAMT = True
                                If IsNumeric(arData(4, 1)) AndAlso arData(4, 1) > 0 Then
                                    iCeiling = CInt(CShort(Trim(arData(4, 1))) - GetNbrUnitsUsed(Trim(arData(1, 1)), Trim(arData(2, 1)), Trim(arData(3, 1)), CShort(Trim(arData(4, 1))), Trim(sAuthCode), sPayerID))
                                Else
                                    iCeiling = 0
                                End If
                            End If
                            With pnlToolTip
                                lblTip(3).Text = "Last Referral"
                                lblTip(2).Text = "Effective " & sAuthEffective
                                lblTip(0).Text = "Expires " & sAuthExpire
                                If bAMT Then
                                    lblTip(1).Text = "Units Remain = " & iCeiling.ToString
                                Else
                                    lblTip(1).Text = "Enc Remain = " & iNbrAuthCodeUsed.ToString
                                End If
                                .SetBounds(CInt(x + 50), CInt(y + 40.0), 150, CInt(height), BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
                                If Not .Visible Then .Visible = True
                                lblTip(3).Visible = True
                                lblTip(2).Visible = True
                                lblTip(1).Visible = True
                                lblTip(0).Visible = True
                                update()
                            End With
                        End If
                    Else
                        pnlToolTip.Visible = False
                        lblTip(3).Text = String.Empty
                        lblTip(2).Text = String.Empty
                        lblTip(1).Text = String.Empty
                        lblTip(0).Text = String.Empty
                    End If
                End With
            ' Eligibility column. It shows the request date from column 36 and a status built from
            ' the one-letter code in column 37.
            Case 35
                Dim sReqDate As String
                Dim sStatus As String
                sReqDate = Trim(mclstRelations.TextMatrix(row + 1, 36))
                sStatus = Trim(mclstRelations.TextMatrix(row + 1, 37))

                With mclstRelations
                    If .CellPicture(row + 1, 35).Equals(pLeaf) Then
                        If pnlToolTip.Left <> x Or pnlToolTip.Top <> (y + 40.0) Then
                            With pnlToolTip
                                ' CDate raises an error when the formatted request date cannot be
                                ' read as a date, and this handler has nothing to catch it.
                                lblTip(3).Text = "Elig Req " & CDate(VB6.Format(sReqDate, "MM/DD/YYYY")).ToShortDateString
                                ' Status codes other than A, V and M leave this label blank.
                                If sStatus = "A" Then
                                    lblTip(2).Text = "Status Active"
                                ElseIf sStatus = "V" Then
                                    lblTip(2).Text = "Status Inactive"
                                ElseIf sStatus = "M" Then
                                    lblTip(2).Text = "Status Mixed"
                                Else
                                    lblTip(2).Text = String.Empty
                                End If
                                lblTip(0).Text = String.Empty
                                lblTip(1).Text = String.Empty
                                .SetBounds(CInt(x + 50), CInt(y + 40.0), 150, CInt(height), BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
                                If Not .Visible Then .Visible = True
                                lblTip(3).Visible = True
                                lblTip(2).Visible = True
                                lblTip(1).Visible = True
                                lblTip(0).Visible = True
                                update()
                            End With
                        End If
                    Else
                        pnlToolTip.Visible = False
                        lblTip(3).Text = String.Empty
                        lblTip(2).Text = String.Empty
                        lblTip(1).Text = String.Empty
                        lblTip(0).Text = String.Empty
                    End If
                End With
            ' Every other column hides and clears the tooltip, so moving onto a plain cell removes
            ' the previous tip.
            Case Else
                pnlToolTip.Visible = False
                lblTip(3).Text = String.Empty
                lblTip(2).Text = String.Empty
                lblTip(1).Text = String.Empty
                lblTip(0).Text = String.Empty

        End Select
    End Sub

    ''' <summary>
    ''' Counts the billable encounters for the form's current person and the given payer that
    ''' already carry this authorization or referral number and id. Callers subtract the result from
    ''' the encounter ceiling. It returns 0 when no row comes back or when any error occurs.
    ''' </summary>
    Private Function GetNbrAuthCodeUsed(ByRef sAuthCode As String, ByRef sAuthCodeID As String, ByVal bReferralMode As Boolean, ByVal sPersonPayerID As String) As Short

        Dim arData(,) As String = Nothing
        ' Errors go to PROC_ERR, which reports them and then leaves the function through PROC_EXIT
        ' with the return value still 0.
        On Error GoTo PROC_ERR
        Dim oPayer As MITAREXTransType
        GetNbrAuthCodeUsed = 0
        Dim iRowCount As Integer
        Dim i As Short
        Dim iRet As Short

        oPayer = New MITAREXTransType
        With oPayer
            .Init()
            .Trans = "select"
            ' A left join from encounter_payer to patient_encounter. The where clause tests
            ' pe.billable_ind = 'Y', so only payer rows whose encounter is found and billable are
            ' counted.
            .Table = "encounter_payer ep left join patient_encounter pe on ep.enc_id = pe.enc_id "
            ' Referral mode matches referral_nbr and referral_id; otherwise precert_nbr and
            ' auth_code_id are matched, with the same practice, person and payer filters.
            If bReferralMode Then
                .Columns = "count(referral_nbr)"
                .Where = "where ep.practice_id = '" & gcMisc.PracticeID & "'" & _
                    " and ep.person_id = '" & gcODBC.DBCheckSingleQuotes(Me.msPersonID) & "'" & _
                    " and ep.person_payer_id = '" & gcODBC.DBCheckSingleQuotes(sPersonPayerID) & "'" & _
                    " and ep.referral_nbr = '" & gcODBC.DBCheckSingleQuotes(sAuthCode) & "'" & _
                    " and ep.referral_id = '" & gcODBC.DBCheckSingleQuotes(sAuthCodeID) & "'" & _
                    " and pe.billable_ind = 'Y'"
            Else
                .Columns = "count(precert_nbr)"
                .Where = "where ep.practice_id = '" & gcMisc.PracticeID & "'" & _
                    " and ep.person_id = '" & gcODBC.DBCheckSingleQuotes(Me.msPersonID) & "'" & _
                    " and ep.person_payer_id = '" & gcODBC.DBCheckSingleQuotes(sPersonPayerID) & "'" & _
                    " and ep.precert_nbr = '" & gcODBC.DBCheckSingleQuotes(sAuthCode) & "'" & _
                    " and ep.auth_code_id = '" & gcODBC.DBCheckSingleQuotes(sAuthCodeID) & "'" & _
                    " and pe.billable_ind = 'Y'"
            End If

        End With
        ' The column count is written into i, which is otherwise unused here. Only the row count
        ' and the first cell are read.
        iRet = gcODBC.DBLoadArray(oPayer, arData, i, iRowCount, Nothing)
        If iRowCount < 1 Then
            GetNbrAuthCodeUsed = 0
        Else
            ' The count is converted to Short, so a count above 32767 overflows, goes to the error
            ' handler and returns 0.
            GetNbrAuthCodeUsed = CShort(Trim(arData(1, 1)))
        End If
PROC_EXIT:
        ' Both normal exit and the error path pass through here, so the result array is released
        ' either way.
        Erase arData
        Exit Function
' MMErrorMsg receives the error with the class name and this function's name; the function then
' returns 0.
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetNbrAuthCodeUsed")
        GoTo PROC_EXIT

    End Function

End Class
