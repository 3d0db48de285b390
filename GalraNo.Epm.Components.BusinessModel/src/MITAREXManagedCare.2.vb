' Prices a charge line from its service item and applies managed-care amounts to it: a line-item
' sliding fee adjustment and a patient responsibility split. GetPriceForCharge reads the service
' item's prices, calls GetPrice to fetch contract pricing from the financial transaction manager,
' and copies the result onto the charge. ApplyPatientResponsibility calls GetPatRespPercent, which
' finds a percentage on a poverty table by the family size and income of the head of household,
' and splits the charge amount between patient and primary payer. ApplyLineItemBasedSlidingFee
' looks for a qualifying sliding fee schedule and then runs a stored procedure that creates the
' adjustment. The three procedures with handlers log errors through gcMisc and append them to the
' shared gsErrorMessage instead of raising them.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Manager.EPM.FinancialTransaction

Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Security

Partial Public Class MITAREXManagedCare
    'DO NOT REMOVE - calling code

    'TrackITT 5657

    Private Sub ApplyLineItemBasedSlidingFee(ByVal lSeqNbr As Integer)
        ' Any runtime error jumps to the handler, which logs it and falls through to CleanUp, so
        ' the caller never sees an exception from this routine.
        On Error GoTo ErrorHandler
        Dim lRecCount As Integer
        Dim lResultRow As Short
        Dim sSql As String = String.Empty
        Dim sDateDiff As Integer
        Dim lRetValue As Short
        Dim bDisableProcess As Boolean = Nothing  'used by mmContractEditIDSlidingFeeAdjCreated cont ed
        Dim bShowMessage As Boolean = Nothing

        Dim lIdx As Integer
        Dim oTrans As MITAREXTransType
        Dim sResult(,) As String = Nothing
        Dim sSlidingFeeId As String
        Dim sVerifyOverride As String = "N"

        ' A charge with a blank or whitespace-only id has no database row to adjust, so nothing is
        ' done.
        If VB.Len(VB.Trim(Me.Charge.Id)) = 0 Then Exit Sub

        ' Only charges whose source type is "V" and whose payer is not "SELF" get a sliding fee;
        ' the comparison is case-sensitive, and every other case leaves through the Else branch.
        If msSourceType = "V" And Not msPayerID = "SELF" Then
            oTrans = New MITAREXTransType
            ' The payer override check runs only when this practice preference is on and the
            ' charge belongs to an encounter; invoice charges skip it.
            If CBool(gcODBC.GetPracticePref(PreferenceKeyID.mmPreferenceKeyCL_SF_PAYER_OVERRIDE_LINE_ITEM_BASED, False)) Then
                'check to see if the payer has the override flag set....if so, do not apply sliding fee adjustment from contract
                If TypeOf Charge.Parent Is MITAREXEncounter Then
                    Dim encId As String = Charge.Parent.EncounterID
                    With oTrans
                        .Trans = "Select"
                        'GALRANO-14321-Short code changes needs to be applied for sliding_fee_ins_ind from payer mstr
                        .Columns = " ep.payer_id "
                        .Table = " encounter_payer ep, person_payer pp "
                        ' The encounter id is quoted by doubling single quotes, and only the payer
                        ' at COB position 1 is read.
                        .Where = " where  ep.person_payer_id = pp.person_payer_id and ep.enc_id = '" + VB.Replace(encId, "'", "''") + "' and ep.cob =1 "
                    End With
                    ' DBLoadArray fills sResult as (column, row) with 1-based indexes and sets
                    ' lRecCount, so sResult(1, 1) is the first column of the first row.
                    lRetValue = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sResult, lResultRow, lRecCount, Nothing))
                    If lRecCount > 0 Then
                        sSlidingFeeId = sResult(1, 1)
                        ' The payer id is used only when it is 36 characters long, the length of a
                        ' GUID string; a shorter or empty value skips the payer flag check.
                        If sSlidingFeeId.Length = 36 Then
                            With oTrans
                                .Init()
                                .Trans = "SELECT"
                                .Columns = "sliding_fee_ins_ind"
                                .Table = "payer_mstr"
                                .Where = "where payer_id = '" & VB.Replace(sSlidingFeeId, "'", "''") & "'"
                            End With
                            lRetValue = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sResult, lResultRow, lRecCount, Nothing))
                            If lRecCount = 1 Then
                                ' A payer flagged "Y" for sliding_fee_ins_ind blocks the
                                ' adjustment for this charge entirely.
                                If sResult(1, 1) = "Y" Then
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' The first half of the union finds schedules assigned to the person for the practice;
            ' both halves return the schedule id, reverify days, verify date and begin date of
            ' service, in that column order.
            sSql = "SELECT asfs.sliding_fee_id, sf.reverify_days, afi.verify_date, c.begin_date_of_service  "
            sSql = sSql & "FROM sliding_fee_sched_mstr sf, practice_person_sliding_fee asfs, charges c, practice_person_family_info afi, patient pt "                'VSTS 14359: This union originally had a BETWEEN on the exp_date to get the current patient family size and income.  
            'Since this is dependent on the visit's BDOS and EDOS, I pulled the family size info by the patient head of household's BDOS of the charge.
            sSql = sSql & "WHERE c.person_id = asfs.person_id "
            sSql = sSql & "AND c.practice_id = asfs.practice_id "
            sSql = sSql & "AND c.person_id = pt.person_id "
            sSql = sSql & "AND c.practice_id = pt.practice_id "
            sSql = sSql & "AND pt.practice_id = afi.practice_id "
            sSql = sSql & "AND pt.head_of_household_id = afi.person_id "
            sSql = sSql & "AND c.source_type = 'V' "
            sSql = sSql & "AND c.charge_id = '" & VB.Replace(Charge.Id, "'", "''") & "' "
            ' Both the schedule assignment and the family info row must be in effect on the
            ' charge's begin date of service, not on today's date.
            sSql = sSql & "AND c.begin_date_of_service BETWEEN asfs.eff_date AND asfs.exp_date "
            sSql = sSql & "AND c.begin_date_of_service BETWEEN afi.eff_date AND afi.exp_date "
            sSql = sSql & "AND asfs.sliding_fee_id = sf.sliding_fee_id "
            ' A schedule qualifies only if it is attached to the current practice's master files.
            sSql = sSql & "AND EXISTS (select TOP(1) 1 from practice_mstr_files pmf where pmf.mstr_file_id = sf.sliding_fee_id AND pmf.practice_id = '" & VB.Replace(gcMisc.PracticeID, "'", "''") & "') "
            'GALRANO-13316 - Only include sliding fee schedules with line item details
            sSql = sSql & "AND EXISTS (select TOP(1) 1 from sliding_fee_sch_dtl_descs sdd where sdd.sliding_fee_id = asfs.sliding_fee_id AND sdd.schedule_fee_mode = 'L') "
            ' UNION removes duplicate rows, so a schedule reached both through the person and
            ' through the encounter comes back once.
            sSql = sSql & "UNION "
            sSql = sSql & "SELECT esfs.sliding_fee_id, sf.reverify_days, afi.verify_date, c.begin_date_of_service  "
            sSql = sSql & "FROM sliding_fee_sched_mstr sf, enc_sliding_fee_schedules esfs, charges c, practice_person_family_info afi, patient pt  "
            ' The second half finds schedules attached to the charge's encounter, joined through
            ' the charge's source id.
            sSql = sSql & "WHERE esfs.enc_id = c.source_id "
            sSql = sSql & "AND c.person_id = pt.person_id "
            sSql = sSql & "AND c.practice_id = pt.practice_id "
            sSql = sSql & "AND pt.practice_id = afi.practice_id "
            sSql = sSql & "AND pt.head_of_household_id = afi.person_id "
            sSql = sSql & "AND c.begin_date_of_service BETWEEN esfs.eff_date AND esfs.exp_date "
            sSql = sSql & "AND c.begin_date_of_service BETWEEN afi.eff_date AND afi.exp_date "
            sSql = sSql & "AND esfs.sliding_fee_id = sf.sliding_fee_id "
            sSql = sSql & "AND c.source_type = 'V' "
            sSql = sSql & "AND c.charge_id = '" & VB.Replace(Charge.Id, "'", "''") & "' "
            sSql = sSql & "AND EXISTS (select TOP (1) 1 from practice_mstr_files pmf where pmf.mstr_file_id = sf.sliding_fee_id AND pmf.practice_id = '" & VB.Replace(gcMisc.PracticeID, "'", "''") & "') "
            'GALRANO-13316 - Only include sliding fee schedules with line item details
            sSql = sSql & "AND EXISTS (select TOP(1) 1 from sliding_fee_sch_dtl_descs sdd where sdd.sliding_fee_id = esfs.sliding_fee_id AND sdd.schedule_fee_mode = 'L') "

            With oTrans
                .Init()
                ' GenSql = 2 makes the trans object run the raw text in .sql instead of building a
                ' statement from Trans, Columns, Table and Where.
                .GenSql = 2
                .sql = sSql 'VSTS 43078: Must ignore sliding fee adjustment if beyond re-verification date
                ' Columns 3 and 4 come back as date strings so that CDate can read them in the
                ' loop below.
                .FormatCol(3) = TransTypeFormat.FormatDB_DateTime
                .FormatCol(4) = TransTypeFormat.FormatDB_DateTime
            End With
            lRetValue = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sResult, lResultRow, lRecCount, Nothing))
            ' With no qualifying line-item schedule, no adjustment is attempted.
            If lRecCount = 0 Then
                Exit Sub
            End If

            'VSTS 43078: Must ignore sliding fee adjustment if beyond re-verification date
            For lIdx = 1 To CShort(lRecCount)
                ' Days from the date of service to the expiry of verification (verify date plus
                ' reverify days). With reverify days of 30 and a date of service 35 days after the
                ' verify date, the result is 30 - 35 = -5, which is past expiry.
                sDateDiff = DateDiff(DateInterval.Day, CDate(sResult(4, lIdx)), DateAdd(DateInterval.Day, CShort(sResult(2, lIdx)), CDate(sResult(3, lIdx))))
                If sDateDiff < 0 Then
                    'VSTS 59399: The date, anything past the re-verification date is invalid.
                    Dim lAppliedAdjust As Short = gcMisc.ShowMessageBox("This charge has a date of service that is past the re-verification date for family size and income." & _
                                                                        "  Would you still like to apply the sliding fee adjustment?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "")
                    ' Only a Yes answer sets the override flag; otherwise it stays "N" and the
                    ' stored procedure is still called with that flag.
                    If lAppliedAdjust = MsgBoxResult.Yes Then
                        sVerifyOverride = "Y"
                    End If
                    ' The user is asked at most once, for the first expired row found; later rows
                    ' are not checked.
                    Exit For
                End If
            Next
            sResult = Nothing
        Else
            ' Charges that are not source type "V", or whose payer is SELF, leave here without
            ' calling the stored procedure.
            Exit Sub
        End If

        ' Init clears the earlier query settings so the trans object can be reused for the
        ' procedure call.
        With oTrans
            .Init()
            .Procedure.ProcedureName = "ng_add_sliding_fee_adjustments"
            .Procedure.AddParmVar("pi_schedule_mode", "L", TransTypeFormat.FormatParm_String)
            .Procedure.AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.FormatParm_String)
            ' The encounter id is passed as null and the charge id alone identifies the target;
            ' schedule mode "L" matches the line-item filter used in the query above.
            .Procedure.AddParmVar("pi_enc_id", vbNullString, TransTypeFormat.FormatParm_GUID)
            .Procedure.AddParmVar("pi_charge_id", Charge.Id, TransTypeFormat.FormatParm_String)
            .Procedure.AddParmVar("pi_user_id", gcMisc.User, TransTypeFormat.FormatParm_String)
            .Procedure.AddParmVar("pi_is_logging_on_ind", "Y", TransTypeFormat.FormatParm_String)
            .Procedure.AddParmVar("pi_verify_date_override", sVerifyOverride, TransTypeFormat.FormatParm_String) 'VSTS 59399: Updated the SP to no longer add sliding fee adjustment if beyond re-verify date
        End With
        ' Column 1 of the returned row is read as the schedule description and column 2 as the
        ' adjustment amount.
        lRetValue = gcMisc.Process(gcODBC.LoadSPResultsArray(oTrans, sResult, lResultRow, lRecCount, "TTng_add_sliding_fee_adjts2"))

        ' Returned rows mean the procedure reported an adjustment; no rows leaves the charge and
        ' the flags untouched.
        If lRecCount > 0 Then
            mbAutoSlidingFee = True 'TrackItt 5659
            ' The contract edit is processed before the message check because it can set
            ' bShowMessage, which decides whether the user is told.
            ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDSlidingFeeAdjCreated, meContractEditMod, lSeqNbr, bDisableProcess, bShowMessage)
            ' A zero amount still records the contract edit but shows no message and stores no
            ' description.
            If CDec(sResult(2, 1)) <> 0 Then
                'TrackITT 5659
                If bShowMessage Then
                    ' The amount is shown with two decimals, so 25.5 appears as $25.50.
                    AddError(ErrCodeMessageTypeEnum.mmErrCodeMessageInformation, "A " & VB6.Format(VB.Trim(sResult(2, 1)), "$######.00") & " sliding fee adjustment has been created for this charge.", lSeqNbr)
                    msSlidingFeeDesc = VB.Trim(sResult(1, 1))
                End If
            End If
        Else
            'THE SLIDING FEE ADJUSTMENT FOR THIS CONTRACT HAS NOT BEEN APPLIED TO THIS CHARGE
        End If

        oTrans = Nothing
        ' The success path skips the error handler and goes straight to cleanup.
        GoTo CleanUp
ErrorHandler:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "ApplyLineItemBasedSlidingFee")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".ApplyLineItemBasedSlidingFee"
' The handler falls through to here as well, so cleanup runs on both paths.
CleanUp:
        oTrans = Nothing
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns the patient responsibility percentage as a number such as 20 for 20 percent, or 0
    ''' when the payer is blank or SELF, when no schedule row matches, or when an error occurs
    ''' before a value is read. The date used is today's database date, in YYYYMMDD form, compared
    ''' against the eff and exp ranges.
    ''' </summary>
    Public Function GetPatRespPercent(ByVal sPracticeID As String, ByVal sPayerID As String, ByVal sPersonID As String, ByVal sSIMID As String) As Double
        On Error GoTo ErrorHandler
        Dim sSQL As String = String.Empty
        Dim lResultRow As Short
        Dim sResult(,) As String = Nothing
        Dim lRows As Integer
        Dim lRetVal As Short
        Dim oODBCRetAcctHist As New MITAREXTransType
        Dim sCurrDate As String = String.Empty
        Dim dPerPat As Double = 0
        sCurrDate = gcODBC.DBGetDateTime("YYYYMMDD") 'VSTS 32594 - ensure proper patient responsibility percentage by looking for applicable payer group
        'using the CTE to store the patients family size and income, by head of household and current date
        If Len(sPayerID) > 0 And UCase(sPayerID) <> "SELF" Then
            ' The CTE holds the family size and annual income of the patient's head of household,
            ' taken from the family info row in effect today, along with the practice's service
            ' item library id.
            sSQL = sSQL & ";WITH cte (family_size_nbr,family_annual_income,service_item_lib_id) AS (Select "
            sSQL = sSQL & "afi.family_size_nbr,afi.family_annual_income,pm.service_item_lib_id "
            sSQL = sSQL & "FROM patient p JOIN practice_person_family_info afi ON afi.person_id = p.head_of_household_id JOIN practice_misc pm ON afi.practice_id = pm.practice_id "
            sSQL = sSQL & "WHERE afi.practice_id = '" & VB.Replace(sPracticeID, "'", "''") & "' AND p.person_id = '" & VB.Replace(sPersonID, "'", "''") & "' AND '" & VB.Replace(sCurrDate, "'", "''") & "' BETWEEN afi.eff_date AND afi.exp_date) "
            sSQL = sSQL & "SELECT prsd.patient_resp_percent "
            sSQL = sSQL & "FROM patient_resp_sched_mstr prsm JOIN patient_resp_payer prp ON prp.patient_resp_sched_id = prsm.patient_resp_sched_id JOIN patient_resp_sched_detail prsd ON prsm.patient_resp_sched_id = prsd.patient_resp_sched_id JOIN patient_poverty_detail ppd ON prsd.patient_resp_col = ppd.patient_pov_col, cte "
            sSQL = sSQL & "WHERE prsm.delete_ind = 'N' AND NOT EXISTS"
            ' A schedule is skipped when the payer has a payer group entry for this service item
            ' with pat_resp_percent_ind "Y".
            sSQL = sSQL & "(SELECT 1 FROM sim_lib_payer_groups slpg WHERE slpg.service_item_lib_id = cte.service_item_lib_id AND slpg.payer_id = prp.payer_id AND slpg.service_item_id = '" & VB.Replace(sSIMID, "'", "''") & "' AND slpg.pat_resp_percent_ind = 'Y') "
            sSQL = sSQL & "AND '" & VB.Replace(sCurrDate, "'", "''") & "' BETWEEN prsm.eff_date  AND prsm.exp_date "
            ' The poverty table row is the family size plus 2, so a family of 3 reads row 5.
            sSQL = sSQL & "AND prp.payer_id ='" & VB.Replace(sPayerID, "'", "''") & "'AND ppd.patient_pov_row = (cte.family_size_nbr + 2) AND "
            ' Column 1 is used when income is at or below its threshold, and the highest column in
            ' the row is used when income is at or above that column's threshold.
            sSQL = sSQL & "(((cte.family_annual_income <= ppd.patient_pov_data) AND ppd.patient_pov_col = 1) " 'lowest tier
            sSQL = sSQL & "OR((cte.family_annual_income >= ppd.patient_pov_data) AND ppd.patient_pov_col = (SELECT MAX(patient_pov_col) FROM patient_poverty_detail WHERE patient_poverty_detail.patient_pov_row = ppd.patient_pov_row )) " 'highest tier
            ' Otherwise the column used is the lowest one, other than column 1, whose threshold is
            ' at or above the income. With thresholds of 20000, 30000 and 40000 in columns 1 to 3
            ' and an income of 25000, column 2 is chosen.
            sSQL = sSQL & "OR ((cte.family_annual_income <= ppd.patient_pov_data)AND ppd.patient_pov_col != 1 AND ppd.patient_pov_col = (SELECT MIN(patient_pov_col)FROM patient_poverty_detail WHERE patient_poverty_detail.patient_pov_row = ppd.patient_pov_row AND patient_poverty_detail.patient_pov_data >= cte.family_annual_income))) " 'mid tier
            With oODBCRetAcctHist
                .Init()
                .GenSql = 2
                .sql = sSQL
            End With
            lRetVal = gcMisc.Process(gcODBC.DBLoadArray(oODBCRetAcctHist, sResult, lResultRow, lRows, Nothing))
            If lRows > 0 Then
                ' The first row wins if several match; the string is converted implicitly to
                ' Double.
                dPerPat = sResult(1, 1)
            End If
        End If
        GoTo CleanUp
' After logging, control falls through to CleanUp, so the caller receives whatever dPerPat held
' when the error occurred.
ErrorHandler:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "GetPatRespPercent")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".GetPatRespPercent"
CleanUp:
        oODBCRetAcctHist = Nothing
        Return dPerPat
    End Function

    ''' <summary>
    ''' Splits the charge amount between the patient and the primary payer using the percentage from
    ''' GetPatRespPercent, and sets mbAutoPatResp when a split was made.
    ''' </summary>
    Private Sub ApplyPatientResponsibility()
        On Error GoTo ErrorHandler
        Dim dPerPat As Double
        Dim cPatientAmt As Decimal
        Dim oCharge As MITAREXCharge

        ' A blank charge id means the charge has not been saved, so no split is applied.
        If VB.Len(VB.Trim(Me.Charge.Id)) = 0 Then Exit Sub
        ' PersonID is read through a late-bound Object cast of the parent.
        dPerPat = GetPatRespPercent(gcMisc.PracticeID, msPayerID, (CType(Charge.Parent, Object)).PersonID, Charge.SIM)


        ' A zero percentage, including the 0 returned when the lookup fails, leaves PatientAmount
        ' and COB1Amount unchanged.
        If dPerPat > 0 Then
            oCharge = Me.Charge
            'TrackITT 5657
            If mcAutoAdjAmt <> 0 Then
                ' When an auto adjustment exists, the split is based on the adjusted amount. For
                ' an amount of 100, an adjustment of -40 and 25 percent: (100 - 40) x 0.25 = 15
                ' for the patient and 60 - 15 = 45 for COB 1. Decimal.Round uses banker's rounding
                ' to two places.
                cPatientAmt = Decimal.Round(CDec((oCharge.Amount + mcAutoAdjAmt) * (dPerPat * 0.01)), 2)
                oCharge.PatientAmount = cPatientAmt

                'BUG #:6212 - CODE CHANGES BEGIN
                oCharge.COB1Amount = (oCharge.Amount + mcAutoAdjAmt) - oCharge.PatientAmount
                'BUG #:6212 - END
            Else
                ' Without an adjustment, an amount of 80 at 25 percent gives 20 for the patient
                ' and 60 for COB 1.
                cPatientAmt = Decimal.Round(CDec(oCharge.Amount * (dPerPat * 0.01)), 2)
                oCharge.PatientAmount = cPatientAmt

                'BUG #:6212 - CODE CHANGES BEGIN
                oCharge.COB1Amount = oCharge.Amount - oCharge.PatientAmount
                'BUG #:6212 - END
            End If

            ' Set only when a split was actually written.
            mbAutoPatResp = True 'TrackITT 5659
            oCharge = Nothing
        End If

        GoTo CleanUp
' Errors are logged and appended to gsErrorMessage; amounts assigned before the failure stay on
' the charge.
ErrorHandler:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "ApplyPatientResponsibility")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".ApplyPatientResponsibility"
CleanUp:
    End Sub

    ''' <summary>
    ''' Loads the service item, asks GetPrice for contract pricing, and copies the result onto
    ''' Me.Charge. It returns the lookup status from GetServiceItemDetails and does nothing else
    ''' unless that status is SIM found. There is no error handler, so conversion or parse failures
    ''' propagate to the caller.
    ''' </summary>
    Private Function GetPriceForCharge(Optional ByVal sMode As String = Nothing) As MITAREXManagedCare.SQLReturnConstants
        Dim sResult(,) As String = Nothing

        ' Reset first so that a charge whose item is not found, or is not patient-responsible,
        ' never keeps an earlier true value.
        mbPatientResponsible = False
        Dim rCharge As MITAREXCharge
        Dim lResult As SQLReturnConstants
        Dim bAssignsBenefits As Boolean
        Dim bAutoPriced As Boolean
        Dim bOverridePriced As Boolean
        Dim bUpdateAuto As Boolean
        Dim lPayerId As Guid
        Dim sSourceCode As String
        Dim sPracticeId As String
        Dim lProviderId As Guid
        Dim dBdos As Date
        Dim sEncounterId As Guid
        Dim lSourceId As Guid
        Dim rsvcItemData As New GalraNo.Contract.FinancialTransaction.ServiceItemData
        Dim lSourceType As GalraNo.Contract.FinancialTransaction.CommonData.SourceTypeEnum

        ' Fills sResult with the service item's row; later reads use columns 2 and 10 to 16 for
        ' prices, 4 for the description and 6 for the patient responsible flag.
        lResult = GetServiceItemDetails(sResult)

        If lResult = SQLReturnConstants.mmSQLReturnSIMFound Then
            rCharge = Me.Charge
            ' EPMO-5117
            rsvcItemData = New GalraNo.Contract.FinancialTransaction.ServiceItemData
            ' For an encounter parent the source id is the encounter id and for an invoice parent
            ' it is the invoice id; in both cases the charge's location id is parsed into
            ' lSourceId.
            If TypeOf (rCharge.Parent) Is MITAREXEncounter Then
                Guid.TryParse(rCharge.Parent.EncounterID, sEncounterId)
                lSourceType = GalraNo.Contract.FinancialTransaction.CommonData.SourceTypeEnum.Encounter
                Guid.TryParse(rCharge.LocationID, lSourceId)

            ElseIf TypeOf (rCharge.Parent) Is MITAREXInvoice Then
                ' Unparsable ids leave the Guid as Guid.Empty, because TryParse does not throw.
                Guid.TryParse(rCharge.Parent.Id, sEncounterId)
                lSourceType = GalraNo.Contract.FinancialTransaction.CommonData.SourceTypeEnum.Invoice

                Guid.TryParse(rCharge.LocationID, lSourceId)
            End If

            ' sSourceCode carries the charge's PracticeID and is the value GetPrice receives as
            ' practiceId.
            sPracticeId = rCharge.EnterpriseID
            sSourceCode = rCharge.PracticeID
            rsvcItemData.ServiceItemId = rCharge.SIM
            dBdos = rCharge.BeginServiceDate
            rsvcItemData.RevenueCode = rCharge.RevenueCode
            rsvcItemData.ModifierId1 = rCharge.CPT4Modifier1
            rsvcItemData.ModifierId2 = rCharge.CPT4Modifier2
            rsvcItemData.PlaceOfService = rCharge.PlaceOfServiceCode
            ' Every price column is converted with CDec, so an empty or non-numeric column raises
            ' an exception to the caller.
            rsvcItemData.NonFacilityPrice = CDec(sResult(2, 1))
            rsvcItemData.FacilityPrice = CDec(sResult(10, 1))
            rsvcItemData.UserDefinedNonFacilityPrice1 = CDec(sResult(11, 1))
            rsvcItemData.UserDefinedFacilityPrice1 = CDec(sResult(12, 1))
            rsvcItemData.UserDefinedNonFacilityPrice2 = CDec(sResult(13, 1))
            rsvcItemData.UserDefinedFacilityPrice2 = CDec(sResult(14, 1))
            rsvcItemData.UnassignedBenefitsPrice = CDec(sResult(15, 1))
            rsvcItemData.UnassignedBenefitsFacilityPrice = CDec(sResult(16, 1))
            ' Guid.Parse throws on a malformed library id, unlike the TryParse calls above.
            rsvcItemData.SimLibraryId = Guid.Parse(rCharge.SIMLibraryID)
            ' With no primary payer, or with the literal "Patient", the payer and provider stay
            ' Guid.Empty and benefits count as assigned.
            If Len(rCharge.PrimaryPayer) > 0 And Not rCharge.PrimaryPayer = "Patient" Then
                Guid.TryParse(rCharge.PrimaryPayer, lPayerId)
                Guid.TryParse(rCharge.RenderingID, lProviderId)
                If (TypeOf (rCharge.Parent) Is MITAREXEncounter) Then
                    If rCharge.Parent.Payers.Count > 0 Then
                        bAssignsBenefits = rCharge.Parent.Payers.First.AssignBenefitsCode
                    End If
                End If

            Else
                'No primary payer, set bAssignsBenefits to true
                bAssignsBenefits = True
            End If
            ' Keeps the override state from before pricing, so it can be set back to false later
            ' when it started false.
            bOverridePriced = rCharge.PriceOverride
            bAutoPriced = False
            bUpdateAuto = False

            ' Argument order matters: lSourceId (from the location) goes in as locationId and
            ' sEncounterId (encounter or invoice id) goes in as sourceId.
            Dim lSvcItemData As ServiceItemData = GetPrice(rsvcItemData, lSourceId, sEncounterId, lSourceType, sSourceCode, dBdos, lPayerId, lProviderId, sMode)

            ' A Nothing result, from any exception caught in GetPrice, skips every field copy
            ' below, but the Amount recalculation and the revenue update still run.
            If lSvcItemData IsNot Nothing Then
                rCharge.SIMDescription = sResult(4, 1)
                ' The place of service code is turned into its description from the ct_place_serv
                ' code file.
                rCharge.PlaceOfService = gcODBC.DBGetCodeFileDesc("ct_place_serv", lSvcItemData.PlaceOfService, 0, Nothing)
                rCharge.RevenueCode = lSvcItemData.RevenueCode
                rCharge.CPT4Modifier1 = lSvcItemData.ModifierId1
                rCharge.CPT4Modifier2 = lSvcItemData.ModifierId2

                ' Prices are written only in the Full edit state; other states receive only the
                ' descriptive fields and ExceptionOrigin.
                If Charge.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull Then
                    'If we got the auto price, and we didn't have an automatic price already, we need to put the user defined charges into the UserDefined fields; otherwise, we'll treat them like the user entered them in the UserDefined field
                    If lSvcItemData.UserDefinedPrice1.HasValue Then
                        ' A defaulted charge always takes the library price; otherwise the library
                        ' price replaces the unit price only when the current one is negative, so
                        ' a value the user entered at 0 or above is kept.
                        If Charge.DefaultedCharge Then
                            rCharge.UserDefined1UnitPrice = lSvcItemData.UserDefinedPrice1
                        Else
                            If Charge.UserDefined1UnitPrice < 0 Then
                                rCharge.UserDefined1UnitPrice = lSvcItemData.UserDefinedPrice1
                            End If
                        End If

                        ' For example, a quantity of 3 at 12.50 gives 37.50.
                        rCharge.UserDefined1Amt = CDec(rCharge.Quantity * rCharge.UserDefined1UnitPrice)
                    End If
                    If lSvcItemData.UserDefinedPrice2.HasValue Then
                        If Charge.DefaultedCharge Then
                            rCharge.UserDefined2UnitPrice = lSvcItemData.UserDefinedPrice2
                        Else
                            If Charge.UserDefined2UnitPrice < 0 Then
                                rCharge.UserDefined2UnitPrice = lSvcItemData.UserDefinedPrice2
                            End If
                        End If

                        rCharge.UserDefined2Amt = CDec(rCharge.Quantity * rCharge.UserDefined2UnitPrice)
                    End If
                    'For anesthesia charges, we calculate the charge_amt by multiplying the units by contract time units Task 7718
                    If (rCharge.AnesthesiaBillingInd = "Y" And CBool(gcODBC.GetPracticePref(PreferenceKeyID.mmPreferenceKeyCD_PL_CH_ANESTHESIA_TIME_UNITS, False))) And CBool(CBool(rCharge.UnitPrice > 0)) Then
                        ' DO NOT UPDATE UNIT PRICE
                    Else
                        ' The library price is skipped only when the charge is anesthesia-billed,
                        ' the anesthesia time units preference is on, and a positive unit price
                        ' already exists.
                        rCharge.UnitPrice = lSvcItemData.Price
                    End If


                    ' A charge that was not overridden before pricing is set back to not
                    ' overridden.
                    If Not bOverridePriced Then
                        If rCharge.PriceOverride Then rCharge.PriceOverride = False
                    End If
                End If

                rCharge.ExceptionOrigin = lSvcItemData.ExceptionOrigin

            End If

            ' A quantity changed at the charge line level would otherwise leave a stale Amount, so
            ' non-overridden charges take Extended.
            If Charge.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull Then
                'The Quantity could be changed at the Set Charge Line level
                'We need to make sure the Amount is the Extended when not overridden
                If Not rCharge.PriceOverride Then rCharge.Amount = rCharge.Extended
                If Not bOverridePriced Then
                    If rCharge.PriceOverride Then rCharge.PriceOverride = False
                End If
            End If
            ' Runs whether or not contract pricing succeeded, using whatever revenue code the
            ' charge now holds.
            UpdateRevenueFields(rCharge.RevenueCode)

            ' Column 6 equal to "Y" marks the item as patient-responsible for later processing.
            If Trim(sResult(6, 1)) = "Y" Then
                mbPatientResponsible = True
            End If
            rCharge = Nothing
        Else
            '************************************************************
            'Service Item (SIM) not found
            '************************************************************
        End If
        ' Returns the status from GetServiceItemDetails even when contract pricing returned
        ' Nothing.
        Return lResult
    End Function


    ''' <summary>
    ''' Fetches contract pricing from EpmFinancialTransactionManager, choosing the encounter lookup
    ''' for Encounter sources and the invoice lookup for any other source type. Every exception ends
    ''' in a Nothing result: an ArgumentException silently, and any other exception after being
    ''' logged, except in "Encounter Changes" mode.
    ''' </summary>
    Private Function GetPrice(ByVal svcItemData As ServiceItemData, ByVal locationId As Guid, ByVal sourceId As Guid, ByVal sourceType As CommonData.SourceTypeEnum, ByVal practiceId As String, ByVal serviceDate As Date, ByVal payerId As Guid, ByVal providerId As Guid, Optional ByVal sMode As String = Nothing) As ServiceItemData
        Try
            Dim oEpmTransMgr As New EpmFinancialTransactionManager()
            Dim lSvcItemData As New ServiceItemData
            Dim lSvcItemSource As CommonData.ServiceItemLibrarySource
            If sourceType = CommonData.SourceTypeEnum.Encounter Then
                lSvcItemData = oEpmTransMgr.GetServiceItemDataByEncounterWith(svcItemData, locationId, sourceId, practiceId, serviceDate, payerId, providerId, lSvcItemSource)
            Else
                ' Any source type other than Encounter, including an unset one, goes through the
                ' invoice lookup.
                lSvcItemData = oEpmTransMgr.GetServiceItemDataByInvoiceWith(svcItemData, locationId, sourceId, practiceId, serviceDate, payerId, providerId, lSvcItemSource)

            End If
            Return lSvcItemData
        Catch Exc As ArgumentException
            ' An argument error is treated as no price available and is not reported.
            Return Nothing
        Catch Exc As Exception
            ' In "Encounter Changes" mode other errors are not shown either, and the function
            ' falls through to the final Return Nothing.
            If Not sMode = "Encounter Changes" Then
                'Error: ID 18705
                Call gcMisc.MMErrorMsg(Exc, "ChargeEntry", "GetPrice")
                Return Nothing
            End If
        End Try
        ' Reached only when an exception other than ArgumentException was caught in "Encounter
        ' Changes" mode.
        Return Nothing
    End Function

End Class
