' Looks up charge, encounter and system settings with select descriptions run through
' gcODBC.DBLoadArray, whose result arrays are read as (column, row) from 1, and applies
' encounter-level sliding fee adjustments. GetLastCOB goes from a charge to its encounter and then
' to that encounter's highest cob value. GetSysInfoHideValues caches a sys_info flag in the module
' fields mbSysInfo and mbHideEncChg, and chkTransApprTaskType records its result in
' mbChkTransPendAppr. ApprovalPending calls both before it runs a stored procedure.
' BizApplyEncBasedSlidingFee runs a chain of guard queries on the shared module object mcTrans,
' may warn about overdue re-verification, then calls the adjustment procedure and reports the
' total.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components

Partial Module modBusinessModel





    ''' <summary>
    ''' Returns the highest cob on the encounter that owns the charge, or 0 when the encounter has
    ''' no payer rows or an error occurs.
    ''' </summary>
    Public Function GetLastCOB(ByVal sCharge_id As String) As Short
        On Error GoTo DisplayError

        Dim COBTrans As New Odbc.MITAREXTransType
        Dim COBAry(,) As String
        Dim COBEncTrans As Odbc.MITAREXTransType
        Dim COBEncAry(,) As String
        Dim sEncID As String
        Dim iAns As Short
        Dim iCols As Short
        Dim iCOBCols As Short
        Dim iCount As Integer
        Dim iCOBCount As Integer

        ' This default of 0 is what callers get on the error path, because DisplayError never
        ' assigns a value.
        GetLastCOB = 0

        With COBTrans
            .Init()
            .Trans = "select"
            .Table = "charges"
            .Columns = "source_id"
            ' Doubling single quotes keeps the charge id inside the SQL literal, so an id such as
            ' O'B becomes O''B.
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and charge_id = '" & Replace(sCharge_id, "'", "''") & "'"
        End With
        iAns = gcMisc.Process(gcODBC.DBLoadArray(COBTrans, COBAry, iCols, iCount, Nothing))
        ' The charge's source_id is taken as the encounter id for the second query.
        sEncID = COBAry(1, 1)


        COBEncTrans = New Odbc.MITAREXTransType
        With COBEncTrans
            .Init()
            .Trans = "select"
            .Table = "encounter_payer"
            .Columns = "max(cob)"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & Replace(sEncID, "'", "''") & "'"
        End With
        iAns = gcMisc.Process(gcODBC.DBLoadArray(COBEncTrans, COBEncAry, iCOBCols, iCOBCount, Nothing))
        If iCOBCount > 0 Then
            ' The string from max(cob) is converted to Short implicitly, which Option Strict Off
            ' permits.
            GetLastCOB = COBEncAry(1, 1)
        End If

' Both the normal and the error path end here, so the transaction objects are released and
' gcMisc.ReRaiseError is called in either case.
ExitProc:
        COBTrans = Nothing
        COBEncTrans = Nothing
        gcMisc.ReRaiseError()
        Exit Function

DisplayError:
        gcMisc.MMErrorMsg(Err, Err.Description, "GetLastCOBExit")

        GoTo ExitProc

    End Function

    ''' <summary>
    ''' Reads sys_info only until one row has been loaded; after that it answers from the
    ''' module-level cache.
    ''' </summary>
    Public Function GetSysInfoHideValues() As Boolean

        Try

            ' mbSysInfo turns True only after a successful read, so the cached mbHideEncChg lasts
            ' for the rest of the module's lifetime.
            If mbSysInfo Then
                GetSysInfoHideValues = mbHideEncChg
                Exit Function
            End If
            Dim sysInfoTrans As Odbc.MITAREXTransType
            Dim ary(,) As String
            Dim iAns As Short
            Dim iCols As Short
            Dim iCount As Integer

            sysInfoTrans = New Odbc.MITAREXTransType
            With sysInfoTrans
                .Init()
                .Trans = "select"
                .Table = "sys_info"
                .Columns = "hide_enc_void_ind"
            End With
            iAns = gcMisc.Process(gcODBC.DBLoadArray(sysInfoTrans, ary, iCols, iCount, Nothing))
            ' With no sys_info row the cache stays unset, the function returns False, and the next
            ' call queries again.
            If iCount > 0 Then
                ' Only an exact "Y" counts as set; "y", "N" or an empty value all give False.
                If ary(1, 1) = "Y" Then
                    mbHideEncChg = True
                Else
                    mbHideEncChg = False
                End If
                GetSysInfoHideValues = mbHideEncChg
                mbSysInfo = True
            End If

        Catch ex As Exception
            ' After an exception the function returns False, its default, and the message is
            ' appended to gsErrorMessage for the caller to show.
            gcMisc.MMErrorMsg(ex, "modBusinessModel", "GetSysInfoHideValues")
            gsErrorMessage &= vbNewLine & ex.Message & ":  modBusinessModel.GetSysInfoHideValues"
        End Try
    End Function


    ''' <summary>
    ''' True when the current practice has any member row tied to task actions 124, 125 or 126; the
    ''' result is also stored in mbChkTransPendAppr.
    ''' </summary>
    Public Function chkTransApprTaskType() As Boolean
        Dim ans As Short
        Dim memberCols As Short
        Dim memberCount As Integer
        Dim membersTrans As Odbc.MITAREXTransType
        Dim membersArray(,) As String


        Try

            membersTrans = New Odbc.MITAREXTransType
            With membersTrans
                .Init()
                .Trans = "select"
                .Table = "task_type_action tta, task_type_action_members ttam"
                .Columns = "ttam.task_type_id"
                ' The three action ids are concatenated into the IN list as plain numbers, without
                ' quotes.
                .Where = "where tta.task_action_id IN (" & 124 & ", " & _
                    126 & ", " & 125 & ") and " & _
                    "tta.task_type_action_id = ttam.task_type_action_id  and " & _
                    "ttam.practice_id = '" & gcMisc.PracticeID & "' "

            End With

            ans = gcMisc.Process(gcODBC.DBLoadArray(membersTrans, membersArray, memberCols, memberCount, Nothing))

            If memberCount > 0 Then
                mbChkTransPendAppr = True
            Else
                mbChkTransPendAppr = False
            End If
            Return mbChkTransPendAppr

        Catch ex As Exception
            ' On an exception the function returns False and mbChkTransPendAppr keeps its previous
            ' value.
            gcMisc.MMErrorMsg(ex, "modBusinessModel", "chkTransApprTaskType")
            gsErrorMessage &= vbNewLine & ex.Message & ":  modBusinessModel.chkTransApprTaskType"
        End Try

    End Function


    ''' <summary>
    ''' Decides whether the encounter has an approval pending for ApprType, combining the sys_info
    ''' flag, the task type check and a stored procedure.
    ''' </summary>
    Public Function ApprovalPending(ByVal sEncounterID As String, ByVal ApprType As Char) As Boolean
        Dim TransTS(1) As Odbc.MITAREXTransTSType
        Dim Ans As Short
        Dim ApprovalSysInfo As Boolean
        Dim ApprovalTaskFlag As Boolean
        Dim StrPendingTrans As String = String.Empty


        ApprovalSysInfo = GetSysInfoHideValues()
        ' Assigning False here does not leave the function; both checks always run, and only the
        ' combined test below decides.
        If Not ApprovalSysInfo Then
            ApprovalPending = False
        End If

        ApprovalTaskFlag = chkTransApprTaskType()
        If Not ApprovalTaskFlag Then
            ApprovalPending = False
        End If


        ' The stored procedure is skipped only when both flags are False; if either one is True,
        ' the database makes the decision.
        If Not ApprovalSysInfo And Not ApprovalTaskFlag Then
            ApprovalPending = False
        Else
            ' Only element 1 of the array is filled before the whole array is passed to
            ' DBExecManyTS.
            TransTS(1) = New Odbc.MITAREXTransTSType

            With TransTS(1).Procedure
                .ProcedureName = "ng_check_enc_pending_appr"

                .AddParmVar("pi_enc_id", sEncounterID, Odbc.TransTypeFormat.SingleQuote)
                .AddParmVar("pi_practice_id", gcMisc.PracticeID, Odbc.TransTypeFormat.SingleQuote)
                .AddParmVar("pi_appr_type", ApprType, Odbc.TransTypeFormat.SingleQuote)

                Ans = gcODBC.DBExecManyTS(TransTS, False, False)
                ' The answer comes from the procedure's output parameter after execution; only "Y"
                ' means pending, and any other value gives False.
                StrPendingTrans = TransTS(1).Procedure.Parm("po_enc_appr_ind").ParmValue

                If StrPendingTrans = "Y" Then
                    ApprovalPending = True
                Else
                    ApprovalPending = False
                End If
            End With

        End If

    End Function

    ''' <summary>
    ''' Applies charge-mode ("V") sliding fee adjustments to a whole encounter, once a series of
    ''' early-exit checks has passed.
    ''' </summary>
    Public Sub BizApplyEncBasedSlidingFee(ByVal sEncounterID As String)
        Dim mary(,) As String
        ' The same "V" is sent as the procedure's schedule mode and as the invoice-status method.
        Const SLIDING_FEE_ADJ_METHOD_CHARGE As String = "V"
        Dim nColCount As Short
        Dim nCount As Integer
        Dim nChgTotal As Double
        Dim nResult As Short
        Dim sEncNbr As String
        Dim bContinueSilent As Boolean
        Dim bContEditInd As Boolean
        Dim idx As Short
        Dim msgAns As Short
        Dim ManagedCareObject As MITAREXManagedCare

        Dim strReverifyDateAlertOverride As String = "N"
        Dim objPWK As GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc
        Dim bEncInProcess As Boolean = False

        Dim strEli As String

        objPWK = New GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc


        On Error GoTo DisplayError
        ' An empty or blank encounter id returns straight away, with no queries.
        If Len(Trim(sEncounterID)) = 0 Then
            GoTo ExitProc
        End If


        'see if we need to apply sliding fee here
        mcTrans = New Odbc.MITAREXTransType

        ' ISNULL maps a missing action indicator to 'N', so only an explicit 'Y' marks the
        ' encounter as in process.
        strEli = "SELECT enc_nbr, ISNULL(sliding_fee_action_ind, 'N') FROM patient_encounter where enc_id = '" & Replace(sEncounterID, "'", "''") & "' and practice_id = '" & gcMisc.PracticeID & "' "
        With mcTrans
            .Init()
            .GenSQL = 2
            .Sql = strEli
        End With

        nResult = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, mary, nColCount, nCount, Nothing))
        If nCount > 0 Then
            sEncNbr = mary(1, 1)
            ' mary(2, 1) is the second selected column, the sliding fee action indicator.
            bEncInProcess = (mary(2, 1) = "Y")

        End If

        If bEncInProcess Then
            GoTo ExitProc
        End If

        'See if any sliding fee schedules use charge mode -- if not, don't bother trying to apply them here
        strEli = "SELECT count(*) FROM sliding_fee_sch_dtl_descs where schedule_fee_mode = 'V'  "
        With mcTrans
            .Init()
            .GenSQL = 2
            .Sql = strEli
        End With

        nResult = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, mary, nColCount, nCount, Nothing))

        If nCount > 0 Then
            ' The count arrives as a string and is compared with 0 implicitly; if no schedule uses
            ' charge mode, nothing can apply, so the routine exits.
            If mary(1, 1) = 0 Then
                GoTo ExitProc
            End If
        End If


        ' skip the encounter when its primary payer has the sliding fee insurance indicator set

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Columns = "sliding_fee_ins_ind"
            .Table = "payer_mstr p, patient_encounter pe"
            .Where = "where pe.practice_id = '" & gcMisc.PracticeID & "' and pe.enc_id = '" & Replace(sEncounterID, "'", "''") & "' and pe.cob1_payer_id = p.payer_id "
        End With

        nResult = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, mary, nColCount, nCount, Nothing))
        ' It exits only when exactly one primary payer row has "Y"; an encounter with no matching
        ' cob1 payer carries on.
        If nCount = 1 Then
            If mary(1, 1) = "Y" Then
                GoTo ExitProc
            End If
        End If

        ' The location check and its message run only in interactive mode; in silent mode the
        ' routine continues without this check.
        If Not gcMisc.SilentMode Then
            If Not ProcessChargeMode(sEncounterID) Then
                gcMisc.ShowMessageBox("This encounter is in a non-preferred location and cannot be processed.", MsgBoxStyle.Information, "")
                GoTo ExitProc
            End If
        End If

        'Capture the practice pref 1950"Reverify Family Size/Income upon changing DOS"
        'if "Yes"
        '  use beginning DOS of the first charge in the encounter with a 'V'.  As we utilize the sliding fee adj, 
        '  compare the reverify_days with the verify date.  If the begin dos is past the calculated paste due date, 
        '  issue a warning.
        If CBool(gcODBC.GetPracticePref(1950, False)) Then

            ' The union collects charge-mode ("V") charges whose begin date of service falls
            ' inside both a sliding fee assignment and the household head's family info period.
            ' The first half uses the patient's person-level assignment and the second the
            ' encounter's own schedules, both limited to schedules in this practice that have
            ' charge-mode detail rows.
            strEli = "SELECT asfs.sliding_fee_id, sf.reverify_days, afi.verify_date, c.begin_date_of_service "
            strEli &= "FROM sliding_fee_sched_mstr sf, practice_person_sliding_fee asfs, patient_encounter pe, practice_person_family_info afi, charges c, patient pt "
            strEli &= "WHERE pe.enc_id = '" & Replace(sEncounterID, "'", "''") & "' "
            strEli &= "AND pe.person_id = asfs.person_id "
            strEli &= "AND pe.practice_id = asfs.practice_id "
            strEli &= "AND pe.person_id = pt.person_id "
            strEli &= "AND pe.practice_id = pt.practice_id "
            strEli &= "AND pt.practice_id = afi.practice_id "
            strEli &= "AND pt.head_of_household_id = afi.person_id "
            strEli &= "AND pe.enc_id = c.source_id "
            strEli &= "AND c.source_type = 'V' "
            strEli &= "AND c.begin_date_of_service BETWEEN asfs.eff_date AND asfs.exp_date "
            strEli &= "AND c.begin_date_of_service BETWEEN afi.eff_date AND afi.exp_date "
            strEli &= "AND asfs.sliding_fee_id = sf.sliding_fee_id "
            strEli &= "AND EXISTS (select TOP(1) 1 from practice_mstr_files pmf where pmf.mstr_file_id = sf.sliding_fee_id AND pmf.practice_id = '" & gcMisc.PracticeID & "')"
            strEli &= "AND EXISTS (select TOP(1) 1 from sliding_fee_sch_dtl_descs sdd where sdd.sliding_fee_id = asfs.sliding_fee_id AND sdd.schedule_fee_mode = 'V') "
            strEli &= "UNION "
            strEli &= "SELECT esfs.sliding_fee_id, sf.reverify_days, afi.verify_date, c.begin_date_of_service "
            strEli &= "FROM sliding_fee_sched_mstr sf, enc_sliding_fee_schedules esfs, practice_person_family_info afi, charges c, patient_encounter pe, patient pt "
            strEli &= "WHERE esfs.enc_id = '" & Replace(sEncounterID, "'", "''") & "' "
            strEli &= "AND pe.enc_id = esfs.enc_id "
            strEli &= "AND pe.person_id = pt.person_id "
            strEli &= "AND pe.practice_id = pt.practice_id "
            strEli &= "AND pt.practice_id = afi.practice_id "
            strEli &= "AND pt.head_of_household_id = afi.person_id "
            strEli &= "AND c.source_id = esfs.enc_id "
            strEli &= "AND c.source_type = 'V' "
            strEli &= "AND c.begin_date_of_service BETWEEN esfs.eff_date AND esfs.exp_date "
            strEli &= "AND c.begin_date_of_service BETWEEN afi.eff_date AND afi.exp_date "
            strEli &= "AND esfs.sliding_fee_id = sf.sliding_fee_id "
            strEli &= "AND EXISTS (select TOP(1) 1 from practice_mstr_files pmf where pmf.mstr_file_id = sf.sliding_fee_id AND pmf.practice_id = '" & gcMisc.PracticeID & "')"
            strEli &= "AND EXISTS (select TOP(1) 1 from sliding_fee_sch_dtl_descs sdd where sdd.sliding_fee_id = esfs.sliding_fee_id AND sdd.schedule_fee_mode = 'V') "

            With mcTrans
                .Init()
                .GenSQL = 2
                .Sql = strEli
                ' Columns 3 and 4 are cut to the date part, so the day comparison below ignores
                ' time of day.
                .FormatCol(3) = Odbc.TransTypeFormat.OnlyDatePart
                .FormatCol(4) = Odbc.TransTypeFormat.OnlyDatePart

            End With
            nResult = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, mary, nColCount, nCount, Nothing))
            ' When this preference is on and no charge qualifies, the routine exits before any
            ' adjustment is made.
            If nCount = 0 Then
                GoTo ExitProc
            Else
                If Not gcMisc.SilentMode Then
                    strReverifyDateAlertOverride = "N"

                    If CBool(gcODBC.GetPracticePref(1950, False)) Then

                        For idx = 1 To nCount
                            ' The re-verification due date is verify_date plus reverify_days. For
                            ' example, with verification on day 0, reverify_days 30 and a service
                            ' date on day 45, DateDiff gives 30 - 45 = -15, which is below zero,
                            ' so the user is prompted.
                            If DateDiff(DateInterval.Day, CDate(mary(4, idx)), DateAdd(DateInterval.Day, CShort(mary(2, idx)), CDate(mary(3, idx)))) < 0 Then

                                msgAns = gcMisc.ShowMessageBox("This encounter contains charges whose date(s) of service are past the re-verification date for family size and income.  Would you still like to apply the sliding fee adjustments?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "")

                                If msgAns = MsgBoxResult.Yes Then
                                    strReverifyDateAlertOverride = "Y"
                                End If

                                ' Only the first overdue row prompts. "Yes" sends override "Y";
                                ' "No" keeps "N", but the procedure is still called.
                                Exit For
                            End If
                        Next
                    End If

                End If
            End If

            mary = Nothing

        End If

        'Apply encounter based sliding fee adjustments
        With mcTrans
            .Init()
            ' pi_charge_id is passed as a database null, so the adjustment covers the whole
            ' encounter rather than a single charge.
            .Procedure.ProcedureName = "ng_add_sliding_fee_adjustments"
            .Procedure.AddParmVar("pi_schedule_mode", SLIDING_FEE_ADJ_METHOD_CHARGE, Odbc.TransTypeFormat.SingleQuote)
            .Procedure.AddParmVar("pi_practice_id", gcMisc.PracticeID, Odbc.TransTypeFormat.SingleQuote)
            .Procedure.AddParmVar("pi_enc_id", sEncounterID, Odbc.TransTypeFormat.SingleQuote)
            .Procedure.AddParmVar("pi_charge_id", vbNullString, Odbc.TransTypeFormat.DBNullString)
            .Procedure.AddParmVar("pi_user_id", gcMisc.User, Odbc.TransTypeFormat.SingleQuote)
            .Procedure.AddParmVar("pi_is_logging_on_ind", "Y", Odbc.TransTypeFormat.SingleQuote)
            .Procedure.AddParmVar("pi_verify_date_override", strReverifyDateAlertOverride, Odbc.TransTypeFormat.SingleQuote)

        End With

        ' Rows returned by the procedure replace mary, and their first column is later used as the
        ' adjustment description.
        nResult = gcMisc.Process(gcODBC.LoadSPResultsArray(mcTrans, mary, nColCount, nCount, "TTng_add_sliding_fee_adjts2"))

        ' Invoice status, contract edit and alert steps happen only when the procedure returned at
        ' least one row.
        If nCount > 0 Then
            ManagedCareObject = New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)


            'Update invoice status after applying the sliding fee adjustments
            objPWK.UpdateEncounterInvoiceStatus(sEncounterID, SLIDING_FEE_ADJ_METHOD_CHARGE, "Transaction", Nothing, Nothing, False, Nothing)


            'let the user know which encounter was adjusted and the amount
            nChgTotal = 0

            ' The second result column holds the adjustment amounts; for example, rows of -20 and
            ' -5.5 give a total of -25.5.
            For idx = 1 To nCount
                nChgTotal += CDbl(mary(2, idx))
            Next

            ' Sliding Fee contract management indicator
            ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.CONT_RPT_SLIDING_FEE_ADJ, MITAREXBizModel.ContractEditModuleConstants.CONT_SERVICES, 0, bContinueSilent, bContEditInd)

            If Not gcMisc.SilentMode Then
                If nChgTotal <> 0 Then
                    If bContEditInd Then
                        With ManagedCareObject
                            ' The format pattern shows the total with two decimals, for example
                            ' 125.5 becomes "$125.50".
                            .AddApptError(2, "A " + Microsoft.VisualBasic.Compatibility.VB6.Support.Format(nChgTotal, "$######.00") + " sliding fee adjustment has been created for this encounter.", "Encounter Number: " & sEncNbr, 0)
                            .AutoSlidingFee = True
                            .SlidingFeeDesc = Trim(mary(1, 1))
                            .ShowAlerts()
                        End With
                    End If
                End If
            End If
        End If


' Both the normal and the error path release mary, the shared mcTrans and the managed care object
' here.
ExitProc:
        mary = Nothing
        mcTrans = Nothing
        ManagedCareObject = Nothing
        Exit Sub

DisplayError:
        ' The error is reported but not raised again, so callers see a normal return.
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizApplyEncBasedSlidingFee")
        GoTo ExitProc
    End Sub

End Module
