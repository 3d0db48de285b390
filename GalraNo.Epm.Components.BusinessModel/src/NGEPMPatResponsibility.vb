' Estimates how much of a set of encounters the patient must pay after up to three insurance
' payers. CalcPatResponsibility first sums charges, tax charges and adjustments, then reads the
' payer names for coordination-of-benefits levels 1 to 3. For each level it reads the newest
' financial-info row and runs the same cascade: lifetime limit, annual limit, out-of-pocket
' maximum, else coinsurance on the amount above the deductible. Primary works on total charges,
' secondary on the primary balance and tertiary on the secondary balance, so the levels must run
' in that order. Results land in private fields that the read-only properties expose, so
' EncounterID must be set before the calculation and the properties read after it.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.App
''' <summary>
''' One instance holds the state of one calculation. Totals and payer names are only overwritten
''' when their query returns rows, so a second call on the same instance can keep values from the
''' first.
''' </summary>
Public Class NGEPMPatResponsibility
       ''' <summary>
       ''' Coinsurance fractions of the level being computed, e.g. a stored percent of 80 becomes
       ''' 0.8. Each level overwrites them, so they only hold the last level's values.
       ''' </summary>
       Dim benefitPaidAtPerc, percCoverageAfterOutofPocket As Decimal
       ''' <summary>
       ''' Running result. Each level that finds financial data overwrites it, so the last such
       ''' level decides the final amount.
       ''' </summary>
       Dim mmPatResponsibilityAmt As Decimal = 0
       ''' <summary>
       ''' Appended directly after "in" in every query, so it must already be a parenthesised SQL
       ''' list of encounter ids.
       ''' </summary>
       Dim msEncounterID As String
       ''' <summary>
       ''' Sum of non-tax charges. It is the base amount for the primary level.
       ''' </summary>
       Dim mmTotalChargeAmt As Decimal = 0
       ''' <summary>
       ''' Sum of adjustment detail amounts. It is added as is, never clamped, to every patient
       ''' responsibility figure.
       ''' </summary>
       Dim mmTotalAdjAmt As Decimal = 0
       'TTP-479
       Dim mmTotalTaxAmt As Decimal = 0
       ''' <summary>
       ''' Return code from gcMisc.Process. Only the financial-info queries test it, and they take
       ''' -1 as "a row was read".
       ''' </summary>
       Dim iRC As Integer
       ''' <summary>
       ''' Filled by DBLoadArray. The code reads iNumRows to decide whether DataArray(1, 1) holds a
       ''' value.
       ''' </summary>
       Dim iNumCols As Short
       Dim iNumRows As Short
       ''' <summary>
       ''' One query builder is reused by every query in the calculation. Each query overwrites the
       ''' properties it needs before it runs.
       ''' </summary>
       Dim mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
       ''' <summary>
       ''' Per-level results for primary, secondary and tertiary. The remaining and deductible
       ''' amounts are clamped at zero when read. EstInsPayment is clamped at zero. BalanceAmt is
       ''' the amount passed on to the next level and is not clamped.
       ''' </summary>
       Dim mmPrimOutOfPocketRemaining As Decimal
       Dim mmPrimLifetimeBenefitsRemaining As Decimal
       Dim mmPrimAnnualBenefitLimitRemaining As Decimal
       Dim mmPrimDeductible As Decimal
       Dim mmPrimSubTotal As Decimal
       Dim mmPrimEstInsPayment As Decimal
       Dim mmPrimBalanceAmt As Decimal
       Dim mmSecOutOfPocketRemaining As Decimal
       Dim mmSecLifetimeBenefitsRemaining As Decimal
       Dim mmSecAnnualBenefitLimitRemaining As Decimal
       Dim mmSecDeductible As Decimal
       Dim mmSecSubTotal As Decimal
       Dim mmSecEstInsPayment As Decimal
       Dim mmSecBalanceAmt As Decimal
       Dim mmTertOutOfPocketRemaining As Decimal
       Dim mmTertLifetimeBenefitsRemaining As Decimal
       Dim mmTertAnnualBenefitLimitRemaining As Decimal
       Dim mmTertDeductible As Decimal
       Dim mmTertSubTotal As Decimal
       Dim mmTertEstInsPayment As Decimal
       Dim mmTertBalanceAmt As Decimal
       ''' <summary>
       ''' 100 percent as a fraction. The out-of-pocket branch divides by hundredPerc minus the
       ''' coinsurance fraction, so it runs only when the fraction differs from this value.
       ''' </summary>
       Dim hundredPerc As Decimal = 1.0



       ''' <summary>
       ''' Stay empty when no encounter_payer row exists for that level.
       ''' </summary>
       Dim mmPrimPayerName As String = String.Empty
       Dim mmSecPayerName As String = String.Empty
       Dim mmTertPayerName As String = String.Empty
       ''' <summary>
       ''' Assigned from query columns under Option Strict Off, so a string value is converted to a
       ''' Char. Only the value "Y" turns the matching limit check on.
       ''' </summary>
       Dim IsLifetimeBenefitLimitApply, IsAnnualBenefitLimitApply, IsAnnualOutOfPocketMaxApply As Char
	
	''' <summary>
	''' The values match the cob numbers 1 to 3 used in the queries, and 0 means no insurance. They
	''' are stored in the String sInsType as text, e.g. "1", and the final Select Case converts that
	''' text back for comparison.
	''' </summary>
	Private Enum InsuranceType As Short
           NoIns = 0
           Primary = 1
           Secondary = 2
           Tertiary = 3
       End Enum
	
	''' <summary>
	''' Must be set to the parenthesised encounter id list before CalcPatResponsibility runs.
	''' </summary>
	Public Property EncounterID() As String
		Get
			EncounterID = msEncounterID
		End Get
		Set(ByVal Value As String)

			msEncounterID = Value
		End Set
	End Property

	''' <summary>
	''' Valid after CalcPatResponsibility. It excludes tax lines.
	''' </summary>
	Public ReadOnly Property ChargeAmt() As Decimal
		Get

			ChargeAmt = mmTotalChargeAmt
		End Get
	End Property

	'TTP-479
       Public ReadOnly Property TaxAmt() As Decimal
           Get

               TaxAmt = mmTotalTaxAmt
           End Get
       End Property

       Public ReadOnly Property AdjAmt() As Decimal
           Get

               AdjAmt = mmTotalAdjAmt
           End Get
       End Property

       ''' <summary>
       ''' Never negative: every level clamps its estimated payment at zero. Zero when the level
       ''' found no financial data or was never computed.
       ''' </summary>
       Public ReadOnly Property PrimEstInsPayment() As Decimal
           Get

               PrimEstInsPayment = mmPrimEstInsPayment
           End Get
       End Property

       Public ReadOnly Property SecEstInsPayment() As Decimal
           Get

               SecEstInsPayment = mmSecEstInsPayment
           End Get
       End Property
       Public ReadOnly Property TertEstInsPayment() As Decimal
           Get

               TertEstInsPayment = mmTertEstInsPayment
           End Get
       End Property
	
	
	''' <summary>
	''' After the calculation this is the last computed balance clamped at zero, plus tax plus
	''' adjustments. Without insurance data it is charges plus tax plus adjustments.
	''' </summary>
	Public ReadOnly Property PatientResponsibilityAmt() As Decimal
		Get

			PatientResponsibilityAmt = mmPatResponsibilityAmt
		End Get
	End Property
	
	''' <summary>
	''' Taken from the first row returned for cob 1. It stays empty if there is none.
	''' </summary>
	Public ReadOnly Property PrimPayerName() As String
		Get
			PrimPayerName = mmPrimPayerName
		End Get
	End Property
	
	''' <summary>
	''' Out-of-pocket maximum minus the amount met, clamped at zero.
	''' </summary>
	Public ReadOnly Property PrimOutOfPocketRemaining() As Decimal
		Get

			PrimOutOfPocketRemaining = mmPrimOutOfPocketRemaining
		End Get
	End Property
	
	Public ReadOnly Property PrimLifetimeBenefitsRemaining() As Decimal
		Get

			PrimLifetimeBenefitsRemaining = mmPrimLifetimeBenefitsRemaining
		End Get
	End Property
	
	Public ReadOnly Property PrimAnnualBenefitLimitRemaining() As Decimal
		Get

			PrimAnnualBenefitLimitRemaining = mmPrimAnnualBenefitLimitRemaining
		End Get
	End Property
	
	''' <summary>
	''' Deductible still unmet, i.e. deductible minus the amount met, clamped at zero.
	''' </summary>
	Public ReadOnly Property PrimDeductible() As Decimal
		Get

			PrimDeductible = mmPrimDeductible
		End Get
	End Property
	
	''' <summary>
	''' Base amount minus the deductible, clamped at zero. It is only reported and not used by the
	''' payment formulas.
	''' </summary>
	Public ReadOnly Property PrimSubTotal() As Decimal
		Get

			PrimSubTotal = mmPrimSubTotal
		End Get
	End Property
	
	''' <summary>
	''' After the calculation, the balance of the last level that found data is replaced by
	''' PatientResponsibilityAmt, which adds tax and adjustments. Other levels keep base minus
	''' payment.
	''' </summary>
	Public ReadOnly Property PrimBalanceAmt() As Decimal
		Get

			PrimBalanceAmt = mmPrimBalanceAmt
		End Get
	End Property
	
	''' <summary>
	''' Taken from the first row returned for cob 2. It stays empty if there is none.
	''' </summary>
	Public ReadOnly Property SecPayerName() As String
		Get

			SecPayerName = mmSecPayerName
		End Get
	End Property
	
	Public ReadOnly Property SecOutOfPocketRemaining() As Decimal
		Get

			SecOutOfPocketRemaining = mmSecOutOfPocketRemaining
		End Get
	End Property
	
	Public ReadOnly Property SecLifetimeBenefitsRemaining() As Decimal
		Get

			SecLifetimeBenefitsRemaining = mmSecLifetimeBenefitsRemaining
		End Get
	End Property
	
	Public ReadOnly Property SecAnnualBenefitLimitRemaining() As Decimal
		Get

			SecAnnualBenefitLimitRemaining = mmSecAnnualBenefitLimitRemaining
		End Get
	End Property
	
	Public ReadOnly Property SecDeductible() As Decimal
		Get

			SecDeductible = mmSecDeductible
		End Get
	End Property
	
	''' <summary>
	''' Primary balance minus the secondary deductible, clamped at zero.
	''' </summary>
	Public ReadOnly Property SecSubTotal() As Decimal
		Get

			SecSubTotal = mmSecSubTotal
		End Get
	End Property
	
	''' <summary>
	''' Primary balance minus the secondary estimated payment. It is the base amount for the
	''' tertiary level.
	''' </summary>
	Public ReadOnly Property SecBalanceAmt() As Decimal
		Get

			SecBalanceAmt = mmSecBalanceAmt
		End Get
	End Property
	
	''' <summary>
	''' Taken from the first row returned for cob 3. It stays empty if there is none.
	''' </summary>
	Public ReadOnly Property TertPayerName() As String
		Get

			TertPayerName = mmTertPayerName
		End Get
	End Property
	
	Public ReadOnly Property TertOutOfPocketRemaining() As Decimal
		Get

			TertOutOfPocketRemaining = mmTertOutOfPocketRemaining
		End Get
	End Property
	
	Public ReadOnly Property TertLifetimeBenefitsRemaining() As Decimal
		Get

			TertLifetimeBenefitsRemaining = mmTertLifetimeBenefitsRemaining
		End Get
	End Property
	
	Public ReadOnly Property TertAnnualBenefitLimitRemaining() As Decimal
		Get

			TertAnnualBenefitLimitRemaining = mmTertAnnualBenefitLimitRemaining
		End Get
	End Property
	
	Public ReadOnly Property TertDeductible() As Decimal
		Get

			TertDeductible = mmTertDeductible
		End Get
	End Property
	
	
	''' <summary>
	''' Secondary balance minus the tertiary deductible, clamped at zero.
	''' </summary>
	Public ReadOnly Property TertSubTotal() As Decimal
		Get

			TertSubTotal = mmTertSubTotal
		End Get
	End Property
	
	Public ReadOnly Property TertBalanceAmt() As Decimal
		Get

			TertBalanceAmt = mmTertBalanceAmt
		End Get
	End Property
	
	''' <summary>
	''' Runs all queries and calculations and stores the results in the fields. It returns True
	''' whenever it completes, so callers learn nothing from the return value about missing data.
	''' The levels must run in order because each level starts from the previous level's balance.
	''' </summary>
	Public Function CalcPatResponsibility() As Boolean
           Dim DataArray(,) As String = Nothing
           Dim bError As Boolean
           ' Sized to ten slots before each financial query. The values are read back through
           ' mcTrans.Vars with indices 1 to 9, matching the nine VarColumns.
           Dim iVars() As Object
           ' Receives an InsuranceType value as text. It records the deepest level whose financial
           ' data was found, so the final step knows which balance to replace.
           Dim sInsType As String
           Dim bPIfound As Boolean
           
           With mcTrans
               ' Init runs here and again before each financial-info query. The queries in between
               ' only overwrite Trans, Columns, Table and Where.
               .Init()

               .Trans = "Select "
               .Table = " charges ch , patient_encounter pe "
               ' Joins charges to their encounter on source and person, limited to the current
               ' practice, whose quotes are doubled for the SQL literal. parent_tax_link_id NULL
               ' keeps out tax lines, which are summed separately below.
               .Where = "Where ch.source_id = pe.enc_id " & " and " & " ch.person_id = pe.person_id " & " and ch.practice_id = '" & Replace(modPass.gcMisc.PracticeID, "'", "''") & "' and pe.enc_id in " & _
                        msEncounterID & " and parent_tax_link_id is NULL "
               ' isnull turns the SUM of an empty set into 0, so CDec always receives a number.
               .Columns = "isnull(sum(amt), 0)"
           End With
           iRC = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mcTrans, DataArray, iNumCols, iNumRows, Nothing))
           If iNumRows > 0 Then
               ' DataArray is 1-based here: row 1, column 1 holds the single aggregate value.
               mmTotalChargeAmt = CDec(DataArray(1, 1))
           End If

           With mcTrans
               .Trans = "Select"
               .Columns = " isnull(sum(td.adj_amt),0) "
               ' The filters on t in the WHERE clause drop detail rows that have no matching
               ' transaction, even though the join is a left join.
               .Table = "trans_detail td left join transactions t on t.trans_id = td.trans_id left join charges ch on td.charge_id = ch.charge_id "
               ' Counts only type 'A' transactions that are not discount reversals and are not in
               ' the 'RVSL' batch.
               .Where = "where t.disc_reversal_ind = 'N' and td.source_id in " & msEncounterID & " and t.batch_nbr <> 'RVSL' and t.type ='A' "
           End With

           iRC = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mcTrans, DataArray, iNumCols, iNumRows, Nothing))
           If iNumRows > 0 Then
               mmTotalAdjAmt = CDec(DataArray(1, 1))
           End If

           '#################### TTP-479 #########################

           With mcTrans
               .Trans = "Select"
               .Columns = " isnull(sum(amt),0) "
               .Table = " charges "
               ' Tax lines are the charges that link to a parent charge, i.e. the complement of
               ' the filter used for the charge total.
               .Where = " where source_id in " & msEncounterID & " and parent_tax_link_id is not NULL "
           End With

           iRC = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mcTrans, DataArray, iNumCols, iNumRows, Nothing))
           If iNumRows > 0 Then
               mmTotalTaxAmt = CDec(DataArray(1, 1))
           End If

           ' Starting responsibility before any insurance. For example, charges 1000, tax 20 and
           ' adjustments summing to -50 give 970. It stands if the primary step finds no data.
           mmPatResponsibilityAmt = mmTotalChargeAmt + mmTotalTaxAmt + mmTotalAdjAmt

           '######################################################################

           'PRIMARY
           With mcTrans
               .Trans = "Select"
               .Columns = " payer_name "
               .Table = " encounter_payer ep, person_payer pp "
               ' cob 1 selects the primary payer. If several rows match, only the first row's
               ' payer_name is kept.
               .Where = " where  ep.person_payer_id = pp.person_payer_id" & " and ep.enc_id in " & msEncounterID & _
                        " and ep.cob =1 "
           End With

           iRC = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mcTrans, DataArray, iNumCols, iNumRows, Nothing))
           If iNumRows > 0 Then
               mmPrimPayerName = DataArray(1, 1)
           End If

           'SECONDARY
           With mcTrans
               .Trans = "Select"
               .Columns = " payer_name "
               .Table = " encounter_payer ep, person_payer pp "
               ' cob 2 selects the secondary payer. A missing row leaves mmSecPayerName unchanged.
               .Where = " where  ep.person_payer_id = pp.person_payer_id" & " and ep.enc_id in " & msEncounterID & _
                        " and ep.cob =2 "
           End With

           iRC = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mcTrans, DataArray, iNumCols, iNumRows, Nothing))
           If iNumRows > 0 Then
               mmSecPayerName = DataArray(1, 1)
           End If

           'TERTIARY
           With mcTrans
               .Trans = "Select"
               .Columns = " payer_name "
               .Table = " encounter_payer ep, person_payer pp "
               ' cob 3 selects the tertiary payer. A missing row leaves mmTertPayerName unchanged.
               .Where = " where  ep.person_payer_id = pp.person_payer_id" & " and ep.enc_id in " & msEncounterID & _
                        " and ep.cob =3 "
           End With

           iRC = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mcTrans, DataArray, iNumCols, iNumRows, Nothing))
           If iNumRows > 0 Then
               mmTertPayerName = DataArray(1, 1)
           End If


           'PRIMARY FORMULA

           With mcTrans
               ' Init is needed because this query uses VarColumns and OrderBy with DBTransSingle
               ' rather than Columns with DBLoadArray.
               .Init()

               .Trans = "select"
               .Table = "person_payer_fin_info pf,patient_encounter pe, encounter_payer ep "
               ' pf.enc_id = pe.enc_id requires the financial-info row to belong to one of the
               ' requested encounters. The fallback query below drops this condition.
               .Where = "Where pf.person_id = ep.person_id and pf.payer_id=ep.payer_id and pf.person_payer_id=ep.person_payer_id and pf.enc_id=pe.enc_id and pe.practice_id= '" & _
                        Replace(modPass.gcMisc.PracticeID, "'", "''") & "' and pe.person_id=ep.person_id and  " & " pe.enc_id = ep.enc_id and " & _
                        " pe.enc_id in " & msEncounterID & " and ep.cob =1  "
               ' Nine values in order: out-of-pocket remaining, lifetime remaining, annual
               ' remaining, deductible remaining, coverage percent, coverage percent after
               ' out-of-pocket, then the three apply flags. top 1 with the descending
               ' modify_timeStamp order takes the newest row.
               .VarColumns = "top 1 annual_out_of_pocket_max-annual_out_of_pocket_met, lifetime_benefit_limit-lifetime_benefit_limit_met,annual_benefit_limit-annual_benefit_limit_met,pf.deductible_amt-pf.deductible_amt_met,percent_of_coverage,per_of_cov_aft_out_of_poc, lifetime_benefit_limit_apply,annual_benefit_limit_apply,annual_out_of_pocket_max_apply "
               .OrderBy = " order by pf.modify_timeStamp desc "
           End With
           ReDim iVars(9) '  Must match number of var_columns

           iRC = modPass.gcMisc.Process(modPass.gcODBC.DBTransSingle(iVars, mcTrans, Nothing))

           ' `=` binds tighter than And, so this tests iRC = -1, the INS_EST_LVL preference
           ' converted by late binding, and whether ENABLE_BENEFIT_MAX_CALC trimmed and uppercased
           ' equals "Y". The non-short-circuit And reads both preferences even when no row was
           ' found.
           If iRC = -1 And (gcODBC.GetPracticePref(PreferenceKeyID.INS_EST_LVL, False) And (gcODBC.GetPracticePref(PreferenceKeyID.ENABLE_BENEFIT_MAX_CALC, False)).ToString.Trim.ToUpper = "Y") Then
               sInsType = InsuranceType.Primary
               ' Negative remainders become 0. For example, a deductible of 500 with 600 met gives
               ' -100, stored as 0.
               mmPrimOutOfPocketRemaining = IIf(mcTrans.Vars(1) > 0, mcTrans.Vars(1), 0)
               mmPrimLifetimeBenefitsRemaining = IIf(mcTrans.Vars(2) > 0, mcTrans.Vars(2), 0)
               mmPrimAnnualBenefitLimitRemaining = IIf(mcTrans.Vars(3) > 0, mcTrans.Vars(3), 0)
               mmPrimDeductible = IIf(mcTrans.Vars(4) > 0, mcTrans.Vars(4), 0)
               ' Percent to fraction: 80 becomes 0.8.
               benefitPaidAtPerc = mcTrans.Vars(5) / 100
               percCoverageAfterOutofPocket = mcTrans.Vars(6) / 100
               IsLifetimeBenefitLimitApply = mcTrans.Vars(7)
               IsAnnualBenefitLimitApply = mcTrans.Vars(8)
               IsAnnualOutOfPocketMaxApply = mcTrans.Vars(9)

               ' The first matching branch wins, in order lifetime, annual, out-of-pocket,
               ' coinsurance. Example: charges 1000, deductible 200, fraction 0.8 give 640. With
               ' 500 lifetime remaining the insurer pays 500. A flag of "Y" with a remainder
               ' clamped to 0 matches any non-negative product, giving a payment of 0.
               If IsLifetimeBenefitLimitApply = "Y" AndAlso ((mmTotalChargeAmt - mmPrimDeductible) * benefitPaidAtPerc >= mmPrimLifetimeBenefitsRemaining) Then

                   mmPrimEstInsPayment = mmPrimLifetimeBenefitsRemaining
               ElseIf IsAnnualBenefitLimitApply = "Y" AndAlso ((mmTotalChargeAmt - mmPrimDeductible) * benefitPaidAtPerc >= mmPrimAnnualBenefitLimitRemaining) Then
                   mmPrimEstInsPayment = mmPrimAnnualBenefitLimitRemaining
               ElseIf IsAnnualOutOfPocketMaxApply = "Y" AndAlso (((mmTotalChargeAmt - mmPrimDeductible) - ((mmTotalChargeAmt - mmPrimDeductible) * benefitPaidAtPerc) >= mmPrimOutOfPocketRemaining)) AndAlso benefitPaidAtPerc <> hundredPerc Then
                   ' X = OOP remaining / (1 - fraction) is the charge amount at which the
                   ' patient's share hits the maximum. The insurer pays X - OOP on it plus the
                   ' after-OOP fraction of charges beyond X. Example: charges 1000, OOP 100,
                   ' fraction 0.8, after-OOP 1.0 give X 500 and payment 400 + 500 = 900. The
                   ' deductible is not subtracted here.
                   mmPrimEstInsPayment = (mmPrimOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc)) - mmPrimOutOfPocketRemaining + ((mmTotalChargeAmt - (mmPrimOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc))) * percCoverageAfterOutofPocket)
               Else
                   ' Plain coinsurance on the amount above the deductible: (1000 - 200) * 0.8 =
                   ' 640.
                   mmPrimEstInsPayment = (mmTotalChargeAmt - mmPrimDeductible) * benefitPaidAtPerc
               End If

               ' Charges below the deductible make the product negative, and it is raised to 0
               ' here.
               mmPrimEstInsPayment = IIf(mmPrimEstInsPayment > 0, mmPrimEstInsPayment, 0)

               mmPrimSubTotal = IIf(mmTotalChargeAmt - mmPrimDeductible > 0, mmTotalChargeAmt - mmPrimDeductible, 0)
               ' Not clamped. The secondary level starts from this value, e.g. 1000 - 640 = 360.
               mmPrimBalanceAmt = mmTotalChargeAmt - mmPrimEstInsPayment


               'TTP-479
               mmPatResponsibilityAmt = IIf(mmPrimBalanceAmt > 0, mmPrimBalanceAmt, 0) + mmTotalTaxAmt + mmTotalAdjAmt

               bPIfound = True
           Else
               'FOR CASES WITH NO INSURANCE INFO
               With mcTrans
                   .Init()

                   .Trans = "select"
                   .Table = "person_payer_fin_info pf,patient_encounter pe, encounter_payer ep "
                   ' Same query as above but without pf.enc_id = pe.enc_id, so any financial-info
                   ' row for this person and payer on the encounter qualifies, still newest first.
                   .Where = "Where pf.person_id = ep.person_id and pf.payer_id=ep.payer_id and pf.person_payer_id=ep.person_payer_id and pe.practice_id= '" & _
                          Replace(modPass.gcMisc.PracticeID, "'", "''") & "' and pe.person_id=ep.person_id and  " & " pe.enc_id = ep.enc_id and " & _
                          " pe.enc_id in " & msEncounterID & " and ep.cob =1  "
                   .VarColumns = "top 1 annual_out_of_pocket_max-annual_out_of_pocket_met, lifetime_benefit_limit-lifetime_benefit_limit_met,annual_benefit_limit-annual_benefit_limit_met,pf.deductible_amt-pf.deductible_amt_met,percent_of_coverage,per_of_cov_aft_out_of_poc, lifetime_benefit_limit_apply,annual_benefit_limit_apply,annual_out_of_pocket_max_apply "
                   .OrderBy = " order by pf.modify_timeStamp desc "
               End With
               ReDim iVars(9) '  Must match number of var_columns

               iRC = modPass.gcMisc.Process(modPass.gcODBC.DBTransSingle(iVars, mcTrans, Nothing))

               ' Only INS_EST_LVL is tested here, so this path runs when the benefit-max
               ' preference is off or when the encounter-matched query found nothing. The
               ' calculation that follows repeats the one above.
               If iRC = -1 And gcODBC.GetPracticePref(PreferenceKeyID.INS_EST_LVL, False) Then
                   sInsType = InsuranceType.Primary
                   mmPrimOutOfPocketRemaining = IIf(mcTrans.Vars(1) > 0, mcTrans.Vars(1), 0)
                   mmPrimLifetimeBenefitsRemaining = IIf(mcTrans.Vars(2) > 0, mcTrans.Vars(2), 0)
                   mmPrimAnnualBenefitLimitRemaining = IIf(mcTrans.Vars(3) > 0, mcTrans.Vars(3), 0)
                   mmPrimDeductible = IIf(mcTrans.Vars(4) > 0, mcTrans.Vars(4), 0)
                   benefitPaidAtPerc = mcTrans.Vars(5) / 100
                   percCoverageAfterOutofPocket = mcTrans.Vars(6) / 100
                   IsLifetimeBenefitLimitApply = mcTrans.Vars(7)
                   IsAnnualBenefitLimitApply = mcTrans.Vars(8)
                   IsAnnualOutOfPocketMaxApply = mcTrans.Vars(9)

                   If IsLifetimeBenefitLimitApply = "Y" AndAlso ((mmTotalChargeAmt - mmPrimDeductible) * benefitPaidAtPerc >= mmPrimLifetimeBenefitsRemaining) Then

                       mmPrimEstInsPayment = mmPrimLifetimeBenefitsRemaining
                   ElseIf IsAnnualBenefitLimitApply = "Y" AndAlso ((mmTotalChargeAmt - mmPrimDeductible) * benefitPaidAtPerc >= mmPrimAnnualBenefitLimitRemaining) Then
                       mmPrimEstInsPayment = mmPrimAnnualBenefitLimitRemaining
                   ElseIf IsAnnualOutOfPocketMaxApply = "Y" AndAlso (((mmTotalChargeAmt - mmPrimDeductible) - ((mmTotalChargeAmt - mmPrimDeductible) * benefitPaidAtPerc) >= mmPrimOutOfPocketRemaining)) AndAlso benefitPaidAtPerc <> hundredPerc Then
                       mmPrimEstInsPayment = (mmPrimOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc)) - mmPrimOutOfPocketRemaining + ((mmTotalChargeAmt - (mmPrimOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc))) * percCoverageAfterOutofPocket)
                   Else
                       mmPrimEstInsPayment = (mmTotalChargeAmt - mmPrimDeductible) * benefitPaidAtPerc
                   End If

                   mmPrimEstInsPayment = IIf(mmPrimEstInsPayment > 0, mmPrimEstInsPayment, 0)

                   mmPrimSubTotal = IIf(mmTotalChargeAmt - mmPrimDeductible > 0, mmTotalChargeAmt - mmPrimDeductible, 0)
                   mmPrimBalanceAmt = mmTotalChargeAmt - mmPrimEstInsPayment

                   'TTP-479
                   mmPatResponsibilityAmt = IIf(mmPrimBalanceAmt > 0, mmPrimBalanceAmt, 0) + mmTotalTaxAmt + mmTotalAdjAmt

                   bPIfound = True
               Else
                   ' No primary data: every primary figure is zeroed, so mmPrimBalanceAmt is 0 and
                   ' the secondary calculation below starts from 0.
                   mmPrimOutOfPocketRemaining = 0
                   mmPrimLifetimeBenefitsRemaining = 0
                   mmPrimAnnualBenefitLimitRemaining = 0
                   mmPrimDeductible = 0
                   benefitPaidAtPerc = 0
                   percCoverageAfterOutofPocket = 0
                   mmPrimEstInsPayment = 0
                   mmPrimSubTotal = 0
                   mmPrimBalanceAmt = 0

                   bPIfound = False
                   sInsType = InsuranceType.NoIns

                   'TTP-479
                   mmPatResponsibilityAmt = mmTotalChargeAmt + mmTotalTaxAmt + mmTotalAdjAmt
               End If
           End If

           'SECONDARY FORMULA
           With mcTrans
               .Init()

               .Trans = "select"
               .Table = "person_payer_fin_info pf,patient_encounter pe, encounter_payer ep "
               .Where = "Where pf.person_id = ep.person_id and pf.payer_id=ep.payer_id and pf.person_payer_id=ep.person_payer_id and pf.enc_id=pe.enc_id and pe.practice_id= '" & _
                        Replace(modPass.gcMisc.PracticeID, "'", "''") & "' and pe.person_id=ep.person_id and  " & " pe.enc_id = ep.enc_id and " & _
                        " pe.enc_id in " & msEncounterID & " and ep.cob =2  "
               ' Same nine columns as the primary query, read for the cob 2 payer.
               .VarColumns = "top 1 annual_out_of_pocket_max-annual_out_of_pocket_met, lifetime_benefit_limit-lifetime_benefit_limit_met,annual_benefit_limit-annual_benefit_limit_met,pf.deductible_amt-pf.deductible_amt_met,percent_of_coverage,per_of_cov_aft_out_of_poc , lifetime_benefit_limit_apply,annual_benefit_limit_apply,annual_out_of_pocket_max_apply"
               .OrderBy = " order by pf.modify_timeStamp desc "
           End With
           ReDim iVars(9) '  Must match number of var_columns

           iRC = modPass.gcMisc.Process(modPass.gcODBC.DBTransSingle(iVars, mcTrans, Nothing))

           ' Same preference test as the primary step. AndAlso here skips the preference reads
           ' when no row was found.
           If iRC = -1 AndAlso (gcODBC.GetPracticePref(PreferenceKeyID.INS_EST_LVL, False) And _
                              (gcODBC.GetPracticePref(PreferenceKeyID.ENABLE_BENEFIT_MAX_CALC, False)).ToString.Trim.ToUpper = "Y") Then
               sInsType = InsuranceType.Secondary
               mmSecOutOfPocketRemaining = IIf(mcTrans.Vars(1) > 0, mcTrans.Vars(1), 0)
               mmSecLifetimeBenefitsRemaining = IIf(mcTrans.Vars(2) > 0, mcTrans.Vars(2), 0)
               mmSecAnnualBenefitLimitRemaining = IIf(mcTrans.Vars(3) > 0, mcTrans.Vars(3), 0)
               mmSecDeductible = IIf(mcTrans.Vars(4) > 0, mcTrans.Vars(4), 0)
               benefitPaidAtPerc = mcTrans.Vars(5) / 100
               percCoverageAfterOutofPocket = mcTrans.Vars(6) / 100
               IsLifetimeBenefitLimitApply = mcTrans.Vars(7)
               IsAnnualBenefitLimitApply = mcTrans.Vars(8)
               IsAnnualOutOfPocketMaxApply = mcTrans.Vars(9)

               ' The secondary cascade uses the primary balance as its base. Example: base 360,
               ' deductible 0, fraction 0.8 give 288 unless a limit matches first.
               If IsLifetimeBenefitLimitApply = "Y" AndAlso ((mmPrimBalanceAmt - mmSecDeductible) * benefitPaidAtPerc >= mmSecLifetimeBenefitsRemaining) Then

                   mmSecEstInsPayment = mmSecLifetimeBenefitsRemaining
               ElseIf IsAnnualBenefitLimitApply = "Y" AndAlso ((mmPrimBalanceAmt - mmSecDeductible) * benefitPaidAtPerc >= mmSecAnnualBenefitLimitRemaining) Then
                   mmSecEstInsPayment = mmSecAnnualBenefitLimitRemaining
               ElseIf IsAnnualOutOfPocketMaxApply = "Y" AndAlso (((mmPrimBalanceAmt - mmSecDeductible) - ((mmPrimBalanceAmt - mmSecDeductible) * benefitPaidAtPerc) >= mmSecOutOfPocketRemaining)) AndAlso benefitPaidAtPerc <> hundredPerc Then
                   ' Same out-of-pocket split as the primary step, with the primary balance in
                   ' place of total charges.
                   mmSecEstInsPayment = (mmSecOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc)) - mmSecOutOfPocketRemaining + ((mmPrimBalanceAmt - (mmSecOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc))) * percCoverageAfterOutofPocket)
               Else
                   mmSecEstInsPayment = (mmPrimBalanceAmt - mmSecDeductible) * benefitPaidAtPerc
               End If


               mmSecEstInsPayment = IIf(mmSecEstInsPayment > 0, mmSecEstInsPayment, 0)

               mmSecSubTotal = IIf(mmPrimBalanceAmt - mmSecDeductible > 0, mmPrimBalanceAmt - mmSecDeductible, 0)
               ' Example: 360 - 288 = 72, which becomes the tertiary base.
               mmSecBalanceAmt = mmPrimBalanceAmt - mmSecEstInsPayment

               'TTP-479
               mmPatResponsibilityAmt = IIf(mmSecBalanceAmt > 0, mmSecBalanceAmt, 0) + mmTotalTaxAmt + mmTotalAdjAmt


               bPIfound = True
           Else
               With mcTrans
                   .Init()

                   .Trans = "select"
                   .Table = "person_payer_fin_info pf,patient_encounter pe, encounter_payer ep "
                   ' Fallback for cob 2 without the encounter match on the financial-info row, as
                   ' for primary.
                   .Where = "Where pf.person_id = ep.person_id and pf.payer_id=ep.payer_id and pf.person_payer_id=ep.person_payer_id and pe.practice_id= '" & _
                          Replace(modPass.gcMisc.PracticeID, "'", "''") & "' and pe.person_id=ep.person_id and  " & " pe.enc_id = ep.enc_id and " & _
                          " pe.enc_id in " & msEncounterID & " and ep.cob =2  "
                   .VarColumns = "top 1 annual_out_of_pocket_max-annual_out_of_pocket_met, lifetime_benefit_limit-lifetime_benefit_limit_met,annual_benefit_limit-annual_benefit_limit_met,pf.deductible_amt-pf.deductible_amt_met,percent_of_coverage,per_of_cov_aft_out_of_poc , lifetime_benefit_limit_apply,annual_benefit_limit_apply,annual_out_of_pocket_max_apply"
                   .OrderBy = " order by pf.modify_timeStamp desc "
               End With
               ReDim iVars(9) '  Must match number of var_columns

               iRC = modPass.gcMisc.Process(modPass.gcODBC.DBTransSingle(iVars, mcTrans, Nothing))

               ' Only INS_EST_LVL is required on this fallback path.
               If iRC = -1 AndAlso gcODBC.GetPracticePref(PreferenceKeyID.INS_EST_LVL, False) Then
                   sInsType = InsuranceType.Secondary
                   mmSecOutOfPocketRemaining = IIf(mcTrans.Vars(1) > 0, mcTrans.Vars(1), 0)
                   mmSecLifetimeBenefitsRemaining = IIf(mcTrans.Vars(2) > 0, mcTrans.Vars(2), 0)
                   mmSecAnnualBenefitLimitRemaining = IIf(mcTrans.Vars(3) > 0, mcTrans.Vars(3), 0)
                   mmSecDeductible = IIf(mcTrans.Vars(4) > 0, mcTrans.Vars(4), 0)
                   benefitPaidAtPerc = mcTrans.Vars(5) / 100
                   percCoverageAfterOutofPocket = mcTrans.Vars(6) / 100
                   IsLifetimeBenefitLimitApply = mcTrans.Vars(7)
                   IsAnnualBenefitLimitApply = mcTrans.Vars(8)
                   IsAnnualOutOfPocketMaxApply = mcTrans.Vars(9)

                   If IsLifetimeBenefitLimitApply = "Y" AndAlso ((mmPrimBalanceAmt - mmSecDeductible) * benefitPaidAtPerc >= mmSecLifetimeBenefitsRemaining) Then

                       mmSecEstInsPayment = mmSecLifetimeBenefitsRemaining
                   ElseIf IsAnnualBenefitLimitApply = "Y" AndAlso ((mmPrimBalanceAmt - mmSecDeductible) * benefitPaidAtPerc >= mmSecAnnualBenefitLimitRemaining) Then
                       mmSecEstInsPayment = mmSecAnnualBenefitLimitRemaining
                   ElseIf IsAnnualOutOfPocketMaxApply = "Y" AndAlso (((mmPrimBalanceAmt - mmSecDeductible) - ((mmPrimBalanceAmt - mmSecDeductible) * benefitPaidAtPerc) >= mmSecOutOfPocketRemaining)) AndAlso benefitPaidAtPerc <> hundredPerc Then
                       mmSecEstInsPayment = (mmSecOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc)) - mmSecOutOfPocketRemaining + ((mmPrimBalanceAmt - (mmSecOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc))) * percCoverageAfterOutofPocket)
                   Else
                       mmSecEstInsPayment = (mmPrimBalanceAmt - mmSecDeductible) * benefitPaidAtPerc
                   End If


                   mmSecEstInsPayment = IIf(mmSecEstInsPayment > 0, mmSecEstInsPayment, 0)

                   mmSecSubTotal = IIf(mmPrimBalanceAmt - mmSecDeductible > 0, mmPrimBalanceAmt - mmSecDeductible, 0)
                   mmSecBalanceAmt = mmPrimBalanceAmt - mmSecEstInsPayment

                   'TTP-479
                   mmPatResponsibilityAmt = IIf(mmSecBalanceAmt > 0, mmSecBalanceAmt, 0) + mmTotalTaxAmt + mmTotalAdjAmt

                   bPIfound = True
               Else
                   ' No secondary data: secondary figures are zeroed, while mmPatResponsibilityAmt
                   ' and sInsType keep what the primary step set.
                   mmSecOutOfPocketRemaining = 0
                   mmSecLifetimeBenefitsRemaining = 0
                   mmSecAnnualBenefitLimitRemaining = 0
                   mmSecDeductible = 0
                   benefitPaidAtPerc = 0
                   percCoverageAfterOutofPocket = 0
                   mmSecSubTotal = 0
                   mmSecEstInsPayment = 0
                   mmSecBalanceAmt = 0
                   bPIfound = False
               End If
           End If


           'TERTIARY FORMULA
           With mcTrans
               .Init()

               .Trans = "select"
               .Table = "person_payer_fin_info pf,patient_encounter pe, encounter_payer ep "
               .Where = "Where pf.person_id = ep.person_id and pf.payer_id=ep.payer_id and pf.person_payer_id=ep.person_payer_id and pf.enc_id=pe.enc_id and pe.practice_id= '" & _
                        Replace(modPass.gcMisc.PracticeID, "'", "''") & "' and pe.person_id=ep.person_id and  " & " pe.enc_id = ep.enc_id and " & _
                        " pe.enc_id in " & msEncounterID & " and ep.cob =3  "
               ' Same nine columns again, for the cob 3 payer.
               .VarColumns = "top 1 annual_out_of_pocket_max-annual_out_of_pocket_met, lifetime_benefit_limit-lifetime_benefit_limit_met,annual_benefit_limit-annual_benefit_limit_met,pf.deductible_amt-pf.deductible_amt_met,percent_of_coverage,per_of_cov_aft_out_of_poc, lifetime_benefit_limit_apply,annual_benefit_limit_apply,annual_out_of_pocket_max_apply "
               .OrderBy = " order by pf.modify_timeStamp desc "
           End With
           ReDim iVars(9) '  Must match number of var_columns

           iRC = modPass.gcMisc.Process(modPass.gcODBC.DBTransSingle(iVars, mcTrans, Nothing))

           ' Same preference test as the primary and secondary steps, short-circuited by AndAlso.
           If iRC = -1 AndAlso (gcODBC.GetPracticePref(PreferenceKeyID.INS_EST_LVL, False) And _
                              (gcODBC.GetPracticePref(PreferenceKeyID.ENABLE_BENEFIT_MAX_CALC, False)).ToString.Trim.ToUpper = "Y") Then
               sInsType = InsuranceType.Tertiary
               mmTertOutOfPocketRemaining = IIf(mcTrans.Vars(1) > 0, mcTrans.Vars(1), 0)
               mmTertLifetimeBenefitsRemaining = IIf(mcTrans.Vars(2) > 0, mcTrans.Vars(2), 0)
               mmTertAnnualBenefitLimitRemaining = IIf(mcTrans.Vars(3) > 0, mcTrans.Vars(3), 0)
               mmTertDeductible = IIf(mcTrans.Vars(4) > 0, mcTrans.Vars(4), 0)
               benefitPaidAtPerc = mcTrans.Vars(5) / 100
               percCoverageAfterOutofPocket = mcTrans.Vars(6) / 100
               IsLifetimeBenefitLimitApply = mcTrans.Vars(7)
               IsAnnualBenefitLimitApply = mcTrans.Vars(8)
               IsAnnualOutOfPocketMaxApply = mcTrans.Vars(9)

               ' The tertiary cascade uses the secondary balance as its base, which is 0 when the
               ' secondary step found no data.
               If IsLifetimeBenefitLimitApply = "Y" AndAlso ((mmSecBalanceAmt - mmTertDeductible) * benefitPaidAtPerc >= mmTertLifetimeBenefitsRemaining) Then

                   mmTertEstInsPayment = mmTertLifetimeBenefitsRemaining
               ElseIf IsAnnualBenefitLimitApply = "Y" AndAlso ((mmSecBalanceAmt - mmTertDeductible) * benefitPaidAtPerc >= mmTertAnnualBenefitLimitRemaining) Then
                   mmTertEstInsPayment = mmTertAnnualBenefitLimitRemaining
               ElseIf IsAnnualOutOfPocketMaxApply = "Y" AndAlso (((mmSecBalanceAmt - mmTertDeductible) - ((mmSecBalanceAmt - mmTertDeductible) * benefitPaidAtPerc) >= mmTertOutOfPocketRemaining)) AndAlso benefitPaidAtPerc <> hundredPerc Then
                   ' Same out-of-pocket split, with the secondary balance as the base.
                   mmTertEstInsPayment = (mmTertOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc)) - mmTertOutOfPocketRemaining + ((mmSecBalanceAmt - (mmTertOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc))) * percCoverageAfterOutofPocket)
               Else
                   mmTertEstInsPayment = (mmSecBalanceAmt - mmTertDeductible) * benefitPaidAtPerc
               End If

               mmTertEstInsPayment = IIf(mmTertEstInsPayment > 0, mmTertEstInsPayment, 0)

               mmTertSubTotal = IIf(mmSecBalanceAmt - mmTertDeductible > 0, mmSecBalanceAmt - mmTertDeductible, 0)
               ' Secondary balance minus the tertiary payment, left unclamped.
               mmTertBalanceAmt = mmSecBalanceAmt - mmTertEstInsPayment

               'TTP-479
               mmPatResponsibilityAmt = IIf(mmTertBalanceAmt > 0, mmTertBalanceAmt, 0) + mmTotalTaxAmt + mmTotalAdjAmt

           Else
               With mcTrans
                   .Init()

                   .Trans = "select"
                   .Table = "person_payer_fin_info pf,patient_encounter pe, encounter_payer ep "
                   ' Fallback for cob 3 without the encounter match on the financial-info row.
                   .Where = "Where pf.person_id = ep.person_id and pf.payer_id=ep.payer_id and pf.person_payer_id=ep.person_payer_id and pe.practice_id= '" & _
                          Replace(modPass.gcMisc.PracticeID, "'", "''") & "' and pe.person_id=ep.person_id and  " & " pe.enc_id = ep.enc_id and " & _
                          " pe.enc_id in " & msEncounterID & " and ep.cob =3  "
                   .VarColumns = "top 1 annual_out_of_pocket_max-annual_out_of_pocket_met, lifetime_benefit_limit-lifetime_benefit_limit_met,annual_benefit_limit-annual_benefit_limit_met,pf.deductible_amt-pf.deductible_amt_met,percent_of_coverage,per_of_cov_aft_out_of_poc, lifetime_benefit_limit_apply,annual_benefit_limit_apply,annual_out_of_pocket_max_apply "
                   .OrderBy = " order by pf.modify_timeStamp desc "
               End With
               ReDim iVars(9) '  Must match number of var_columns

               iRC = modPass.gcMisc.Process(modPass.gcODBC.DBTransSingle(iVars, mcTrans, Nothing))

               ' Only INS_EST_LVL is required on this fallback path.
               If iRC = -1 AndAlso gcODBC.GetPracticePref(PreferenceKeyID.INS_EST_LVL, False) Then
                   sInsType = InsuranceType.Tertiary
                   mmTertOutOfPocketRemaining = IIf(mcTrans.Vars(1) > 0, mcTrans.Vars(1), 0)
                   mmTertLifetimeBenefitsRemaining = IIf(mcTrans.Vars(2) > 0, mcTrans.Vars(2), 0)
                   mmTertAnnualBenefitLimitRemaining = IIf(mcTrans.Vars(3) > 0, mcTrans.Vars(3), 0)
                   mmTertDeductible = IIf(mcTrans.Vars(4) > 0, mcTrans.Vars(4), 0)
                   benefitPaidAtPerc = mcTrans.Vars(5) / 100
                   percCoverageAfterOutofPocket = mcTrans.Vars(6) / 100
                   IsLifetimeBenefitLimitApply = mcTrans.Vars(7)
                   IsAnnualBenefitLimitApply = mcTrans.Vars(8)
                   IsAnnualOutOfPocketMaxApply = mcTrans.Vars(9)

                   If IsLifetimeBenefitLimitApply = "Y" AndAlso ((mmSecBalanceAmt - mmTertDeductible) * benefitPaidAtPerc >= mmTertLifetimeBenefitsRemaining) Then

                       mmTertEstInsPayment = mmTertLifetimeBenefitsRemaining
                   ElseIf IsAnnualBenefitLimitApply = "Y" AndAlso ((mmSecBalanceAmt - mmTertDeductible) * benefitPaidAtPerc >= mmTertAnnualBenefitLimitRemaining) Then
                       mmTertEstInsPayment = mmTertAnnualBenefitLimitRemaining
                   ElseIf IsAnnualOutOfPocketMaxApply = "Y" AndAlso (((mmSecBalanceAmt - mmTertDeductible) - ((mmSecBalanceAmt - mmTertDeductible) * benefitPaidAtPerc) >= mmTertOutOfPocketRemaining)) AndAlso benefitPaidAtPerc <> hundredPerc Then
                       mmTertEstInsPayment = (mmTertOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc)) - mmTertOutOfPocketRemaining + ((mmSecBalanceAmt - (mmTertOutOfPocketRemaining / (hundredPerc - benefitPaidAtPerc))) * percCoverageAfterOutofPocket)
                   Else
                       mmTertEstInsPayment = (mmSecBalanceAmt - mmTertDeductible) * benefitPaidAtPerc
                   End If

                   mmTertEstInsPayment = IIf(mmTertEstInsPayment > 0, mmTertEstInsPayment, 0)

                   mmTertSubTotal = IIf(mmSecBalanceAmt - mmTertDeductible > 0, mmSecBalanceAmt - mmTertDeductible, 0)
                   mmTertBalanceAmt = mmSecBalanceAmt - mmTertEstInsPayment

                   'TTP-479
                   mmPatResponsibilityAmt = IIf(mmTertBalanceAmt > 0, mmTertBalanceAmt, 0) + mmTotalTaxAmt + mmTotalAdjAmt

               Else
                   ' No tertiary data: tertiary figures are zeroed, and earlier results stand.
                   mmTertOutOfPocketRemaining = 0
                   mmTertLifetimeBenefitsRemaining = 0
                   mmTertAnnualBenefitLimitRemaining = 0
                   mmTertDeductible = 0
                   benefitPaidAtPerc = 0
                   percCoverageAfterOutofPocket = 0
                   mmTertSubTotal = 0
                   mmTertEstInsPayment = 0
                   mmTertBalanceAmt = 0

                   bPIfound = False
               End If
           End If

           ' Copies the final responsibility, which includes tax and adjustments, into the balance
           ' of the deepest level that found data. Example: secondary found and tertiary not gives
           ' mmSecBalanceAmt 42 instead of 72. NoIns writes charges plus tax plus adjustments into
           ' the primary balance.
           Select Case sInsType
               Case InsuranceType.Primary, InsuranceType.NoIns
                   mmPrimBalanceAmt = mmPatResponsibilityAmt
               Case InsuranceType.Secondary
                   mmSecBalanceAmt = mmPatResponsibilityAmt
               Case InsuranceType.Tertiary
                   mmTertBalanceAmt = mmPatResponsibilityAmt
           End Select
           ' Set unconditionally. Missing data only shows up as zeroed fields.
           CalcPatResponsibility = True
	End Function
End Class
