' Applies and reverses sliding-fee adjustments on an encounter's charges, checks whether the
' current user may change charges at the encounter's location, counts a charge's manual
' transactions, and reads or adds NDC drug entries for a CPT4 code. Each routine fills a
' MITAREXTransType, either as raw SQL with GenSQL = 2 or as Trans/Table/Columns/Where parts, and
' hands it to gcODBC. Loaded results come back as a string array indexed (column, row) from 1, and
' every status passes through gcMisc.Process. The two sliding-fee routines first call
' ProcessChargeMode, which looks up the location through GetAutoFlowLocationID and then clears the
' shared msLocationId. Unless gcMisc.SilentMode is set, those routines report their results
' through a MITAREXManagedCare alert list. The NDC routines return without any database work when
' the Ndc_Library practice preference is blank.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports System.Windows.Forms
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Data
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Core
Imports GalraNo.Shared.Crypto
Imports GalraNo.Audit.Client
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module modBusinessModel
#Region "Global Components"
    ''Public entity for the Playbook object

    ''Public entity for the Security object
    ''Public entity for the Significant Events object

#End Region

#Region "Common Module Properties"
#End Region

#Region "Local Component Variables"
    ''LocationID based on which SRE icon need to be worked in non preferred location
#End Region
    ''' <summary>
    ''' For each charge on the encounter, runs the line-item ('L') sliding-fee procedure, asking
    ''' first whether to override an expired family-income verification; any runtime error is
    ''' reported by MMErrorMsg and then falls through to the cleanup label.
    ''' </summary>
    Public Sub BizApplyLineItemBasedSlidingFee(ByVal sEncounterID As String)
        'US519
        Dim aChargeArray As String(,)
        Dim aChargeArraySFA As String(,)
       
        Dim lChargeCount As Integer
        Dim iNumCols As Short
        Dim iChargeCountSFA As Integer
        Dim iCtr As Short
        Dim iCtr2 As Short
        Dim iRetVal As Short
        Dim iResponse As Short
        Dim bTS As [Boolean]
        Dim bEditNum As [Boolean]
        Dim cModMAN As MITAREXManagedCare
        Dim lChargeId As Integer
        Dim iNumCols_SFA As Short
        Dim NumRows_SFA As Integer
        ' Sent to the procedure as pi_verify_date_override; it only becomes "Y" when the user
        ' accepts the expired-verification prompt, so in silent mode it stays "N".
        Dim sVerifyDateOverride As String = "N"
        On Error GoTo PROC_ERR

        ' A blank or all-space encounter ID skips all queries but still runs the cleanup block.
        If Len(Trim(sEncounterID)) = 0 Then
            GoTo PROC_EXIT
        End If

        Dim cTrans As New MITAREXTransType

        ' Single quotes in the encounter ID are doubled so the literal stays intact; each row
        ' yields charge_id in column 1 and seq_nbr in column 2.
        Dim sSql As String = "SELECT charge_id, seq_nbr " & "FROM charges " & "WHERE source_id = '" & Replace(sEncounterID, "'", "''") & "' " & "AND practice_id = '" & gcMisc.PracticeID & "'"

        With cTrans
            .Init()
            .GenSQL = 2
            .Sql = sSql
        End With

        ' The row count is written into the module-level mlNumRows, which bounds the charge loop
        ' below.
        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(cTrans, aChargeArray, miNumCols, mlNumRows))

        If mlNumRows <> 0 Then
            ' Silent mode bypasses the location permission check entirely.
            If gcMisc.SilentMode OrElse ProcessChargeMode(sEncounterID) Then
                'Open Managed Care Module
                cModMAN = New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
                For iCtr = 1 To mlNumRows
                    'apply line item based type sliding fee(s) because they do not require any family income or size data. SP uses query and does not need family
                    'income data passed in.

                    ' START ADO.NET - US519
                    ''''' Need to get slidingfee type from database
                    Dim FeatureBasedSlidingFee As Boolean = CBool(gcODBC.GetPracticePref(PreferenceKeyID.FeatureBasedSlidingFee))
                    ' The preference is read again for every charge, so the verification check
                    ' follows its current value.
                    If FeatureBasedSlidingFee Then
                        ' The UNION gathers line-item schedules from two sources: the person's
                        ' practice-level assignment and the encounter's own schedules. Both
                        ' require the charge's date of service to fall within the assignment's
                        ' eff/exp range, and both take family info from the patient's head of
                        ' household.
                        sSql = "SELECT asfs.sliding_fee_id, sf.reverify_days, afi.verify_date, c.begin_date_of_service " & " "
                        sSql += "FROM sliding_fee_sched_mstr sf, sliding_fee_sch_dtl_descs sdd, practice_person_sliding_fee asfs, patient_encounter pe, charges c, practice_person_family_info afi, patient pt "
                        sSql += "WHERE pe.enc_id = c.source_id "
                        sSql += "AND pe.person_id = asfs.person_id "
                        sSql += "AND sf.sliding_fee_id = sdd.sliding_fee_id "
                        sSql += "AND pe.practice_id = asfs.practice_id "
                        sSql += "AND pe.person_id = pt.person_id "
                        sSql += "AND pe.practice_id = pt.practice_id "
                        sSql += "AND pt.practice_id = afi.practice_id "
                        sSql += "AND pt.head_of_household_id = afi.person_id "
                        sSql += "AND c.source_type = 'V' "
                        sSql += "AND c.charge_id = '" & aChargeArray(1, iCtr) & "' "
                        sSql += "AND c.begin_date_of_service BETWEEN asfs.eff_date AND asfs.exp_date "
                        sSql += "AND asfs.sliding_fee_id = sf.sliding_fee_id "
                        sSql += "AND sdd.schedule_fee_mode = 'L' "
                        sSql += "UNION "
                        sSql += "SELECT esfs.sliding_fee_id, sf.reverify_days, afi.verify_date, c.begin_date_of_service " & " "
                        sSql += "FROM sliding_fee_sched_mstr sf, sliding_fee_sch_dtl_descs sdd, enc_sliding_fee_schedules esfs, charges c, practice_person_family_info afi, patient_encounter pe, patient pt " & " "
                        sSql += "WHERE esfs.enc_id = c.source_id "
                        sSql += "AND pe.enc_id = c.source_id "
                        sSql += "AND sf.sliding_fee_id = sdd.sliding_fee_id "
                        sSql += "AND pe.person_id = pt.person_id "
                        sSql += "AND pe.practice_id = pt.practice_id "
                        sSql += "AND pt.practice_id = afi.practice_id "
                        sSql += "AND pt.head_of_household_id = afi.person_id "
                        sSql += "AND c.begin_date_of_service BETWEEN esfs.eff_date AND esfs.exp_date "
                        sSql += "AND esfs.sliding_fee_id = sf.sliding_fee_id "
                        sSql += "AND sdd.schedule_fee_mode = 'L' "
                        sSql += "AND c.source_type = 'V' "
                        sSql += "AND c.charge_id = '" & aChargeArray(1, iCtr) & "' "

                        'US519
                        With cTrans
                            .Init()
                            .GenSQL = 2
                            .Sql = sSql
                            ' Columns 3 (verify_date) and 4 (begin_date_of_service) are formatted
                            ' as dates so that CDate can parse them in the expiry test.
                            .FormatCol(3) = TransTypeFormat.gcMMDDCCYY_NoSlashes
                            .FormatCol(4) = TransTypeFormat.gcMMDDCCYY_NoSlashes
                        End With

                        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(cTrans, aChargeArraySFA, iNumCols_SFA, NumRows_SFA))

                        ' Only charges with a matching line-item schedule get the verification
                        ' check, but the adjustment procedure below runs for every charge either
                        ' way.
                        If NumRows_SFA > 0 Then
                            'run verify date SF Modal for all the charges that have lineitem base SFA

                            If gcMisc.SilentMode = False Then
                                ' The override is reset for each charge so that one answer never
                                ' carries over to the next charge.
                                sVerifyDateOverride = "N"
                                If CBool(gcODBC.GetPracticePref(PreferenceKeyID.FeatureBasedSlidingFee)) Then
                                    For iCtr2 = 1 To NumRows_SFA
                                        ' The test is whether the date of service falls after
                                        ' verify_date plus reverify_days. For example, with
                                        ' verification on day 0, reverify_days 30 and service on
                                        ' day 36, the deadline is day 30, the difference is -6,
                                        ' and the user is prompted.
                                        If DateDiff(DateInterval.Day, CDate(aChargeArraySFA(4, iCtr2)), DateAdd(DateInterval.Day, CShort(aChargeArraySFA(2, iCtr2)), CDate(aChargeArraySFA(3, iCtr2)))) < 0 Then
                                            'Display message asking user if they want to apply a sliding fee adjustment even though the charge has a date
                                            'of service that is past the re-verification date for family size and income.
                                            iResponse = gcMisc.ShowMessageBox("This charge has a date of service that is past the re-verification date for family size and income.  Would you still like to apply the sliding fee adjustment?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                                            If iResponse = MsgBoxResult.Yes Then
                                                'User wants to apply line item sfa
                                                sVerifyDateOverride = "Y"
                                            End If
                                            ' Only the first expired schedule row prompts, so one
                                            ' answer covers all rows for this charge.
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                            ' The array is cleared because it is reused to receive the procedure's
                            ' result set.
                            aChargeArraySFA = Nothing
                        End If
                    End If
                    ' END ADO.NET - US519

                    'US519 - Convert to ADO.NET
                    cTrans.Init()
                    With cTrans.Procedure
                        .ProcedureName = "ng_add_sliding_fee_adjustments"
                        .AddParmVar("pi_schedule_mode", "L")
                        .AddParmVar("pi_practice_id", gcMisc.PracticeID)
                        ' The encounter parameter is sent empty because the adjustment targets the
                        ' single charge passed in pi_charge_id.
                        .AddParmVar("pi_enc_id", Nothing, TransTypeFormat.gcNumeric)
                        .AddParmVar("pi_charge_id", aChargeArray(1, iCtr))
                        .AddParmVar("pi_user_id", gcMisc.User)
                        .AddParmVar("pi_is_logging_on_ind", "Y")
                        .AddParmVar("pi_verify_date_override", sVerifyDateOverride)
                    End With
                    ' Row 1 of the result is read below: column 1 is the sliding-fee description
                    ' and column 2 is the adjustment amount.
                    iRetVal = gcMisc.Process(gcODBC.LoadSPResultsArray(cTrans, aChargeArraySFA, iNumCols_SFA, NumRows_SFA, "TTng_add_sliding_fee_adjts2"))

                    If NumRows_SFA > 0 Then

                        ' bTS and bEditNum are filled by reference, and bEditNum alone decides
                        ' whether an alert is queued.
                        Call ProcessContEdit(13, 4, 0, bTS, bEditNum)

                        If gcMisc.SilentMode = False Then
                            ' The value handed to the alert as the charge identifier is the
                            ' charge's seq_nbr column, not charge_id.
                            lChargeId = aChargeArray(2, iCtr)
                            ' A zero adjustment amount queues no alert.
                            If CDbl(aChargeArraySFA(2, 1)) <> 0.0 Then
                                If bEditNum Then

                                    cModMAN.AddError(2, "A " & VB6.Format(Trim(aChargeArraySFA(2, 1)), "$######.00") & " sliding fee adjustment has been created for this charge.", lChargeId)
                                    ' These flags and the description are read when the alert list
                                    ' is shown; the last charge to add an alert sets
                                    ' SlidingFeeDesc.
                                    cModMAN.AutoSlidingFee = True
                                    cModMAN.SlidingFeeDesc = Trim(aChargeArraySFA(1, 1))

                                End If
                            End If
                        End If
                    End If
                Next iCtr
                ' Alerts are collected across all charges and shown once at the end, so a single
                ' dialog lists every adjustment.
                If gcMisc.SilentMode = False Then
                    cModMAN.ShowAlerts()
                End If
            Else
                ' Reached when ProcessChargeMode refuses the encounter's location; no charge is
                ' touched.
                gcMisc.ShowMessageBox("This encounter is in a non-preferred location and cannot be processed.", MsgBoxStyle.Information, "")
            End If
        End If

PROC_EXIT:
        ' Both normal completion and the error path release the arrays and objects here.
        aChargeArray = Nothing
        aChargeArraySFA = Nothing
        cModMAN = Nothing
        cTrans = Nothing
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizApplyLineItemBasedSlidingFee")
        GoTo PROC_EXIT
    End Sub
    ''' <summary>
    ''' Reverses, through a stored procedure, the sliding-fee adjustments on every charge in the
    ''' encounter and reports the reversed total to the user.
    ''' </summary>
    Public Sub BizApplyEncBasedSlidingFeeReversal(ByVal sEncounterID As String)
        Dim Sql As String
        Dim iRetVal As Short
        Dim aArray(,) As String
        Dim iNumCols As Short
        Dim lNumRows As Integer
        Dim sEncNum As String
        Dim trans As New MITAREXTransMisc
        Dim tsCount As Short
        Dim tsTrans(1) As MITAREXTransTSType
        Dim MyTotal As Double
        Dim iResponse As Short
        Dim bEditNum As Boolean
        Dim bTS As Boolean
        Dim cModMAN As MITAREXManagedCare
        Dim iGrpNo As Integer
        Dim iSeqNo As Integer

        On Error GoTo PROC_ERR

        If Len(Trim(sEncounterID)) = 0 Then
            GoTo PROC_EXIT
        End If

        'get the enc_num from patient_encounter for use with audit trail
        mcTrans = New MITAREXTransType
        ' enc_nbr is fetched only to label the alert; if no row matches, sEncNum stays Nothing.
        Sql = "SELECT enc_nbr FROM patient_encounter where enc_id = '" & Replace(sEncounterID, "'", "''") & "'"
        With mcTrans
            .Init()
            .GenSQL = 2
            .Sql = Sql
        End With
        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, aArray, iNumCols, lNumRows))
        If lNumRows > 0 Then sEncNum = aArray(1, 1)
        aArray = Nothing

        ' The location gate works as in the line-item routine, and silent mode skips it.
        If gcMisc.SilentMode OrElse ProcessChargeMode(sEncounterID) Then
            'reverse all the sliding fee adjustments that were automatically applied to the charges in this enc ID
            tsTrans(1) = New MITAREXTransTSType
            With tsTrans(1)
                .Init()
                .Procedure.ProcedureName = "ng_reverse_sliding_fee_adj"
                .Procedure.AddParmVar("pi_practice_id", gcMisc.PracticeID)
                .Procedure.AddParmVar("pi_enc_id", sEncounterID)
                .Procedure.AddParmVar("pi_user_id", gcMisc.User)
                .Procedure.AddParmVar("pi_is_logging_on_ind", "Y")
                ' Passed as Nothing because it is only a result slot; after execution its
                ' ParmValue carries the reversed total back.
                .Procedure.AddParmVar("pio_rev_total", Nothing)
                .Procedure.Parm(4).ParmDirection = ParmDirection.Output
            End With

            ' The single-statement set is executed and the output parameter is then read from the
            ' same tsTrans(1) object.
            iRetVal = gcMisc.Process(gcODBC.DBExecManyTS(tsTrans, False))

            ' An empty output value leaves MyTotal at 0, and the rest of the routine then does
            ' nothing.
            If Len(tsTrans(1).Procedure.Parm("pio_rev_total").ParmValue) > 0 Then
                MyTotal = tsTrans(1).Procedure.Parm("pio_rev_total").ParmValue
            End If

            ' Any non-zero total, including a negative one, triggers the invoice status update and
            ' the report.
            If MyTotal <> 0.0 Then 'report to the user on the number of sliding fee adjustments (if any)that were reversed

                trans.UpdateEncounterInvoiceStatus(sEncounterID, "V", vbNullString)

                Call ProcessContEdit(13, 4, 0, bTS, bEditNum)

                If gcMisc.SilentMode = False Then
                    If bEditNum Then
                        'Open Managed Care Module
                        cModMAN = New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)

                        ' MyTotal is formatted with the VB6 pattern, so a total of 45 reads
                        ' "$45.00", and the encounter number is given as context.
                        cModMAN.AddApptError(2, "Sliding fee adjustments totaling " & VB6.Format(MyTotal, "$######.00") & " have been reversed for this encounter.", "Encounter Number: " & sEncNum)
                        cModMAN.AutoSlidingFee = True
                        ' No single schedule applies to an encounter-wide reversal, so the
                        ' description is cleared.
                        cModMAN.SlidingFeeDesc = Nothing

                        'Show message to the user
                        cModMAN.ShowAlerts()
                    End If
                End If
            End If
        Else
            gcMisc.ShowMessageBox("This encounter is in a non-preferred location and cannot be processed.", MsgBoxStyle.Information, "")
        End If

PROC_EXIT:
        aArray = Nothing
        mcTrans = Nothing
        cModMAN = Nothing
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizApplyEncBasedSlidingFee")
        GoTo PROC_EXIT
    End Sub

    ''' <summary>
    ''' Returns True unless a location was found and the security object denies update access to the
    ''' Charges module there; with no security object, or no resolvable location, processing is
    ''' allowed.
    ''' </summary>
    Private Function ProcessChargeMode(ByVal msEncounterId As String) As Boolean
        ProcessChargeMode = True

        If gcSecurity IsNot Nothing Then
            ' For a String, comparing with Nothing is also true for an empty string, so the reset
            ' value at the end of this function forces a fresh lookup on the next call.
            If msLocationId = Nothing Then
                ' Mode 1 looks the location up on patient_encounter by enc_id.
                msLocationId = GetAutoFlowLocationID(msEncounterId, 1)
            End If
            ' A Nothing location, returned when zero rows or several rows match, skips the access
            ' check.
            If msLocationId <> Nothing AndAlso (Not gcSecurity.CheckModuleUpdateAccess(PermPosModule.Charges, msLocationId)) Then
                ProcessChargeMode = False
            End If
        End If

        'seting msLocationId to blank as new msEncounterId always require new LocationID
        msLocationId = String.Empty
    End Function

    ''' <summary>
    ''' Returns the location_id of an appointment (eMode 0) or an encounter (eMode 1) within the
    ''' current practice. It returns Nothing when the lookup does not yield exactly one row or when
    ''' an error occurs.
    ''' </summary>
    Public Function GetAutoFlowLocationID(ByRef sSourceID As String, ByRef eMode As Integer) As String
        Dim cTrans As New MITAREXTransType
        Dim aArray(,) As String
        Dim iNumCols As Short
        Dim lNumRows As Integer
        Dim iStatus As Short
        Dim iRetVal As Short

        On Error GoTo PROC_ERR

        With cTrans
            .Init()
            .Trans = "Select"
            If eMode = 0 Then
                .Table = "appointments"
            ElseIf eMode = 1 Then
                .Table = "patient_encounter"
            End If
            .Columns = "location_id"
            ' The key column follows the mode: appt_id for 0 and enc_id otherwise, with quotes in
            ' the source ID doubled.
            .Where = "where " & IIf(eMode = 0, "appt_id", "enc_id") & " = '" & Replace(sSourceID, "'", "''") & "' and practice_id = '" & gcMisc.PracticeID & "'"
        End With

        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(cTrans, aArray, iNumCols, lNumRows))

        ' Only a single matching row is trusted; a duplicate match is treated the same as no
        ' match.
        If lNumRows = 1 Then
            GetAutoFlowLocationID = aArray(1, 1)
        Else
            'there should always be a look up row - just in cast none found return NULL
            GetAutoFlowLocationID = Nothing
        End If

PROC_EXIT:
        aArray = Nothing
        cTrans = Nothing
        Exit Function

PROC_ERR:
        gcMisc.MMErrorMsg(Err, "modChart", "GetAutoFlowLocationID")

        GoTo PROC_EXIT
    End Function
    ''' <summary>
    ''' Counts the charge's trans_detail rows whose transaction is outside the AADJ, BEWO and SADJ
    ''' batches and has no disc_level. It returns 0 when the count row is missing.
    ''' </summary>
    Public Function BizNonAutoAdjTransCount(ByVal sPracID As String, ByVal sChargeID As String) As Short
        Dim aArray(,) As String
        Dim iNumCols As Short
        Dim lNumRows As Integer
        Dim iStatus As Short
        Dim iRetVal As Short
        Dim cTrans As New MITAREXTransType
        Dim iNumTrans As Short

        On Error GoTo PROC_ERR

        aArray = Nothing

        'return the count of applicable transactions 
        With cTrans
            .Trans = "SELECT"
            .Table = "trans_detail, transactions"
            .Columns = "count(*)"
            ' Both the practice and charge IDs are quote-escaped, and the join keeps detail rows
            ' and their transactions in the same practice.
            .Where = "WHERE trans_detail.practice_id = '" & Replace(sPracID, "'", "''") & "' AND charge_id = '" & Replace(sChargeID, "'", "''") & "' " & _
                        "AND trans_detail.practice_id = transactions.practice_id " & _
                        "AND trans_detail.trans_id = transactions.trans_id " & _
                        "AND transactions.batch_nbr <> 'AADJ' AND transactions.batch_nbr <> 'BEWO' AND transactions.batch_nbr <> 'SADJ' " & _
                        "AND transactions.disc_level is null "
        End With

        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(cTrans, aArray, iNumCols, lNumRows))

        If lNumRows = 1 Then
            ' count(*) arrives as a string and is converted implicitly to Short.
            iNumTrans = aArray(1, 1)
            BizNonAutoAdjTransCount = iNumTrans
        End If

' The exit path runs after both success and error, so ReRaiseError is called every time the
' function ends.
PROC_EXIT:
        'Clear object
        cTrans = Nothing

        'Re-raise the error
        gcMisc.ReRaiseError()

        Exit Function

PROC_ERR:
        gcMisc.MMErrorMsg(Err, "NGEPMBusinessModel", "NonAutoAdjTransCount")
        ' The failing call's description is appended to the shared gsErrorMessage text, followed
        ' by a source tag.
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ": NGEPMBusinessModel.NonAutoAdjTransCount"
        GoTo PROC_EXIT
    End Function

    ''' <summary>
    ''' finds default ndc value for ndc ID field from ndc_mstr using pref 2144
    ''' </summary>
    ''' <param name="cpt4_code_id"></param>
    ''' <returns type="string"></returns>
    ''' <remarks>pref added so practices will have the ability to link ndc with some other cpt4 code library
    ''' and newly introduced table cpt4_code_mstr is replacement to cpt4_library</remarks>
    Public Function GetDefaultNDC(ByVal cpt4_code_id As String) As String
        ' The result takes three forms: Nothing when the preference is blank, an empty string when
        ' zero rows or several rows are valid today, and otherwise the single ndc_id.
        Dim ndc_id As String
        If gcODBC.GetPracticePref(PreferenceKeyID.Ndc_Library).ToString().Length() = 0 Then 'No preference set
            Return Nothing
        End If
        Dim aArray(,) As String
        Dim cTrans As New MITAREXTransType
        Dim iStatus As Short
        Dim iNumCols As Short
        Dim lNumRows As Integer
        aArray = Nothing
        ndc_id = String.Empty
        With cTrans
            .Init()
            .Trans = "SELECT"
            .Columns = "ndc_id"
            .Table = "ndc_mstr"
            ' The library ID comes straight from the preference, and today's date from the
            ' database server bounds eff_date and exp_date.
            .Where = String.Format("WHERE library_id = '{0}' AND cpt4_code_id = '{1}' AND {2} BETWEEN eff_date AND exp_date", gcODBC.GetPracticePref(PreferenceKeyID.Ndc_Library), Replace(cpt4_code_id, "'", "''"), gcODBC.DBGetDateTime("yyyyMMdd"))
        End With
        iStatus = gcMisc.Process(gcODBC.DBLoadArray(cTrans, aArray, iNumCols, lNumRows))
        ' Several rows valid at once are treated as having no default.
        If lNumRows = 1 Then
            ndc_id = aArray(1, 1)  ''return default ndc value
        End If
        Return ndc_id
    End Function


    ''' <summary>
    ''' sets values of sEffDate and sExpDate by finding eff_date and exp_date of ndc from ndc_mstr corresponding to cpt4_code_id and ndc_id
    ''' </summary>
    ''' <param name="cpt4_code_id"></param>
    ''' <param name="ndc_id"></param>
    ''' <param name="sEffDate"></param>
    ''' <param name="sExpDate"></param>
    ''' <remarks></remarks>
    Public Sub GetNDCEffAndExpDates(ByVal cpt4_code_id As String, ByVal ndc_id As String, ByRef sEffDate As String, ByRef sExpDate As String)
        ' The ByRef date outputs stay unchanged when the preference is blank, when no row matches,
        ' or when the query throws.
        Dim ndc_id2 As String
        If gcODBC.GetPracticePref(PreferenceKeyID.Ndc_Library).ToString().Length() = 0 Then 'No preference set
            Exit Sub
        End If
        Dim aArray(,) As String
        Dim cTrans As New MITAREXTransType
        Dim iStatus As Short
        Dim iNumCols As Short
        Dim lNumRows As Integer
        aArray = Nothing
        Try
            With cTrans
                .Init()
                .Trans = "SELECT"
                .Columns = "eff_date, exp_date"
                .Table = "ndc_mstr"
                .Where = String.Format("WHERE library_id = '{0}' AND cpt4_code_id = '{1}' AND ndc_id = '{2}'", gcODBC.GetPracticePref(PreferenceKeyID.Ndc_Library), Replace(cpt4_code_id, "'", "''"), Replace(ndc_id, "'", "''"))
            End With
            iStatus = gcMisc.Process(gcODBC.DBLoadArray(cTrans, aArray, iNumCols, lNumRows))
            ' If several rows match, the dates of the first returned row are used.
            If lNumRows > 0 Then
                sEffDate = aArray(1, 1)
                sExpDate = aArray(2, 1)
            End If
        Catch ex As Exception
            gcMisc.WriteToDebugLogFile("BizModel:GetNDCEffAndExpDates = '" & ex.Message.ToString() & "'")
            Exit Sub
        Finally
            ''Clear object
            cTrans = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Inserts record in ndc_mstr from CMS1500F with default values if ndc_id does not exist 
    ''' </summary>
    ''' <param name="cpt4_code_id"></param>
    ''' <param name="ndc_id"></param>
    ''' <remarks></remarks>
    Public Sub CheckIfNDCExistsAndAddToLibrary(ByVal cpt4_code_id As String, ByVal ndc_id As String, ByVal unit_price As String, ByVal basis_of_measure As String, _
                                            ByVal unit_count As String, ByVal service_item_desc As String)
        ' The select and insert use the same library, CPT4 code and NDC key, so no second row is
        ' added for a combination that already exists.
        Dim ndc_id2 As String
        'If Ndc_Library pref is blank then S/W will not store EHR Provided Drug Information in any NDC Code library
        If gcODBC.GetPracticePref(PreferenceKeyID.Ndc_Library).ToString().Length() = 0 Then 'No preference set
            Exit Sub
        End If
        Dim aArray(,) As String
        Dim cTrans As New MITAREXTransType
        Dim ctrans2 As New MITAREXTransType
        Dim iStatus As Short, iRetVal As Short
        Dim tsCount As Short
        Dim tsTrans(1) As MITAREXTransTSType
        Dim iNumCols As Short
        Dim lNumRows As Integer
        Dim params As Object
        aArray = Nothing
        ndc_id2 = String.Empty

        tsTrans(1) = New MITAREXTransTSType
        Try

            With cTrans
                .Init()
                .Trans = "SELECT"
                .Columns = "ndc_id"
                .Table = "ndc_mstr"
                .Where = String.Format("WHERE library_id = '{0}' AND cpt4_code_id = '{1}' AND ndc_id = '{2}'", gcODBC.GetPracticePref(PreferenceKeyID.Ndc_Library), Replace(cpt4_code_id, "'", "''"), Replace(ndc_id, "'", "''"))
            End With
            iStatus = gcMisc.Process(gcODBC.DBLoadArray(ctrans, aArray, iNumCols, lNumRows))
            ' A new entry is added only when no row exists for this library, CPT4 code and NDC.
            If lNumRows = 0 Then
                With cTrans2
                    .Init()
                    .Trans = "INSERT INTO"
                    .Table = "ndc_mstr"
                    .VarColumns = "library_id, ndc_id, cpt4_code_id, eff_date, exp_date, drug_unit_price, basis_of_measure, drug_unit_count, description "
                    .Vars(1) = gcODBC.GetPracticePref(PreferenceKeyID.Ndc_Library)
                    .Vars(2) = ndc_id
                    .Vars(3) = cpt4_code_id
                    ' The new entry is effective from the server's current date, and its expiry is
                    ' set to the fixed 20991231 value.
                    .Vars(4) = gcODBC.DBGetDateTime("yyyyMMdd")
                    .Vars(5) = "20991231"
                    ' Both Nothing and an empty string count as no price, and 0 is stored in that
                    ' case.
                    If unit_price Is Nothing Or unit_price = Nothing Then
                        .Vars(6) = 0
                    Else
                        .Vars(6) = unit_price
                    End If
                    .VarFormat(6) = TransTypeFormat.gcMoney000
                    ' This later assignment replaces the gcMoney000 format set on the line above,
                    ' so gcMoney is the format in effect.
                    .VarFormat(6) = TransTypeFormat.gcMoney
                    .Vars(7) = basis_of_measure
                    .Vars(8) = unit_count
                    .Vars(9) = service_item_desc
                    .Signature = SignatureFormat.gcUserName
                End With
                ' The insert is executed here, signed with the user name.
                iStatus = gcMisc.Process(gcODBC.DBTransSingle([params], ctrans2))
            End If

            ' The set's one statement is copied from ctrans2.Sql and executed after the existence
            ' check on either branch.
            tsTrans(1).Sql = ctrans2.Sql

            iStatus = gcMisc.Process(gcODBC.DBExecManyTS(tsTrans))
        Catch ex As Exception
            gcMisc.WriteToDebugLogFile("BizModel:CheckIfNDCExistsAndAddToLibrary = '" & ex.Message.ToString() & "'")
            Exit Sub
        Finally
            ''Clear object
            cTrans = Nothing
            ctrans2 = Nothing
            params = Nothing
            tsTrans = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Appends two blank lines and a dated bad-debt note to the description of the encounter's
    ''' active note whose trimmed subject is 'Agency Bad Debt Write Off'. The routine has no error
    ''' handler, so an exception propagates to the caller.
    ''' </summary>
    Public Sub UpdateBadDebtEncounterNote(ByVal enc_id As String)
        Dim ts(1) As MITAREXTransTSType
        ts(1) = New MITAREXTransTSType
        ' The date comes from the database server in MM/DD/YYYY form; only enc_id is
        ' quote-escaped, while the practice ID is inserted as stored.
        ts(1).Sql = "Update encounter_notes set description = description + " & "CHAR(13) + CHAR(10) + CHAR(13) + CHAR(10) + " & "'Bad Debt Encounter reached $0 balance on " & _
            gcODBC.DBGetDateTime("MM/DD/YYYY") & "' where practice_id = '" & _
            gcMisc.PracticeID & "' and enc_id = '" & Replace(enc_id, "'", "''") & "' and ltrim(rtrim(subject)) = ltrim(rtrim('Agency Bad Debt Write Off ')) and delete_ind = 'N'"
        ' The update is signed with the current user name.
        ts(1).Signature = SignatureFormat.gcUserName
        Dim recAff As Short = gcMisc.Process(gcODBC.DBExecManyTS(ts))
        ts = Nothing
    End Sub
End Module
