Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Images.Utility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook.Utility
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module modBusinessModel
    ''' <summary>
    ''' Looks up the payer's alternate default reason code for the detail's practice, limited to
    ''' detail-type codes. When exactly one row matches, it adds that code to objDetail.ReasonCodes
    ''' and sets the display text; zero or several matches leave the detail unchanged. Result
    ''' columns 1 to 4 follow the order in Columns: library ID, reason code ID, code, description.
    ''' </summary>
    Private Sub SetAltDefaultReasonCode(ByVal objDetail As MITAREXTransDetail, ByVal objPayer As MITAREXPayer)
        On Error GoTo ErrExit

        Dim objTrans As New MITAREXTransType
        Dim sArray(,) As String = Nothing
        Dim hDBArray As Short
        Dim lRecords As Integer
        Dim iDBArray As Short
        Dim objReasonCode As MITAREXReasonCode

        With objTrans
            .Init()
            .Trans = "select "
            .Table = "practice_payers pp, reason_code_mstr rc"
            .Columns = "rc.library_id, rc.reason_code_id, rc.reazon_code, rc.description "
            ' The join keeps only the reason code whose library and ID match the payer's
            ' alt_reason_code_lib and alt_def_reason_code. The type filter uses the letter from
            ' BizTranslateReasonCodeTypeDBValue, so the detail type gives 'D'.
            .Where = " where pp.practice_id = '" & Replace(objDetail.PracticeID, "'", "''") & "' and pp.payer_id = '" & Replace(objPayer.Id, "'", "''") & _
                 "'  and rc.library_id = pp.alt_reason_code_lib and rc.reason_code_id = pp.alt_def_reason_code  and rc.reason_code_type = '" & _
                 BizTranslateReasonCodeTypeDBValue(ReasonCodeTypeConstants.mmReasonCodeTypeDetail) & "'"

        End With
        iDBArray = gcODBC.DBLoadArray(objTrans, sArray, hDBArray, lRecords)
        ' The DBLoadArray status is handed to gcMisc.Process before lRecords is checked; the value
        ' it returns is not read afterwards.
        iDBArray = gcMisc.Process(iDBArray)
        If lRecords = 1 Then
            objReasonCode = objDetail.ReasonCodes.Add
            With objReasonCode
                .PracticeID = objDetail.PracticeID
                .LibraryID = Trim(sArray(1, 1))
                .ReasonCodeID = Trim(sArray(2, 1))
                .ReasonCode = Trim(sArray(3, 1))
                .ReasonCodeType = ReasonCodeTypeConstants.mmReasonCodeTypeDetail
                .TransID = objDetail.ParentTransaction.Id
                .ChargeID = objDetail.ChargeID
                .SourceID = objDetail.ParentTransaction.SourceID
                .Description = Trim(sArray(4, 1))
            End With
            ' The display text is built from the untrimmed code and description, unlike the
            ' trimmed values stored on the reason code object.
            objDetail.ReasonCodesDisplayOnly = BizFormatReasonCodesDisplayOnly(sArray(3, 1), sArray(4, 1))
        End If
' Both the normal path and the error path end here, releasing the query object and the array
' before leaving.
ErrHandler:
        objReasonCode = Nothing
        objTrans = Nothing
        sArray = Nothing
        Exit Sub
ErrExit:
        ' In silent mode, Err.Raise inside the handler passes error 30003 with the original
        ' description to the caller. The gsErrorMessage append below therefore runs only when not
        ' silent.
        If gcMisc.SilentMode Then
            Err.Raise(30003, "modBusinessModel.SetAltDefaultReasonCode", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, "modBusinessModel", "SetAltDefaultReasonCode")
        End If
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.SetAltDefaultReasonCode"
        GoTo ErrHandler
    End Sub

    ''' <summary>
    ''' Returns the next batch group number for the current practice and the given date as a
    ''' four-digit string. The maximum numeric-looking batch_group_nbr is parsed and incremented, so
    ''' '0041' gives 41, then 42, then '0042'. No row gives '0001', and a value that does not parse
    ''' leaves TryParse at 0, which also gives '0001'. Past 9999 the result widens, so 9999 gives
    ''' '10000'.
    ''' </summary>
    Public Function GetNextBatchGroupNbr(ByVal sBatchGroupDate As String) As String
        Dim objTrans As New MITAREXTransType
        Dim sArray(,) As String = Nothing
        Dim hDBArray As Short
        Dim lRecords As Integer
        Dim iDBArray As Short, sBatchGroupNbr As String
        Dim lBatchGroupNbr As Integer

        With objTrans
            .Init()
            .Trans = "Select"
            .Table = "batch_groups"
            .Columns = "max(batch_group_nbr)"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and batch_group_date = '" & _
                Replace(sBatchGroupDate, "'", "''") & "' and isnumeric(batch_group_nbr) = 1"
        End With
        iDBArray = gcODBC.DBLoadArray(objTrans, sArray, hDBArray, lRecords)
        iDBArray = gcMisc.Process(iDBArray)
        If lRecords = 0 Then
            sBatchGroupNbr = "0001"
        Else
            Integer.TryParse(sArray(1, 1), lBatchGroupNbr)
            lBatchGroupNbr = lBatchGroupNbr + 1
            sBatchGroupNbr = lBatchGroupNbr.ToString("0000")
        End If
        Return sBatchGroupNbr
    End Function

    ''' <summary>
    ''' Same scheme as GetNextBatchGroupNbr, applied to batches.batch_nbr for the practice and date:
    ''' the parsed maximum plus one, padded to four digits, with '0001' when there is no row or the
    ''' value does not parse. There is no error handler, so any error raised here reaches the
    ''' caller.
    ''' </summary>
    Public Function GetNextBatchNbr(ByVal sBatchDate As String) As String
        Dim objTrans As New MITAREXTransType
        Dim sArray(,) As String = Nothing
        Dim hDBArray As Short
        Dim lRecords As Integer
        Dim iDBArray As Short, sBatchNbr As String
        Dim lBatchNbr As Integer

        With objTrans
            .Init()
            .Trans = "Select"
            .Table = "batches"
            .Columns = "max(batch_nbr)"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and batch_date = '" & _
                Replace(sBatchDate, "'", "''") & "' and isnumeric(batch_nbr) = 1"
        End With
        iDBArray = gcODBC.DBLoadArray(objTrans, sArray, hDBArray, lRecords)
        iDBArray = gcMisc.Process(iDBArray)

        If lRecords = 0 Then
            sBatchNbr = "0001"
        Else
            Integer.TryParse(sArray(1, 1), lBatchNbr)
            lBatchNbr = lBatchNbr + 1
            sBatchNbr = lBatchNbr.ToString("0000")
        End If

        Return sBatchNbr
    End Function

    ''' <summary>
    ''' Returns the next item number within a batch, identified by practice, batch date and batch
    ''' number, as a four-digit string. It returns an empty string when an input is missing or an
    ''' error is handled without silent mode.
    ''' </summary>
    Public Function MMGetNextBatchItemNbr(ByVal dtBatchDate As Date, ByVal sBatchNbr As String) As String
        On Error GoTo ErrExit

        Dim objTrans As MITAREXTransType
        Dim sArray(,) As String = Nothing
        Dim hDBArray As Short
        Dim lRecords As Integer
        Dim iDBArray As Short
        Dim sMsg As String

        ' An empty batch number, or the zero OLE Automation date, is treated as missing input. In
        ' silent mode the Err.Raise jumps to ErrExit, which re-raises it to the caller as 30003.
        If sBatchNbr = vbNullString Then
            sMsg = "Unexpected condition.  No BatchNbr for use in MMGetNextBatchItemNbr."
            gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
            If gcMisc.SilentMode Then
                Err.Raise(30121, "modBusinessModel.MMGetNextBatchItemNbr")
            Else
                gcMisc.ShowMessageBox(sMsg, vbCritical)
            End If
            MMGetNextBatchItemNbr = String.Empty
        ElseIf dtBatchDate = Date.FromOADate(0) Then
            sMsg = "Unexpected condition.  No BatchDate for use in MMGetNextBatchItemNbr."
            gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
            If gcMisc.SilentMode Then
                Err.Raise(30122, "modBusinessModel.MMGetNextBatchItemNbr")
            Else
                gcMisc.ShowMessageBox(sMsg, vbCritical)
            End If
            MMGetNextBatchItemNbr = String.Empty
        Else
            objTrans = New MITAREXTransType
            With objTrans
                .Init()
                .Trans = "Select"
                .Table = "transactions"
                .Columns = "max(batch_item_nbr)"
                ' The date is written as YYYYMMDD text for comparison with batch_date.
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and batch_date = '" & _
                    VB6.Format(dtBatchDate, "YYYYMMDD") & "' and batch_nbr = '" & Replace(sBatchNbr, "'", "''") & "'"
            End With
            iDBArray = gcODBC.DBLoadArray(objTrans, sArray, hDBArray, lRecords)
            iDBArray = gcMisc.Process(iDBArray)
            ' Val reads the leading number from the trimmed maximum, so '0007 ' gives 7 and then
            ' '0008'. An empty value gives 0 and then '0001'.
            MMGetNextBatchItemNbr = VB6.Format(CDbl(Val(RTrim(sArray(1, 1))) + 1), "0000")
        End If
' The normal path falls through to this label, so the query object is released on every exit.
ErrHandler:
        objTrans = Nothing
        Exit Function
ErrExit:
        ' Silent mode re-raises error 30003 with the original description. Otherwise the message
        ' is shown, the failure is appended to gsErrorMessage, and an empty result is returned.
        If gcMisc.SilentMode Then
            Err.Raise(30003, "modBusinessModel.MMGetNextBatchItemNbr", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, "modBusinessModel", "MMGetNextBatchItemNbr")
        End If
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.MMGetNextBatchItemNbr"
        MMGetNextBatchItemNbr = vbNullString
        GoTo ErrHandler
    End Function

    ''' <summary>
    ''' Maps a reason code type to the single letter stored in reason_code_type. The none type
    ''' returns Nothing, and any unlisted value returns an empty string.
    ''' </summary>
    Public Function BizTranslateReasonCodeTypeDBValue(ByVal enumType As ReasonCodeTypeConstants) As String
        Select Case enumType
            Case ReasonCodeTypeConstants.mmReasonCodeTypeNone
                Return Nothing
            Case ReasonCodeTypeConstants.mmReasonCodeTypeTrans
                Return "T"
            Case ReasonCodeTypeConstants.mmReasonCodeTypeDetail
                Return "D"
            Case ReasonCodeTypeConstants.mmReasonCodeTypeAdjudication
                Return "A"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Reverse of BizTranslateReasonCodeTypeDBValue. VB string comparison treats Nothing as equal
    ''' to an empty string, so both Nothing and '' map to the none type. Any other unmatched text
    ''' falls out of the Select and returns the enum's default zero value.
    ''' </summary>
    Public Function BizTranslateReasonCodeTypeValue(ByVal sType As String) As ReasonCodeTypeConstants
        Select Case sType
            Case Nothing
                Return ReasonCodeTypeConstants.mmReasonCodeTypeNone
            Case "T"
                Return ReasonCodeTypeConstants.mmReasonCodeTypeTrans
            Case "D"
                Return ReasonCodeTypeConstants.mmReasonCodeTypeDetail
            Case "A"
                Return ReasonCodeTypeConstants.mmReasonCodeTypeAdjudication
        End Select
    End Function

    ''' <summary>
    ''' Sets cPatientAmt to the summed patient amount of the encounter's charges and cCoPayAmt to
    ''' the copay found by a cascade of lookups; both start at zero. vAnyway forces the calculation
    ''' even when matching posted transactions already exist. vNumCharges receives the charge count
    ''' as text, and cContractAmount is the base for a percentage copay.
    ''' </summary>
    Public Sub GetPatOwedAmt(ByVal sEncounterID As String, ByRef cCoPayAmt As Decimal, ByRef cPatientAmt As Decimal, Optional ByVal vAnyway As Object = Nothing, Optional ByRef vNumCharges As Object = Nothing, Optional yContractLineItemCopay As Byte = EnterprisePreferenceValues.Unchecked, Optional ByRef cContractAmount As Decimal = Decimal.Zero)
        On Error GoTo ErrExit

        '**** Code Enhancement 3685 Begins *****

        Dim sArray(,) As String = Nothing
        Dim objTrans As MITAREXTransType
        Dim bGetAnyway As Boolean
        Dim hDBArray As Short
        Dim lRecords As Integer
        Dim iDBArray As Short
        Dim sPayerPersonID As String
        Dim bCoPayOverwrite As Boolean
        Dim bStateCopaySpecialty As Boolean
        Dim sPayerId As String
        Dim sSpecialtyCode As String
        Dim sArraySpecialty(,) As String
        Dim lRecordsSpecialty As Integer
        Dim sMsg As String

        ' vAnyway is converted with CBool only when supplied; otherwise bGetAnyway stays False.
        If Not IsNothing(vAnyway) Then
            bGetAnyway = CBool(vAnyway)
        End If
        cPatientAmt = Decimal.Zero
        cCoPayAmt = Decimal.Zero

        'Begin Pay Charges Screen data needed.
        objTrans = New MITAREXTransType
        With objTrans
            .Init()
            .Trans = "Select"
            .Table = "transactions tr"
            .Columns = "isnull(tran_amt,0)"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                "' and source_id = '" & Replace(sEncounterID, "'", "''") & _
                "' and  source_type = 'V' and source = 'P' and type = 'C' and isnull(post_ind,'N') = 'Y'"
        End With
        iDBArray = gcODBC.DBLoadArray(objTrans, sArray, hDBArray, lRecords)
        iDBArray = gcMisc.Process(iDBArray)
        ' When matching posted transactions exist and vAnyway was not set, the method leaves with
        ' both amounts still zero.
        If lRecords > 0 And Not bGetAnyway Then
            GoTo CleanUp
        End If
        With objTrans
            .Init()
            .Trans = "Select"
            .Table = "charges c"
            .Columns = "sum(isnull(pat_amt,0)), count(*)"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                "' and source_id = '" & Replace(sEncounterID, "'", "''") & _
                "' and source_type = 'V'"
        End With
        iDBArray = gcODBC.DBLoadArray(objTrans, sArray, hDBArray, lRecords)
        iDBArray = gcMisc.Process(iDBArray)
        ' The aggregate query is expected to return a single row. If the sum column comes back
        ' empty, cPatientAmt stays zero while vNumCharges still gets the count.
        If lRecords = 1 Then
            If Len(Trim(sArray(1, 1))) > 0 Then
                cPatientAmt = CDbl(Trim(sArray(1, 1)))
            End If
            vNumCharges = Trim(sArray(2, 1))
        Else
            sMsg = "Unexpected condition.  GetPatOwedAmt." & vbNewLine & gcMisc.ErrorContactMsg
            gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
            If gcMisc.SilentMode Then
                ' Under silent mode this Err.Raise is caught by ErrExit, which reports it through
                ' MMErrorMsg rather than passing it on, because that handler does not check
                ' SilentMode.
                Err.Raise(30003, "modBusinessModel.GetPatOwedAmt", Err.Description)
            Else
                gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
            End If
            GoTo CleanUp
        End If
        'PAT copay
        If yContractLineItemCopay = EnterprisePreferenceValues.Checked Then
            ' When contract line item copay is checked, only the patient amount is computed and
            ' cCoPayAmt stays zero.
            GoTo CleanUp
        Else
            'Is PAT COB?
            With objTrans
                .Init()
                .Trans = "Select"
                .Table = "encounter_payer"
                ' Column 1 holds the encounter-level copay, as in the later copay queries. A
                ' non-empty value there marks it to be used as the copay in the final calculation.
                .Columns = "encounter_copay_amt, '', person_payer_id, payer_id"
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                    "' and enc_id = '" & Replace(sEncounterID, "'", "''") & _
                    "' and cob = 1"
            End With
            iDBArray = gcODBC.DBLoadArray(objTrans, sArray, hDBArray, lRecords)
            iDBArray = gcMisc.Process(iDBArray)
            bCoPayOverwrite = False
            If lRecords = 1 Then
                If sArray(1, 1) <> vbNullString Then
                    bCoPayOverwrite = True
                End If
                ' The person payer ID and payer ID feed the specialty copay lookups. With no
                ' single COB row they stay Nothing, and the person-level specialty lookup is
                ' skipped.
                sPayerPersonID = sArray(3, 1)
                sPayerId = sArray(4, 1)
            End If
            ' HD 81141
            bStateCopaySpecialty = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PREF_PMA_COPAY_SPECIALTY, False)

            If bStateCopaySpecialty And Len(sEncounterID) > 0 Then
                With objTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "patient_encounter pe, provider_practice_mstr ppm "
                    .VarColumns = "ppm.specialty_code "
                    .Where = "WHERE ppm.provider_id = pe.rendering_provider_id and ppm.practice_id = pe.practice_id  and pe.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                             "' and pe.enc_id = '" & Replace(sEncounterID, "'", "''") & "' "
                End With
                ' The specialty queries load into sArraySpecialty so that sArray still holds the
                ' COB row, which the final calculation reads when no specialty copay is found.
                iDBArray = gcODBC.DBLoadArray(objTrans, sArraySpecialty, hDBArray, lRecordsSpecialty)
                iDBArray = gcMisc.Process(iDBArray)
                If lRecordsSpecialty = 1 Then
                    sSpecialtyCode = sArraySpecialty(1, 1)
                    If sPayerPersonID <> vbNullString And sSpecialtyCode <> vbNullString Then
                        With objTrans
                            .Init()
                            .Trans = "SELECT"
                            .Table = "person_payer_copay ppc, person_payer_copay_specialty ppcs"
                            .Columns = "ppc.copay_amt"
                            ' Comparing the quoted ID with '' makes the query return no rows when
                            ' that ID is empty.
                            .Where = "WHERE '" & Replace(sPayerPersonID, "'", "''") & "' <> '' and ppc.person_payer_id = '" & Replace(sPayerPersonID, "'", "''") & "' and ppcs.person_payer_copay_id = ppc.person_payer_copay_id "
                            .Where = .Where & " and ppcs.specialty_code = '" & Replace(sSpecialtyCode, "'", "''") & "' "
                        End With
                        iDBArray = gcODBC.DBLoadArray(objTrans, sArraySpecialty, hDBArray, lRecordsSpecialty)
                        iDBArray = gcMisc.Process(iDBArray)
                        If lRecordsSpecialty > 0 Then
                            ' The copay text is run through a currency format before CDec converts
                            ' it back to a decimal amount.
                            cCoPayAmt = CDec(VB6.Format(sArraySpecialty(1, 1), "$###,###,###.00"))
                        Else
                            ' When the person payer has no copay for this specialty, the
                            ' payer-level specialty copay is tried next, and it returns no rows
                            ' when sPayerId is empty.
                            With objTrans
                                .Init()
                                .Trans = "SELECT"
                                .Table = "payer_copay pc, payer_copay_specialty pcs"
                                .Columns = "pc.copay_amt"
                                .Where = "WHERE '" & Replace(sPayerId, "'", "''") & "' <> '' and pc.payer_id = '" & Replace(sPayerId, "'", "''") & "' and pcs.payer_copay_id = pc.payer_copay_id "
                                .Where = .Where & " and pcs.specialty_code = '" & Replace(sSpecialtyCode, "'", "''") & "' "
                            End With
                            iDBArray = gcODBC.DBLoadArray(objTrans, sArraySpecialty, hDBArray, lRecordsSpecialty)
                            iDBArray = gcMisc.Process(iDBArray)
                            If lRecordsSpecialty > 0 Then
                                cCoPayAmt = CDec(VB6.Format(sArraySpecialty(1, 1), "$###,###,###.00"))
                            End If
                        End If
                    End If
                End If
                ' HD 81141
                If cCoPayAmt > Decimal.Zero Then
                    ' A positive specialty copay ends the method here, skipping the person policy
                    ' and copay settings lookups below.
                    bCoPayOverwrite = True
                    GoTo CleanUp
                End If
            End If

            ' This person policy lookup runs only when the COB row had no encounter copay. A
            ' non-empty patient_copay_amt marks column 1 of this result as the copay.
            If Not bCoPayOverwrite Then
                With objTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "person_payers_pat_pol_nbrs ppp, encounter_payer ep"
                    .Columns = "ppp.patient_copay_amt, ''"
                    .Where = "where (ep.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                        "' and enc_id = '" & Replace(sEncounterID, "'", "''") & "') and " & _
                        " (ep.person_payer_id = ppp.person_payer_id and ep.person_id = ppp.person_id and ep.cob = 1)"
                End With
                iDBArray = gcODBC.DBLoadArray(objTrans, sArray, hDBArray, lRecords)
                iDBArray = gcMisc.Process(iDBArray)
                ' The flag is reset because sArray now holds this query's row rather than the COB
                ' row.
                bCoPayOverwrite = False
                If lRecords = 1 Then
                    If sArray(1, 1) <> vbNullString Then
                        bCoPayOverwrite = True
                    End If
                End If
            End If

            'each time copay cleared.  why?  UPDATE: For patients with multiple subscribers, the copay will be calculated each time patient ID is entered
            'regardless of person_id; next it checks the payer and if no copay is specified at person level,
            'it will then default to the copay set up for payer

            If Not bCoPayOverwrite Then
                ' Load patient copay amount and percent override.
                objTrans.Init()
                ' Falls back to the practice person payer copay settings and, when no row matches,
                ' to the person payer's own copay. Both queries return amount, percent and copay
                ' type in columns 1 to 3.
                With objTrans
                    .Trans = "Select"
                    .Table = "encounter_payer ep, practice_payers_person ppp"
                    .Columns = "isnull(copay_amt,0), isnull(copay_percent,0), copay_type"
                    .Where = "where ppp.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                        "' and ep.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                        "' and enc_id = '" & Replace(sEncounterID, "'", "''") & _
                        "' and  ep.person_payer_id = ppp.person_payer_id and ep.cob = 1"

                End With
                iDBArray = gcODBC.DBLoadArray(objTrans, sArray, hDBArray, lRecords)
                iDBArray = gcMisc.Process(iDBArray)
                If lRecords = 0 Then
                    ' Load payer copay amount and percent.
                    With objTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "encounter_payer ep, person_payer pp"
                        .Columns = "isnull(copay_amt,0), isnull(copay_percent,0), copay_type"
                        .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                            "' and enc_id = '" & Replace(sEncounterID, "'", "''") & _
                            "' and  ep.person_payer_id = pp.person_payer_id and ep.cob = 1"
                    End With
                    iDBArray = gcODBC.DBLoadArray(objTrans, sArray, hDBArray, lRecords)
                    iDBArray = gcMisc.Process(iDBArray)
                End If
            End If

            ' lRecords and sArray here belong to whichever query ran last. Depending on the path
            ' taken, this branch reads the COB row, the person policy row or a copay settings row.
            If lRecords = 1 Then
                If Len(Trim(sArray(1, 1))) > 0 Or Len(Trim(sArray(2, 1))) > 0 Then
                    If bCoPayOverwrite And Len(Trim(sArray(1, 1))) > 0 Then  ' encounter_payer if cob = 1
                        cCoPayAmt = CDec(Trim(sArray(1, 1)))
                    Else
                        ' A copay type of '0' or blank means a flat amount; any other type applies
                        ' the percent to cContractAmount. For example, 20 percent of 150.00 gives
                        ' 30.00. CShort rounds the percent to a whole number first, so 12.5
                        ' becomes 12.
                        If sArray(3, 1) = "0" Or Trim(sArray(3, 1)) = vbNullString Then ' copay amount
                            cCoPayAmt = CDec(Trim(sArray(1, 1)))
                        Else ' copay percent
                            cCoPayAmt = CShort(Trim(sArray(2, 1))) / 100 * cContractAmount
                        End If
                    End If
                End If
            ElseIf lRecords > 0 Then
                ' More than one matching row is reported as an unexpected condition, and cCoPayAmt
                ' is left as it was.
                sMsg = "Unexpected condition.  GetPatOwedAmt." & vbNewLine & gcMisc.ErrorContactMsg
                gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
                If gcMisc.SilentMode Then
                    Err.Raise(30003, "modBusinessModel.GetPatOwedAmt", Err.Description)
                Else
                    gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
                End If
            End If
        End If

        '**** Code Enhancement 3685 Ends *****

CleanUp:
' CleanUp and ErrHandler share this exit, so early exits, normal completion and handled errors all
' release sArray and objTrans.
ErrHandler:
        sArray = Nothing
        objTrans = Nothing
        Exit Sub
ErrExit:
        ' This handler does not check SilentMode, so errors reaching it are reported through
        ' MMErrorMsg and appended to gsErrorMessage rather than re-raised here.
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "GetPatOwedAmt")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.GetPatOwedAmt"
        GoTo ErrHandler
    End Sub

End Module
