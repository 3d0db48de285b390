' Lays out the insurance form's override policy number, override copay, copay-exempt and
' multi-copay controls, and moves the related values between the form and the database.
' RearrangeControls places controls by walking two running cursors down from an anchor: the
' practice-level frame or the second copay-type option. GetName fills the override labels with the
' patient's formatted name. OutPutPatientPolicyNbr saves the override policy number and copay,
' updating or inserting based on mbPatientPolicyNbrExists. LoadEncounterCopay fills the encounter
' copay from the exempt flag, an in-memory amount, the encounter_payer row, or a specialty-based
' default. The methods share the form's ID fields and the mbMultiCopay flag, which picks textboxes
' for a single copay and combo boxes for multiple copays.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports ImageGear.Core
Imports ImageGear.Formats
Imports ImageGear.Windows.Forms
Imports GalraNo.Epm.Base
Imports GalraNo.Shared.ImGear
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmAMIns
    Inherits NGEPMBaseForm

#Region "Controls"
#Region "CheckBoxes"

#End Region

#Region "TextBoxes"
#End Region

#Region "GroupBoxes"
#End Region

#Region "PlainTextBoxes"
#End Region

#Region "ComboBoxes"
#End Region

#Region "Other"
#End Region

#Region "Labels"
#End Region

#Region "RadioButtons"
#End Region

#Region "Other"
#End Region

#End Region

    ''' <summary>
    ''' Two running cursors drive the layout. lYAxis is the next free top in the stacked column at
    ''' lLeftPos, and lXAxis is the next free top in the side column at lMaxCtl. Each placed control
    ''' pushes its cursor to its bottom plus a small gap. All cursors are Short, so the fractional
    ''' offsets are rounded on assignment; for example, 8 + 120 + 2.67 = 130.67 is stored as 131.
    ''' </summary>
    Private Sub RearrangeControls()
        Dim lMaxCtl As Short
        Dim lYAxis As Short
        Dim lXAxis As Short
        Dim lLeftPos As Short

        ' Both cursors start 5 below the anchor's bottom edge. For example, a frame with Top 100
        ' and Height 40 gives 145 for each.
        If mbPractLevelInsContract Then 'Rearrange Override boxes to be under the Practice Level box
            lXAxis = fraPracticeLevel.Top + fraPracticeLevel.Height + 5
            lYAxis = fraPracticeLevel.Top + fraPracticeLevel.Height + 5
        Else 'Rearrange Override boxes to be under the answer to PaySr Contract
            lXAxis = optCopayType(1).Top + optCopayType(1).Height + 5
            lYAxis = optCopayType(1).Top + optCopayType(1).Height + 5
        End If

        'if the copay amount box is visible then adjust Policy and 
        'copay boxes along the X-axis. otherwise they will be along the Y-axes.
        If lblEncounterCopayAmt.Visible = True Then
            ' The stacked column continues below the copay amount textbox, while the side column
            ' keeps its start at the anchor row.
            lYAxis = txtEncounterCopayAmt.Top + txtEncounterCopayAmt.Height + 5
            ' The side column starts about 3 to the right of whichever is wider, the amount label
            ' or the amount textbox, so neither one is overlapped.
            If lblEncounterCopayAmt.Width > txtEncounterCopayAmt.Width Then
                lMaxCtl = lblEncounterCopayAmt.Left + lblEncounterCopayAmt.Width + 2.6666666666666665
            Else
                lMaxCtl = txtEncounterCopayAmt.Left + txtEncounterCopayAmt.Width + 2.6666666666666665
            End If
            lLeftPos = txtEncounterCopayAmt.Left
            chkCopayExempt.Visible = True
            ' The exempt checkbox sits 18 below the side cursor and 4 to the right of the column
            ' edge. The side cursor then moves below the checkbox with a gap of 9.
            chkCopayExempt.Top = lXAxis + 18
            chkCopayExempt.Left = lMaxCtl + 4
            lMaxCtl = lMaxCtl + 4.666666666666667
            lXAxis = chkCopayExempt.Top + chkCopayExempt.Height + 9
        Else
            lLeftPos = txtEncounterCopayAmt.Left
            ' With no copay amount shown, lYAxis stays at the anchor, so the stacked controls
            ' start directly under it.
            lMaxCtl = lblEncounterCopayAmt.Left + lblEncounterCopayAmt.Width + 6
        End If

        ' The policy number textbox takes the width of cboMSP, and its label is made the same
        ' width. The label is stacked at the cursor, with the textbox 1 below it.
        If lblOverridePolNbr.Visible = True Then
            txtOverridePolNbr.Width = cboMSP.Width
            lblOverridePolNbr.Width = txtOverridePolNbr.Width
            lblOverridePolNbr.Top = lYAxis
            lblOverridePolNbr.Left = lLeftPos
            txtOverridePolNbr.Left = lLeftPos
            txtOverridePolNbr.Top = lblOverridePolNbr.Top + lblOverridePolNbr.Height + 1
            lYAxis = txtOverridePolNbr.Height + txtOverridePolNbr.Top + 5
        End If

        ' Override copay goes to the side column only when the policy textbox sits lower than this
        ' threshold. Otherwise the ElseIf branch stacks it under the policy number. If the policy
        ' number is hidden, its Top is whatever it was left at.
        If lblOverridePatCopay.Visible = True And txtOverridePolNbr.Top > 333.3333333333333 Then
            ' When the side cursor is level with the policy label, both fields are narrowed to 133
            ' and the side column is moved to just right of the policy label. For example, a Left
            ' of 8 gives 8 + 133 + 2.67, which rounds to 144.
            If lXAxis = lblOverridePolNbr.Top Then
                txtOverridePolNbr.Width = 133
                lblOverridePolNbr.Width = txtOverridePolNbr.Width
                If geSource = Epm.Components.Misc.SourceApplication.FrontOffice Then
                    ' Front Office clips the label text to fit the narrower label. For other
                    ' sources, the Else branch assigns the text to itself, so it is unchanged.
                    lblOverridePolNbr.Text = mcMisc.ClipText(lblOverridePolNbr.Text, lblOverridePolNbr)
                Else
                    lblOverridePolNbr.Text = lblOverridePolNbr.Text
                End If
                lblOverridePatCopay.Width = 133
                If geSource = Epm.Components.Misc.SourceApplication.FrontOffice Then
                    lblOverridePatCopay.Text = mcMisc.ClipText(lblOverridePatCopay.Text, lblOverridePatCopay)
                Else
                    lblOverridePatCopay.Text = lblOverridePatCopay.Text
                End If
                lMaxCtl = lblOverridePolNbr.Left + lblOverridePolNbr.Width + 2.6666666666666665
            End If
            ' The copay textbox and the copay combo get the same position, 1 below the label, so
            ' whichever one is shown lines up under it.
            lblOverridePatCopay.Left = lMaxCtl
            lblOverridePatCopay.Top = lXAxis
            txtOverridePatCopay.Left = lMaxCtl 's0 that they line up directly under the label 
            txtOverridePatCopay.Top = lblOverridePatCopay.Top + 1 + lblOverridePatCopay.Height
            cboOverridePatCopay.Left = lMaxCtl
            cboOverridePatCopay.Top = lblOverridePatCopay.Top + 1 + lblOverridePatCopay.Height
            lXAxis = txtOverridePatCopay.Top + txtOverridePatCopay.Height + 5
            ' If the copay-amount branch did not already place the exempt checkbox, it is shown
            ' beside the copay textbox, 4 lower and about 7 to its right.
            If chkCopayExempt.Visible = False Then
                chkCopayExempt.Visible = True
                chkCopayExempt.Top = txtOverridePatCopay.Top + 4
                chkCopayExempt.Left = txtOverridePatCopay.Left + txtOverridePatCopay.Width + 6.666666666666667
                lXAxis = chkCopayExempt.Top + chkCopayExempt.Height + 9
            End If

        ElseIf lblOverridePatCopay.Visible = True Then

            ' Stacked layout: the override copay goes at the stacked cursor, under the policy
            ' number when that is shown, else under the copay amount or the anchor.
            lblOverridePatCopay.Left = lLeftPos
            lblOverridePatCopay.Top = lYAxis
            txtOverridePatCopay.Left = lLeftPos 's0 that they line up directly under the label 
            txtOverridePatCopay.Top = lblOverridePatCopay.Top + 1 + lblOverridePatCopay.Height
            cboOverridePatCopay.Left = lLeftPos
            cboOverridePatCopay.Top = lblOverridePatCopay.Top + 1 + lblOverridePatCopay.Height
            lYAxis = txtOverridePatCopay.Top + txtOverridePatCopay.Height + 5

            If chkCopayExempt.Visible = False Then
                chkCopayExempt.Visible = True
                ' If the copay textbox lies below the side cursor, the checkbox goes beside it.
                ' Otherwise it takes the same side-column spot used when the copay amount is
                ' shown.
                If txtOverridePatCopay.Top > lXAxis Then 'changing this from (txtOverridePatCopay.Top + txtOverridePatCopay.Height + 5) will require adjustments to the position of the multi copay checkbox
                    chkCopayExempt.Top = txtOverridePatCopay.Top + 4
                    chkCopayExempt.Left = txtOverridePatCopay.Left + txtOverridePatCopay.Width + 6.666666666666667
                    lXAxis = chkCopayExempt.Top + chkCopayExempt.Height + 9
                Else
                    chkCopayExempt.Top = lXAxis + 18
                    chkCopayExempt.Left = lMaxCtl + 4
                    lXAxis = chkCopayExempt.Top + chkCopayExempt.Height + 9
                End If
            End If

        End If
        ' In multi-copay mode, cmdMenu(4) and lstCoPays share one row 5 below the lowest copay
        ' entry control, with the list 6 to the right of the button. The branches pick that
        ' control: the override copay combo, then the encounter copay combo, then the anchor.
        If mbMultiCopay Then
            If lblOverridePatCopay.Visible = True Then
                ' When all three of these are shown, this overrides the earlier placement. The
                ' policy number moves beside the encounter copay combo on the same row, the
                ' override copay moves below that combo, and the checkbox moves beside the
                ' override combo. Combo positions are used because multi-copay mode fills the
                ' combos, not the textboxes.
                If lblEncounterCopayAmt.Visible = True And mbPractLevelInsContract = True And lblOverridePolNbr.Visible = True Then
                    lblOverridePolNbr.Top = lblEncounterCopayAmt.Top
                    lblOverridePolNbr.Left = cboEncounterCopayAmt.Left + cboEncounterCopayAmt.Width + 6

                    txtOverridePolNbr.Top = cboEncounterCopayAmt.Top
                    txtOverridePolNbr.Left = cboEncounterCopayAmt.Left + cboEncounterCopayAmt.Width + 6

                    lblOverridePatCopay.Left = lblEncounterCopayAmt.Left
                    lblOverridePatCopay.Top = cboEncounterCopayAmt.Top + cboEncounterCopayAmt.Height + 5


                    txtOverridePatCopay.Left = lblOverridePatCopay.Left
                    txtOverridePatCopay.Top = lblOverridePatCopay.Top + 1 + lblOverridePatCopay.Height


                    cboOverridePatCopay.Left = lblOverridePatCopay.Left
                    cboOverridePatCopay.Top = lblOverridePatCopay.Top + 1 + lblOverridePatCopay.Height


                    chkCopayExempt.Top = cboOverridePatCopay.Top + 4
                    chkCopayExempt.Left = cboOverridePatCopay.Left + cboOverridePatCopay.Width + 6.666666666666667

                End If

                cmdMenu(4).Top = cboOverridePatCopay.Top + cboOverridePatCopay.Height + 5
                cmdMenu(4).Left = lLeftPos
                lstCoPays.Top = cboOverridePatCopay.Top + cboOverridePatCopay.Height + 5
                lstCoPays.Left = lLeftPos + cmdMenu(4).Width + 6

            ElseIf lblEncounterCopayAmt.Visible = True Then
                cmdMenu(4).Top = cboEncounterCopayAmt.Top + cboEncounterCopayAmt.Height + 5
                cmdMenu(4).Left = lLeftPos
                lstCoPays.Top = cboEncounterCopayAmt.Top + cboEncounterCopayAmt.Height + 5
                lstCoPays.Left = lLeftPos + cmdMenu(4).Width + 6
            Else
                If mbPractLevelInsContract Then
                    cmdMenu(4).Top = fraPracticeLevel.Top + fraPracticeLevel.Height + 5
                    cmdMenu(4).Left = lLeftPos
                    lstCoPays.Top = fraPracticeLevel.Top + fraPracticeLevel.Height + 5
                    lstCoPays.Left = lLeftPos + cmdMenu(4).Width + 6
                Else
                    cmdMenu(4).Top = optCopayType(1).Top + optCopayType(1).Height + 5
                    cmdMenu(4).Left = lLeftPos
                    lstCoPays.Top = optCopayType(1).Top + optCopayType(1).Height + 5
                    lstCoPays.Left = lLeftPos + cmdMenu(4).Width + 6
                End If
            End If
        End If

        ' OLE colours are stored as 0x00BBGGRR, so &HC00000 has only the blue component set, which
        ' gives a dark blue.
        lblHotkey.ForeColor = ColorTranslator.FromOle(&HC00000)

    End Sub

    ''' <summary>
    ''' Reads the patient's name for msPatientPersonID, with column 1 formatted as a full name, and
    ''' puts it into both override labels. The labels change only when exactly one row comes back.
    ''' Single quotes in the ID are doubled so it stays inside the SQL literal.
    ''' </summary>
    Private Sub GetName()

        Dim laDataArray As String(,) = Nothing
        Dim lODBCTransType As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim lRetVal As Short
        Dim lCount As Integer
        Dim lRetMsg As Short

        With lODBCTransType
            .Init()
            .Trans = "select"
            .Table = "person"
            .Columns = "first_name,middle_name,last_name"
            .Where = "where person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
            .FormatCol(1) = Epm.Components.Odbc.TransTypeFormat.mmFormatFullName
        End With

        ' The returned array is indexed as (column, row) from 1, so (1, 1) is the formatted name
        ' in the first row.
        lRetVal = mcMisc.Process(mcODBC.DBLoadArray(lODBCTransType, laDataArray, lRetMsg, lCount))

        If lCount = 1 Then
            lblOverridePolNbr.Text = "Policy Nbr for " & laDataArray(1, 1)
            lblOverridePatCopay.Text = "Co-Pay for " & laDataArray(1, 1)
        End If

        lODBCTransType = Nothing
        laDataArray = Nothing

    End Sub

    ''' <summary>
    ''' Writes the override policy number and patient copay for this patient and person payer. An
    ''' existing row is updated. A missing row is inserted only when the policy textbox is visible;
    ''' otherwise nothing is written.
    ''' </summary>
    Private Sub OutPutPatientPolicyNbr()

        Dim lODBCTransType As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim lValuesArray(2) As Object
        On Error GoTo ErrorHandler
        Dim lsValue As String
        Dim lRetVal As Short

        If mbPatientPolicyNbrExists = True Then
            'do update
            With lODBCTransType
                .Init()
                .Trans = "update"
                .Table = "person_payers_pat_pol_nbrs"
                .Columns = "patient_policy_nbr"
                .VarColumns = "patient_copay_amt"
                .Where = "where person_id = '" & Replace(msPatientPersonID, "'", "''") & "' and person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "'"
                ' Slot 1 of lValuesArray pairs with the single name in Columns. The copay goes
                ' through Vars and VarColumns instead.
                lValuesArray(1) = txtOverridePolNbr
                ' The copay comes from the combo in multi-copay mode, else from the textbox,
                ' formatted with two decimals; for example, 12.5 becomes "12.50". IIf evaluates
                ' both Format calls, whichever one is used.
                lsValue = IIf(mbMultiCopay, VB6.Format(cboOverridePatCopay.CtlText, "#####.00"), VB6.Format(txtOverridePatCopay.Text, "#####.00"))
                .Vars(1) = lsValue
                .VarFormat(1) = Epm.Components.Odbc.TransTypeFormat.mmFormatInt
                .Signature = -1
            End With

            lRetVal = mcMisc.Process(mcODBC.DBTransSingle(lValuesArray, lODBCTransType))

        Else 'Do insert
            If txtOverridePolNbr.Visible = True Then
                'set trans type values
                With lODBCTransType
                    .Init()
                    .Trans() = "insert"
                    .Table() = "person_payers_pat_pol_nbrs"
                    .Columns = "patient_policy_nbr"
                    ' Vars 1 to 5 must follow the order of the names in VarColumns: insured
                    ' person, payer, patient, person payer and copay.
                    .VarColumns = "insured_person_id, payer_id, person_id, " _
                        & "person_payer_id, patient_copay_amt"
                    lValuesArray(1) = txtOverridePolNbr
                    .Vars(1) = msPersonID
                    .Vars(2) = msPayerID
                    .Vars(3) = msPatientPersonID
                    .Vars(4) = msPersonPayerID
                    lsValue = IIf(mbMultiCopay, VB6.Format(cboOverridePatCopay.CtlText, "#####.00"), VB6.Format(txtOverridePatCopay.Text, "#####.00"))
                    .Vars(5) = lsValue
                    .VarFormat(5) = Epm.Components.Odbc.TransTypeFormat.mmFormatInt
                    .Signature = -2
                End With

                lRetVal = mcMisc.Process(mcODBC.DBTransSingle(lValuesArray, lODBCTransType))
            End If
        End If

' Cleanup is reached both on success and from the error handler. Array.Clear sets each slot back
' to Nothing.
ErrorHandlerExit:
        System.Array.Clear(lValuesArray, 0, lValuesArray.Length)
        lODBCTransType = Nothing
        Exit Sub
' The error is reported with the form's type name and method name and then swallowed, so the
' caller carries on as if the save had finished.
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "OutPutPatientPolicyNbr")
        GoTo ErrorHandlerExit

    End Sub

    ''' <summary>
    ''' Fills the encounter copay in this order of precedence: the exempt flag, then the in-memory
    ''' amount msEncounterCopayAmt, then the stored encounter_payer row, then (multi-copay only) a
    ''' default by specialty. Both the textbox and the combo are cleared first, so no stale amount
    ''' survives any path.
    ''' </summary>
    Private Sub LoadEncounterCopay()

        Dim laDataArray As String(,) = Nothing
        Dim lODBCTransType As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim lCount As Integer
        Dim lRetMsg As Short
        Dim lRetVal As Short
        Dim lSpecialtyCode As String
        Dim lDefaultCopayAmount As String = vbNullString
        On Error GoTo ErrorHandler

        txtEncounterCopayAmt.Text = vbNullString
        cboEncounterCopayAmt.CtlText = vbNullString
        If mbEncounterCopayExempt = True Then
            chkCopayExempt.CheckState = CheckState.Checked
            ' The checkbox is set and then its change handler is called directly, so the handler
            ' runs with a fresh EventArgs.
            chkCopayExempt_CheckStateChanged(chkCopayExempt, New System.EventArgs())
        ElseIf Len(msEncounterCopayAmt) > 0 Then
            If Not mbMultiCopay Then
                ' The currency format adds grouping and two decimals; for example, "1234.5"
                ' becomes "$1,234.50". The textbox holds a single copay and the combo holds
                ' multi-copay.
                txtEncounterCopayAmt.Text = VB6.Format(msEncounterCopayAmt, "$###,###,###.00")
            Else
                cboEncounterCopayAmt.CtlText = VB6.Format(msEncounterCopayAmt, "$###,###,###.00")
            End If
        Else
            ' The stored row is looked up only when both the encounter ID and the person payer ID
            ' are set. Otherwise control goes straight to the default lookup.
            If msEncounterID <> vbNullString And msPersonPayerID <> vbNullString Then
                'load values from encounter_payer table
                With lODBCTransType
                    .Init()
                    .Trans = "select"
                    .Table = "encounter_payer"
                    .Columns = "encounter_copay_amt, copay_exempt_ind"
                    .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and " _
                        & "enc_id = '" & Replace(msEncounterID, "'", "''") & "'" _
                        & " AND person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "'"
                End With

                lRetVal = mcMisc.Process(mcODBC.DBLoadArray(lODBCTransType, laDataArray, lRetMsg, lCount))

                If lCount = 1 Then
                    If Not mbMultiCopay Then
                        txtEncounterCopayAmt.Text = VB6.Format(laDataArray(1, 1), "$###,###,###.00")
                    Else
                        cboEncounterCopayAmt.CtlText = VB6.Format(laDataArray(1, 1), "$###,###,###.00")
                    End If

                    ' Column 2 of row 1 is copay_exempt_ind, and only "Y" checks the box.
                    If laDataArray(2, 1) = "Y" Then
                        chkCopayExempt.CheckState = CheckState.Checked
                        chkCopayExempt_CheckStateChanged(chkCopayExempt, New System.EventArgs())
                    End If
                    ' A stored non-empty amount ends the method here, so the default lookup is
                    ' skipped. An empty amount falls through, so the default can still fill the
                    ' combo.
                    If laDataArray(1, 1).Length > 0 Then GoTo ErrorHandlerExit
                End If
            End If

            ' The default needs the specialty code of the encounter's rendering provider in this
            ' practice. It is used only if exactly one encounter row matches.
            If mbMultiCopay And Len(msEncounterID) > 0 Then 'Populate the default value for the Encounter Copay Amount in case nothing is grabbed from the Encounter
                'Retrieve specialty code from encounter
                With lODBCTransType
                    .Init()
                    .Trans = "SELECT"
                    .Table = "patient_encounter pe, provider_practice_mstr ppm "
                    .VarColumns = "ppm.specialty_code "
                    .Where = "WHERE ppm.provider_id = pe.rendering_provider_id and ppm.practice_id = pe.practice_id " _
                             & " and pe.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and pe.enc_id = '" & Replace(msEncounterID, "'", "''") & "' "
                End With
                lRetVal = mcMisc.Process(mcODBC.DBLoadArray(lODBCTransType, laDataArray, lRetMsg, lCount))
                If lCount = 1 Then
                    lSpecialtyCode = laDataArray(1, 1)

                    ' The person payer's contract copay for that specialty is tried first. If it
                    ' has no match, the payer-level copay for the same specialty is tried next.
                    ' When several rows match, the first row is used.
                    If msPersonPayerID <> vbNullString Then
                        'First see what the contract level multicopay amount for the person payer
                        With lODBCTransType
                            .Init()
                            .Trans = "SELECT"
                            .Table = "person_payer_copay ppc, person_payer_copay_specialty ppcs"
                            .Columns = "ppc.copay_amt"
                            .Where = "WHERE '" & Replace(msPersonPayerID, "'", "''") & "' <> '' and ppc.person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "' " _
                                     & "and ppcs.person_payer_copay_id = ppc.person_payer_copay_id "
                            .Where = .Where & " and ppcs.specialty_code = '" & Replace(lSpecialtyCode, "'", "''") & "' "
                        End With

                        lRetVal = mcMisc.Process(mcODBC.DBLoadArray(lODBCTransType, laDataArray, lRetMsg, lCount))

                        If lCount > 0 Then
                            lDefaultCopayAmount = VB6.Format(laDataArray(1, 1), "$###,###,###.00")
                        Else
                            'Second look for a basic payer level multicopay amount
                            With lODBCTransType
                                .Init()
                                .Trans = "SELECT"
                                .Table = "payer_copay pc, payer_copay_specialty pcs"
                                .Columns = "pc.copay_amt"
                                .Where = "WHERE '" & Replace(msPayerID, "'", "''") & "' <> '' and pc.payer_id = '" & Replace(msPayerID, "'", "''") & "' " _
                                        & "and pcs.payer_copay_id = pc.payer_copay_id "
                                .Where = .Where & " and pcs.specialty_code = '" & Replace(lSpecialtyCode, "'", "''") & "' "
                            End With

                            lRetVal = mcMisc.Process(mcODBC.DBLoadArray(lODBCTransType, laDataArray, lRetMsg, lCount))

                            If lCount > 0 Then
                                lDefaultCopayAmount = VB6.Format(laDataArray(1, 1), "$###,###,###.00")
                            End If
                        End If
                    End If
                End If

                ' If no default was found, the combo stays empty from the clear at the start.
                If Len(lDefaultCopayAmount) > 0 Then
                    cboEncounterCopayAmt.CtlText = lDefaultCopayAmount
                End If
            End If
        End If


' Shared cleanup for the early exit, the normal finish and the error handler.
ErrorHandlerExit:
        lODBCTransType = Nothing
        laDataArray = Nothing
        Exit Sub
' Errors are reported with the form and method names and not raised again, so partial values
' already placed in the controls stay.
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadEncounterCopay")
        GoTo ErrorHandlerExit

    End Sub
End Class
