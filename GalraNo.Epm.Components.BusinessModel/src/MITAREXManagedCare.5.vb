' Supports managed-care handling of charges: it finds an encounter's first non-voided charge,
' shows the collected contract-edit errors and authorization shortfalls in an alert box, applies
' the authorization and referring-physician contract edits, and redistributes a charge's COB and
' patient amounts when the charge amount changes. Database reads build a MITAREXTransType (Init,
' then Trans, Table, Columns, Where) and pass it to gcODBC.DBLoadArray. The results are string
' arrays indexed (column, row) and read from index 1. ShowAlerts renders whatever is held in
' masErrors and miNumErrors, so the edits that record errors must run before it. ShowAuthAlert
' relies on GetInValidAuthCodes returning arrays whose second dimension gives the row count.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports System.Windows.Forms


Partial Public Class MITAREXManagedCare
    '---------------------------------------------------------------------------------------
    'Variables Private to the Class Instance
    '---------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------------------
    'Gets First Non Voided Charge
    '------------------------------------------------------------------------------------------------
    Private Function GetFirstNonVoidedCharge(ByVal sEncID As String) As String

        ' Filled by DBLoadArray with columns first and rows second, so vData(1, 1) below is the
        ' charge_id of the first returned row.
        Dim vData(,) As String
        Dim iBase As Short
        Dim iNumRows As Integer
        Dim lCharge As Integer
        Dim ibRetval As Integer

        Dim toCharge As MITAREXTransType

        GetFirstNonVoidedCharge = String.Empty

        toCharge = New MITAREXTransType

        With toCharge
            .Init()
            .Trans = "SELECT"
            .Columns = "Top 1 charge_id"
            .Table = "charges"
            ' Keeps charges of this encounter (source_id) and practice that are not links
            ' themselves (link_id is null) and whose id is not the link_id of any other charge in
            ' the same encounter. Single quotes are doubled in both ids so the values stay inside
            ' their SQL literals.
            .Where = "WHERE charge_id not in (select link_id from charges where link_id is not null and source_id = '" & Replace(sEncID, "'", "''") & "' and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "') and link_id is null and source_id = '" & Replace(sEncID, "'", "''") & "' and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            ' With "Top 1", ordering by seq_nbr makes the lowest-sequence qualifying charge the
            ' one returned.
            .OrderBy = "order by seq_nbr"

            'Load values into the array
            iNumRows = 0
            ' The Process result is stored but not tested. iNumRows is zeroed first, so the
            ' function keeps its String.Empty result unless the load reports rows.
            ibRetval = gcMisc.Process(gcODBC.DBLoadArray(toCharge, vData, iBase, iNumRows, Nothing))
            lCharge = iNumRows

            ' With no qualifying charge, the caller gets the String.Empty set at the top rather
            ' than Nothing.
            If lCharge > 0 Then
                GetFirstNonVoidedCharge = vData(1, 1)
            End If
        End With

    End Function

    '------------------------------------------------------------------------------------------------
    'Shows any alerts that may be present
    '------------------------------------------------------------------------------------------------
    Public Sub ShowAlerts()

        Dim cReturnAlerts As GalraNo.Epm.Components.Alerts.AlertBox.MITAREXAlerts
        Dim fTitle As System.Drawing.Font
        Dim lThisError As Short
        Dim sErrSrc As String

        ' Nothing is shown when no errors are recorded or alerts are suppressed.
        If miNumErrors < 1 Or mbSuppressAlerts Then
            Exit Sub
        End If


        'Make sure that one of the prefs is set to show based upon Source Type
        Select Case meMCSourceType
            ' For charge entry, the caption source prefers the tax rate description, then the
            ' sliding fee schedule when automatic sliding fee is on, then the contract. Practice
            ' preference 1511 must be on, or nothing is shown.
            Case eMCSourceType.mmMCSourceCharge
                If msTaxRateDesc <> vbNullString Then
                    sErrSrc = "Tax Rate Library: " & msTaxRateDesc
                ElseIf mbAutoSlidingFee Then
                    sErrSrc = "Sliding Fee Schedule: " & msSlidingFeeDesc
                Else
                    sErrSrc = "Contract Edits: " & msContractDesc
                End If

                If Not gcODBC.GetPracticePref(1511, False) Then Exit Sub
            ' Scheduling always labels the errors as contract edits and is gated by practice
            ' preference 1510 instead.
            Case eMCSourceType.mmMCSourceScheduling
                sErrSrc = "Contract Edits: " & msContractDesc
                If Not gcODBC.GetPracticePref(1510, False) Then Exit Sub
            ' Any other source type never shows the alert box, even with errors recorded.
            Case Else
                Exit Sub
        End Select

        'Sort the errors by ID
        SortErrors(masErrors, 1, miNumErrors)

        'Initialize and add pass
        cReturnAlerts = New GalraNo.Epm.Components.Alerts.AlertBox.MITAREXAlerts(gcMisc, gcODBC)

        MMInitPass(cReturnAlerts)

        'Show Errors
        With cReturnAlerts

            .Caption = "Edits"
            .GradientCaption = sErrSrc
            .GradientCaptionForeColor = System.Drawing.SystemColors.ActiveCaption
            .BulletShow = True
            .ColHeader = True

            'Add header
            .Add(Str(1))
            ' Item 0 is a header row. Its header uses a 14-point, non-bold, non-italic Arial font
            ' in the active caption colour and carries the source label. Its detail font is shrunk
            ' to size 1 and its detail text cleared, so the row shows effectively only the label.
            .Item(0).BulletType = 2
            fTitle = .Item(0).HeaderFont
            fTitle = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeName(fTitle, "arial")
            fTitle = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(fTitle, False)
            fTitle = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeItalic(fTitle, False)
            fTitle = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeSize(fTitle, 14)
            .Item(0).HeaderFont = fTitle
            .Item(0).HeaderForeColor = System.Drawing.SystemColors.ActiveCaption
            .Item(0).BulletText = sErrSrc
            .Item(0).TitleText = Nothing
            fTitle = .Item(0).DetailFont
            fTitle = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeName(fTitle, "arial")
            fTitle = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(fTitle, False)
            fTitle = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeItalic(fTitle, False)
            fTitle = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeSize(fTitle, 1)
            .Item(0).DetailFont = fTitle
            .Item(0).DetailForeColor = System.Drawing.SystemColors.ActiveCaption
            .Item(0).DetailText = Nothing

            'Add information
            For lThisError = 1 To miNumErrors
                'Add error
                .Add(Str(lThisError + 1))
                ' Error rows are keyed Str(lThisError + 1). Str puts a leading space before
                ' positive numbers, so error 1 gets key " 2", the key after the header's " 1".
                ' Each lookup uses the same expression as its Add so it finds that row. The red
                ' title comes from column 2 of masErrors and the detail from column 4.
                .Item(Str(lThisError + 1)).BulletType = 1
                .Item(Str(lThisError + 1)).BulletImageName = "listsystem"
                .Item(Str(lThisError + 1)).TitleText = masErrors(2, lThisError)
                .Item(Str(lThisError + 1)).TitleForeColor = System.Drawing.Color.Red
                .Item(Str(lThisError + 1)).DetailText = masErrors(4, lThisError)
            Next

            'Alerts
            .Go()

        End With

    End Sub

    '------------------------------------------------------------------------------------------------
    'Shows Alert if Authorization is needed
    '------------------------------------------------------------------------------------------------
    Public Sub ShowAuthAlert()
        ' Starts as Nothing. GetInValidAuthCodes replaces it; when there is no current payer it
        ' comes back with zero rows (UBound of dimension 2 is 0), so the 1-based loops below add
        ' nothing.
        Dim sEncModeCodes(,) As String = Nothing
        Dim sMaxAmtModeCodes(,) As String = Nothing
        Dim sUnitModeCodes(,) As String = Nothing
        Dim iCtr As Short
        ' iOffV is one running position shared by the encounter and unit sections. It gives each
        ' new alert item its key and index, and it counts the items added, which decides at the
        ' end whether the box is shown.
        Dim iOffV As Short = 0
        Dim asUserNames() As String
        Dim asAuthType() As String
        Dim asPayerNames() As String
        Dim asChargeCode() As String
        Dim aslineno() As String
        Dim lCtr As Integer
        Dim lRows As Integer
        Dim sCap As String
        Dim cAlerts As GalraNo.Epm.Components.Alerts.AlertBox.MITAREXAlerts

        ' Without a loaded encounter there is nothing to check, and no alert box is created.
        If mobjEncounter Is Nothing Then
            Exit Sub
        End If

        'Initialize and add pass
        cAlerts = New GalraNo.Epm.Components.Alerts.AlertBox.MITAREXAlerts(gcMisc, gcODBC)

        MMInitPass(cAlerts)

        ' Any one of practice preferences 3505, 3507 or 3509 turns the check on. If none is set,
        ' the alert box is created but never shown.
        If gcODBC.GetPracticePref(3505, False) Or gcODBC.GetPracticePref(3507, False) Or gcODBC.GetPracticePref(3509, False) Then
            ' Get Auth Codes
            GetInValidAuthCodes(sEncModeCodes, sUnitModeCodes, sMaxAmtModeCodes, True)

            ' Sized to the encounter-mode row count. Rows are read from index 1, so element 0 of
            ' each helper array stays unused.
            ReDim asUserNames(UBound(sEncModeCodes, 2))
            ReDim asAuthType(UBound(sEncModeCodes, 2))
            ReDim asPayerNames(UBound(sEncModeCodes, 2))
            ReDim asChargeCode(UBound(sEncModeCodes, 2))
            ReDim aslineno(UBound(sEncModeCodes, 2))

            If UBound(sEncModeCodes, 2) > 0 Then
                For iCtr = 1 To UBound(sEncModeCodes, 2)
                    ' In encounter-mode rows, column 1 supplies the name, column 5 the threshold
                    ' and column 6 the payer.
                    asUserNames(iCtr) = sEncModeCodes(1, iCtr)
                    asAuthType(iCtr) = sEncModeCodes(5, iCtr)
                    asPayerNames(iCtr) = sEncModeCodes(6, iCtr)
                Next iCtr

                'Show Errors

                With cAlerts
                    'Add information
                    For lCtr = 1 To UBound(sEncModeCodes, 2)
                        .Add(Str(iOffV))
                        .Item(iOffV).TitleText = "Patient Authorization"
                        ' The message reads "<column 1> for <column 6> has less than <column 5>
                        ' encounters remaining.".
                        .Item(iOffV).DetailText = asUserNames(lCtr) & " for " & asPayerNames(lCtr) & " has less than " & asAuthType(lCtr) & " encounters remaining."
                        iOffV = iOffV + 1
                    Next lCtr
                End With
            End If


            If UBound(sUnitModeCodes, 2) > 0 Then

                ' Re-dimensioned to the unit-mode row count, which discards the encounter-mode
                ' values, since those alerts have already been added.
                ReDim asUserNames(UBound(sUnitModeCodes, 2))
                ReDim asAuthType(UBound(sUnitModeCodes, 2))
                ReDim asPayerNames(UBound(sUnitModeCodes, 2))
                ReDim asChargeCode(UBound(sUnitModeCodes, 2))
                ReDim aslineno(UBound(sUnitModeCodes, 2))

                For iCtr = 1 To UBound(sUnitModeCodes, 2)
                    asUserNames(iCtr) = sUnitModeCodes(1, iCtr)
                    asAuthType(iCtr) = sUnitModeCodes(5, iCtr)
                    ' Unit-mode rows use different columns: 1 for the name, 5 for the threshold, 8
                    ' for the payer, 6 for the charge code and 7 for the line number.
                    asPayerNames(iCtr) = sUnitModeCodes(8, iCtr)
                    asChargeCode(iCtr) = sUnitModeCodes(6, iCtr)
                    aslineno(iCtr) = sUnitModeCodes(7, iCtr)
                Next iCtr

                'Show Errors
                sCap = "Patient Authorization"

                With cAlerts
                    'Add information
                    For lRows = 1 To UBound(sUnitModeCodes, 2)
                        .Add(Str(iOffV))
                        .Item(iOffV).TitleText = sCap
                        ' This yields text such as "<name> for <payer> for <code>-<line> has less
                        ' than <threshold> units remaining. ", which keeps a trailing space.
                        .Item(iOffV).DetailText = asUserNames(lRows) & " for " & asPayerNames(lRows) & " for " & asChargeCode(lRows) & "-" & aslineno(lRows) & " has less than " & _
                                                  asAuthType(lRows) & " units remaining. "

                        iOffV = iOffV + 1
                    Next lRows
                End With
            End If
            ' The box opens only if at least one encounter or unit alert was added. The cursor is
            ' reset to the default first so it is not left busy while the box is open.
            If iOffV > 0 Then
                With cAlerts
                    .Caption = gcMisc.MessageBoxTitle & "Charge Entry Alerts"
                    .GradientCaptionForeColor = System.Drawing.SystemColors.ActiveCaption
                    .ColHeader = True
                    .BulletShow = True
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    .Go()
                End With
            End If
        End If
        cAlerts = Nothing

    End Sub
    ''' <summary>
    ''' Fills the three ByRef arrays with authorization rows for the encounter's current payer. It
    ''' passes MITAREXAuthorizations the encounter, person, payer, insured and network payer ids,
    ''' with ReturnAllAuthCodes on and ReferralFlag off. With no current payer, the arrays are sized
    ''' to zero rows (dimensions 6, 8 and 8) so callers can take UBound safely.
    ''' </summary>
    Private Sub GetInValidAuthCodes(ByRef asEncModeCodes(,) As String, ByRef asUnitModeCodes(,) As String, ByRef asMaxAmtModeCodes(,) As String, ByVal bAlertMsg As Boolean)
        Dim lRowCount As Integer
        Dim oAuthMainObj As GalraNo.Epm.Components.Insurance.AuthMaint.MITAREXAuthorizations

        oAuthMainObj = New GalraNo.Epm.Components.Insurance.AuthMaint.MITAREXAuthorizations(gcMisc, gcODBC, gcPlayBook, gcEventsSettings)

        With oAuthMainObj
            If Not Encounter.Payers.Current Is Nothing Then
                MMInitPass(oAuthMainObj)
                .ReferralFlag = False
                .EncounterID = Encounter.EncounterID
                .ReturnAllAuthCodes = True
                .PersonID = Encounter.PersonID
                .PayerID = Encounter.Payers.Current.Id
                .InsuredPersonID = Encounter.Payers.Current.InsuredHIN
                .PersonPayerID = Encounter.Payers.Current.NetworkPayerID
                .MMGetInValidAuthCodes(asEncModeCodes, asUnitModeCodes, asMaxAmtModeCodes, bAlertMsg, lRowCount, False)
            Else
                ReDim asEncModeCodes(6, 0)
                ReDim asUnitModeCodes(8, 0)
                ReDim asMaxAmtModeCodes(8, 0)
            End If
        End With
    End Sub

    '------------------------------------------------------------------------------------------------
    'Check to see if autorizations are enabled for the contract defaults
    '------------------------------------------------------------------------------------------------
    Private Function CheckAuthorizations(ByVal iValue As Short) As MITAREXBusinessEnums.ReturnCodeConstants

        ' Starts as success and becomes failure when either edit in the chosen branch leaves bEdit
        ' set. A later edit never turns it back to success.
        Dim lReturnCode As MITAREXBusinessEnums.ReturnCodeConstants
        'Show contract edits
        Dim lSetCodeNbr As Integer
        Dim bEdit As Boolean
        Dim bSuccess As Boolean

        lReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess

        ' A value of 1 applies the contract-default indicators and 2 applies the fee-schedule
        ' indicators. Any other value returns success without running an edit.
        Select Case iValue
            Case 1
                'Process Contract Edits Authorization for Contract Defaults
                If mbContractDefAuthInd And Not mbAuthorization Then
                    ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDAuthReq, meContractEditMod, lSetCodeNbr, bEdit, bSuccess)
                    ' bSuccess records an error at level 2 with the returned set code. bEdit also
                    ' appends the same text to gsErrorMessage on a new line, and bEdit alone makes
                    ' the result a failure even when bSuccess is False.
                    If bSuccess Then
                        AddError(2, "Authorization is required for this procedure.", lSetCodeNbr)
                        If bEdit Then gsErrorMessage = gsErrorMessage & vbNewLine & "Authorization is required for this procedure."
                    End If
                    If bEdit Then
                        lReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                    End If
                End If

                'Process Contract Edits Refer/supe for Contract Defaults
                If mbContractDefReferInd And Not EncounterReferExists() Then
                    ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDRefPhysReq, meContractEditMod, lSetCodeNbr, bEdit, bSuccess)
                    If bSuccess Then
                        AddError(2, "Referring Physician is required for this procedure.", lSetCodeNbr)
                        If bEdit Then gsErrorMessage = gsErrorMessage & vbNewLine & "Referring Physician is required for this procedure."
                    End If
                    If bEdit Then
                        lReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                    End If
                End If

            Case 2
                'Process Contract Edits Authorization for Fee Schedule
                If mbFeeScheduleAuthInd And Not mbAuthorization Then
                    ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDAuthReq, meContractEditMod, lSetCodeNbr, bEdit, bSuccess)
                    If bSuccess Then
                        AddError(2, "Authorization is required for this procedure.", lSetCodeNbr)
                        If bEdit Then gsErrorMessage = gsErrorMessage & vbNewLine & "Authorization is required for this procedure."
                    End If
                    If bEdit Then
                        lReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                    End If
                End If

                'Process Contract Edits Refer/supe For Fee Schedule
                If mbFeeScheduleReferInd And Not EncounterReferExists() Then
                    ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDRefPhysReq, meContractEditMod, lSetCodeNbr, bEdit, bSuccess)
                    If bSuccess Then
                        AddError(2, "Referring Physician  is required for this procedure.", lSetCodeNbr)
                        If bEdit Then gsErrorMessage = gsErrorMessage & vbNewLine & "Referring Physician  is required for this procedure."
                    End If
                    If bEdit Then
                        lReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                    End If
                End If

        End Select

        ' Both edits in a branch can run and record errors. The caller sees failure if either one
        ' set bEdit.
        CheckAuthorizations = lReturnCode

    End Function

    '------------------------------------------------------------------------------------------------
    'Recalculates the remaining COB1, COB2, COB3 and patient amounts of the charge
    'when the charge amount differs from the stored amount
    '------------------------------------------------------------------------------------------------
    Public Function SQLUpdateCharge() As Boolean
        ' Any runtime error jumps to ERROR_Renamed and returns False. The result is True only on
        ' the two early exits below; a completed recalculation and the integrity-error exits leave
        ' it at the Boolean default, False.
        On Error GoTo ERROR_Renamed

        Dim asData(,) As String = Nothing
        Dim d_Rem_Cov1_Amt As Decimal
        Dim d_Rem_Cov2_Amt As Decimal
        Dim d_Rem_Cov3_Amt As Decimal
        Dim d_Rem_Pat_Amt As Decimal
        Dim d_ChgPatAmt As Decimal
        Dim d_Diff As Decimal
        Dim dtTrans As MITAREXTransType
        Dim iNumRows As Integer
        Dim iBase As Short
        Dim iRet As MITAREXBusinessEnums.ReturnCodeConstants

        dtTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        With dtTrans
            .Init()

            .Trans = "Select"
            .Table = "trans_detail"
            .Columns = "paid_amt, adj_amt, post_ind"
            ' Loads only posted (post_ind 'Y') transaction detail for this charge, with the paid
            ' and adjustment columns formatted as amounts.
            .Where = "where practice_id = '" & Replace(PracticeID, "'", "''") & "' and charge_id = '" & Replace(Charge.Id, "'", "''") & "' and post_ind = 'Y'"
            .FormatCol(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.cc_pay_adj_amt
            .FormatCol(2) = GalraNo.Epm.Components.Odbc.TransTypeFormat.cc_pay_adj_amt

            iRet = gcMisc.Process(gcODBC.DBLoadArray(dtTrans, asData, iBase, iNumRows, Nothing))

            ' mbEncounterStatus records whether the charge has any posted transactions.
            mbEncounterStatus = (iNumRows > 0)
            ' An encounter charge with no posted transactions is left as is. An invoice charge
            ' continues to the recalculation even with no posted rows.
            If iNumRows = 0 And (TypeOf Charge.Parent Is MITAREXEncounter) Then
                SQLUpdateCharge = True
            Else

                'If coming from the insurance module and we're just entering the authorizations
                'and nothing happens (applied amount is the same) then leave charges alone
                If meContractEditMod = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod Then
                    With Charge
                        'Determine what needs to be paid, and by the right player
                        d_Rem_Pat_Amt = .LineItemBalance(True, False) 'Patient pays everything left over

                        ' Here the charge amounts are left untouched and True is returned when
                        ' LineItemBalance(True, False) equals the charge amount.
                        If d_Rem_Pat_Amt = .Amount Then
                            SQLUpdateCharge = True
                            Exit Function
                        End If
                    End With
                End If


                'Load the stored amounts of the charge
                .Init()

                ' The same MITAREXTransType is reused after Init, this time to read the stored
                ' amount and the four remaining balances of the charge.
                .Trans = "SELECT"
                .Table = "charges"
                .Columns = "amt, cob1_amt, cob2_amt, cob3_amt, pat_amt"
                .FormatCol(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.cc_pay_adj_amt
                .FormatCol(2) = GalraNo.Epm.Components.Odbc.TransTypeFormat.cc_pay_adj_amt
                .FormatCol(3) = GalraNo.Epm.Components.Odbc.TransTypeFormat.cc_pay_adj_amt
                .FormatCol(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.cc_pay_adj_amt
                .FormatCol(5) = GalraNo.Epm.Components.Odbc.TransTypeFormat.cc_pay_adj_amt
                .Where = "WHERE practice_id = '" & Replace(Charge.PracticeID, "'", "''") & "' AND charge_id = '" & Replace(Charge.Id, "'", "''") & "'"
                iRet = gcMisc.Process(gcODBC.DBLoadArray(dtTrans, asData, iBase, iNumRows, Nothing))

                ' Exactly one row is expected. Zero or several rows show a critical message and
                ' exit without changing the charge.
                Select Case iNumRows
                    Case 1
                        ' d_ChgPatAmt receives the stored amt column, which is compared below with
                        ' the current Charge.Amount. The values are converted with CDbl and held
                        ' as Decimal.
                        d_ChgPatAmt = CDbl(Trim(asData(1, 1)))
                        d_Rem_Cov1_Amt = CDbl(Trim(asData(2, 1)))
                        d_Rem_Cov2_Amt = CDbl(Trim(asData(3, 1)))
                        d_Rem_Cov3_Amt = CDbl(Trim(asData(4, 1)))
                        d_Rem_Pat_Amt = CDbl(Trim(asData(5, 1)))
                    Case 0
                        gcMisc.ShowMessageBox("Database Integrity Issue: Charge not found! charge_id = " & Charge.Id, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "")
                        Exit Function
                    Case Else
                        gcMisc.ShowMessageBox("Database Integrity Issue: Multiple charges " & Str(iNumRows) & " found! charge_id = " & Charge.Id, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "")
                        Exit Function
                End Select

                'Now check if Charge Amt is different than the original amt
                d_Diff = 0
                ' An increase goes entirely to the first bucket with a positive balance, in the
                ' order COB1, COB2, COB3, then patient. For example, with stored 100, new 120,
                ' COB1 0 and COB2 30, COB2 becomes 50. For an encounter parent the patient bucket
                ' grows only when it is not negative. Parents of other types change nothing.
                If Charge.Amount > d_ChgPatAmt Then
                    d_Diff = Charge.Amount - d_ChgPatAmt

                    If TypeOf Charge.Parent Is MITAREXInvoice Then
                        If d_Rem_Cov1_Amt > 0 Then
                            d_Rem_Cov1_Amt = d_Rem_Cov1_Amt + d_Diff
                        ElseIf d_Rem_Cov2_Amt > 0 Then
                            d_Rem_Cov2_Amt = d_Rem_Cov2_Amt + d_Diff
                        ElseIf d_Rem_Cov3_Amt > 0 Then
                            d_Rem_Cov3_Amt = d_Rem_Cov3_Amt + d_Diff
                        Else
                            d_Rem_Pat_Amt = d_Rem_Pat_Amt + d_Diff
                        End If
                    ElseIf TypeOf Charge.Parent Is MITAREXEncounter Then
                        If d_Rem_Cov1_Amt > 0 Then
                            d_Rem_Cov1_Amt = d_Rem_Cov1_Amt + d_Diff
                        ElseIf d_Rem_Cov2_Amt > 0 Then
                            d_Rem_Cov2_Amt = d_Rem_Cov2_Amt + d_Diff
                        ElseIf d_Rem_Cov3_Amt > 0 Then
                            d_Rem_Cov3_Amt = d_Rem_Cov3_Amt + d_Diff
                        ElseIf d_Rem_Pat_Amt >= 0 Then
                            d_Rem_Pat_Amt = d_Rem_Pat_Amt + d_Diff
                        End If
                    End If
                ElseIf Charge.Amount < d_ChgPatAmt Then
                    ' A decrease is taken from COB1, then COB2, then COB3, each down to zero. For
                    ' example, with stored 100, new 60, COB1 25 and COB2 10, the difference of 40
                    ' empties both and leaves 5 for the patient step.
                    d_Diff = d_ChgPatAmt - Charge.Amount
                    'Deduct the difference from avilable balances in the following order
                    'COB1 > COB2 > COB3 > Pat > Com (if still rem)
                    'If amt is less, always assume user is applying adjustment or payments
                    'bc selection in the charge screen
                    If d_Rem_Cov1_Amt > 0 Then
                        If d_Rem_Cov1_Amt >= d_Diff Then
                            d_Rem_Cov1_Amt = d_Rem_Cov1_Amt - d_Diff
                            d_Diff = 0
                        Else
                            d_Diff = d_Diff - d_Rem_Cov1_Amt
                            d_Rem_Cov1_Amt = 0
                        End If
                    End If

                    If d_Rem_Cov2_Amt > 0 Then
                        If d_Rem_Cov2_Amt >= d_Diff Then
                            d_Rem_Cov2_Amt = d_Rem_Cov2_Amt - d_Diff
                            d_Diff = 0
                        Else
                            d_Diff = d_Diff - d_Rem_Cov2_Amt
                            d_Rem_Cov2_Amt = 0
                        End If
                    End If


                    If d_Rem_Cov3_Amt > 0 Then
                        If d_Rem_Cov3_Amt >= d_Diff Then
                            d_Rem_Cov3_Amt = d_Rem_Cov3_Amt - d_Diff
                            d_Diff = 0
                        Else
                            d_Diff = d_Diff - d_Rem_Cov3_Amt
                            d_Rem_Cov3_Amt = 0
                        End If
                    End If


                    ' For an invoice parent, any leftover difference comes off the patient amount
                    ' even when that makes it negative (0 - 5 gives -5). For an encounter parent
                    ' it applies only when the patient amount is positive, yet it can still go
                    ' below zero (3 - 5 gives -2).
                    If TypeOf Charge.Parent Is MITAREXInvoice Then
                        If d_Diff > 0 Then
                            d_Rem_Pat_Amt = d_Rem_Pat_Amt - d_Diff
                        End If
                    ElseIf TypeOf Charge.Parent Is MITAREXEncounter Then
                        If d_Rem_Pat_Amt > 0 And d_Diff > 0 Then
                            d_Rem_Pat_Amt = d_Rem_Pat_Amt - d_Diff
                        End If
                    End If
                End If


                ' The new balances are assigned to the in-memory Charge only. This method itself
                ' issues only SELECT statements.
                With Charge
                    .COB1Amount = d_Rem_Cov1_Amt
                    .COB2Amount = d_Rem_Cov2_Amt
                    .COB3Amount = d_Rem_Cov3_Amt
                    .PatientAmount = d_Rem_Pat_Amt
                End With
            End If

        End With
ExitHere:
        Exit Function 'Exit here

' On error the result is False, and Resume returns control to the single exit point.
ERROR_Renamed:
        SQLUpdateCharge = False

        Resume ExitHere

    End Function

    '------------------------------------------------------------------------------------------------
    'Prorates an encuonter (charges only)
    '------------------------------------------------------------------------------------------------
    Public Sub ProrateEncounter(ByVal sEncounterID As String, Optional ByVal sMode As String = Nothing, Optional ByVal bEncChangePayer As Boolean = False)

        ' Delegates to the fuller overload, fixing False, Nothing and False for the arguments this
        ' signature does not expose.
        ProrateEncounter(sEncounterID, False, sMode, bEncChangePayer, Nothing, False)

    End Sub

End Class
