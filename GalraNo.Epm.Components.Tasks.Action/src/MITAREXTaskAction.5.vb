' Raises task actions for payment and adjustment transactions, for encounter changes and voids,
' and for deleted transactions. Rows are read through gcODBC.DBLoadArray into string arrays
' indexed (column, row) from 1, and each match is passed to ProcessTaskAction with a TaskActions
' code. The payment check stores the transaction ID in msTransID and the row's payer in msPayerID
' while it calls ProcessTaskAction, then clears msPayerID. The encounter change and void checks
' read mbTaskUpdateSuccess and msTaskID only after ProcessTaskAction returns, to choose the ID
' they return and whether to send the approval email. The completion, cancellation and deletion
' checks raise one action for each approval cross-reference row found.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Misc

Partial Public Class MITAREXTaskAction

    ''' <summary>
    ''' Checks one payment or adjustment transaction in two passes. Pass A raises actions for
    ''' charges whose service item is not in the payer's contract. Pass B raises reason-code actions
    ''' for each reason code link, each non-blank modifier and each reason-code subgroup. Every
    ''' query keys on msTransID, so it must be set before either pass runs.
    ''' </summary>
    Public Sub CheckPaymentTaskAction(ByVal sHoldPayID As String, ByVal sHoldAdjID As String)
        'PAY
        Dim oTrans As New MITAREXTransType
        Dim asTransData As String(,)
        Dim iTransCols As Short
        Dim iNumTransRows As Integer
        Dim asTransData2(,) As String
        Dim hRecCount As Integer
        Dim hRecordCount As Long
        Dim sPayerID As String
        Dim sPersonID As String
        Dim sEncID As String
        Dim iCtr As Short
        Dim iCtr2 As Short
        Dim iCtr3 As Integer
        Dim iCtr4 As Long
        Dim sHoldContID As String
        Dim sCode As String
        Dim sIndivOrG As String
        Dim sCodeDeptID As String
        Dim sREASONModifier As String
        Dim sReasonSubGroup As String
        Dim sGuarID As String
        Dim sEncounterNumber As String
        Dim sPayAdjID As String

        'Done this way since Reversal can have both Pay and Adj holds
        If Not sHoldPayID = String.Empty Then
            ' The pay hold wins when both IDs are given, e.g. pay P1 and adjustment A1 checks only
            ' P1.
            msTransID = sHoldPayID
        ElseIf Not sHoldAdjID = String.Empty Then
            msTransID = sHoldAdjID
        Else
            ' With both IDs empty, no query runs and msTransID and msPayerID keep their previous
            ' values.
            GoTo ExitSub
        End If

        '+++++++++++++++++++++++++++++++++++++++++++++++++
        'A) primary CPT4-related levels
        asTransData = Nothing

        oTrans.Init()
        oTrans.Trans = "Select"
        oTrans.Table = "transactions t, trans_detail td, patient_encounter pe, payer_mstr pm, charges c"
        ' Columns are read back by position: 1 rendering_id, 2 financial_class, 3 enc_id, 4
        ' person_id, 5 payer_id, 6 charge_id, 7 enc_nbr.
        oTrans.Columns = "c.rendering_id, pm.financial_class, pe.enc_id, pe.person_id, t.payer_id, td.charge_id, pe.enc_nbr "
        ' Single quotes in the ID are doubled so the value stays inside the SQL string literal,
        ' e.g. ab'c becomes ab''c. Every Where clause below uses the same escaping.
        oTrans.Where = "where td.trans_id = '" & Replace(msTransID, "'", "''") & "' AND td.trans_id = t.trans_id AND t.source_id = pe.enc_id AND t.payer_id = pm.payer_id AND td.charge_id = c.charge_id"
        ' The array comes back indexed (column, row) from 1 and iNumTransRows holds the row count.
        ' Zero rows skips the loop.
        iCtr = gcODBC.DBLoadArray(oTrans, asTransData, iTransCols, iNumTransRows)
        iCtr = gcMisc.Process(iCtr)

        For iCtr3 = 1 To iNumTransRows
            ' sPayerID gets column 3, the encounter ID, and sEncID gets column 4, the person ID.
            ' They are passed as ProcessTaskAction's second and first arguments, the same
            ' person-then-encounter order the encounter checks below use.
            sPayerID = Trim(asTransData(3, iCtr3))
            sEncID = Trim(asTransData(4, iCtr3))
            ' Keeps the current row's payer for the calls below. It still holds the last row's
            ' payer during pass B and is cleared only after both passes.
            msPayerID = Trim(asTransData(5, iCtr3))
            sHoldContID = GetContractID(Trim(asTransData(5, iCtr3)))

            ' A payer with no contract gives an empty ID, and that charge is not checked.
            If Not sHoldContID = String.Empty Then
                ' Only a charge whose service item is missing from the contract raises actions,
                ' and one department ID from GetSIMDepartment feeds all three calls.
                If Not VerifyCPT4InContract(Trim(asTransData(6, iCtr3)), sHoldContID) Then
                    'Problem found!
                    sCodeDeptID = GetSIMDepartment(Trim(asTransData(6, iCtr3)))
                    ' The same miss raises three actions: one keyed by financial class, one by
                    ' rendering provider, and one by both. Each carries the encounter number from
                    ' column 7.
                    ProcessTaskAction(sEncID, sPayerID, String.Empty, TaskActions.mmCheckPaymentFinancialCPT4, ,
                                     Trim(asTransData(2, iCtr3)), , sCodeDeptID, , , , , Trim(asTransData(7, iCtr3)), msPayerID)
                    ProcessTaskAction(sEncID, sPayerID, String.Empty, TaskActions.mmCheckPaymentRenderingCPT4, Trim(asTransData(1, iCtr3)),
                                     sCodeDeptID, , , , , , , Trim(asTransData(7, iCtr3)))
                    ProcessTaskAction(sEncID, sPayerID, String.Empty, TaskActions.mmCheckPaymentFinRenCPT4, ,
                                     Trim(asTransData(2, iCtr3)), , Trim(asTransData(1, iCtr3)), sCodeDeptID, , , , Trim(asTransData(7, iCtr3)), msPayerID)
                End If
            End If
        Next iCtr3

        '+++++++++++++++++++++++++++++++++++++++++++++++++
        'B) CPT4-Modifier-related levels
        oTrans.Init()
        oTrans.Trans = "Select"
        ' The inner join on reason_code_links means only charges of this transaction that have a
        ' reason code link return rows, one row per link.
        oTrans.Table = "transactions t, trans_detail td, patient_encounter pe, payer_mstr pm, charges c, reason_code_links rcl"
        ' Column positions: 1 rendering provider, 2 financial class, 3 enc_id, 4-5 service item
        ' library and ID, 6-9 modifiers, 10-11 reason library and code, 12 person_id, 13 enc_nbr,
        ' 14 payer_id, 15 charge_id, 16 trans_id.
        oTrans.Columns = "pe.rendering_provider_id, pm.financial_class, pe.enc_id, c.service_item_lib_id, c.service_item_id, " & _
            "modifier_1, modifier_2, modifier_3, modifier_4, rcl.library_id, rcl.reason_code_id, pe.person_id, pe.enc_nbr, pm.payer_id, c.charge_id, td.trans_id "
        oTrans.Where = "where td.trans_id = '" & Replace(msTransID, "'", "''") & "' AND td.trans_id = t.trans_id AND " & _
            "t.source_id = pe.enc_id AND t.payer_id = pm.payer_id AND td.charge_id = c.charge_id AND " & _
            "td.practice_id = rcl.practice_id AND td.charge_id = rcl.charge_id AND td.trans_id = rcl.trans_id "
        iCtr = gcODBC.DBLoadArray(oTrans, asTransData, iTransCols, iNumTransRows)
        iCtr = gcMisc.Process(iCtr)

        For iCtr3 = 1 To iNumTransRows
            ' As in pass A, sEncID gets the person ID and sPayerID the encounter ID, while
            ' sPersonID here receives enc_nbr.
            sEncID = Trim(asTransData(12, iCtr3))
            sPayerID = Trim(asTransData(3, iCtr3))
            sPersonID = Trim(asTransData(13, iCtr3))

            '1. CPT4 + mod
            sIndivOrG = "C"
            ' Pairs are comma-joined, e.g. reason library L1 and code R7 give L1,R7. The
            ' department value is built the same way from the service item library and ID.
            sCode = Trim(asTransData(10, iCtr3)) & "," & Trim(asTransData(11, iCtr3))
            sCodeDeptID = Trim(asTransData(4, iCtr3)) & "," & Trim(asTransData(5, iCtr3))
            ' sEncounterNumber receives the financial class from column 2, and sPayAdjID receives
            ' the payer ID from column 14.
            sEncounterNumber = Trim(asTransData(2, iCtr3))
            sPayAdjID = Trim(asTransData(14, iCtr3))
            ' The reason code pair is raised once per row, before any modifier-specific actions.
            ProcessTaskAction(sEncID, sPayerID, String.Empty, TaskActions.mmCheckPaymentReasonSIMFin, sIndivOrG,
                                 sCode, sCodeDeptID, , sEncounterNumber, , , , sPersonID, sPayAdjID)

            ' Modifier columns 6 to 9 are scanned in order. Each non-blank one raises a modifier
            ' action and a modifier-plus-financial-class action, so a row with two modifiers adds
            ' four calls.
            For iCtr2 = 6 To 9
                If Not Trim(asTransData(iCtr2, iCtr3)) = String.Empty Then
                    sREASONModifier = Trim(asTransData(iCtr2, iCtr3))

                    '2. CPT4 + mod
                    ProcessTaskAction(sEncID, sPayerID, String.Empty, TaskActions.mmCheckPaymentReasonSIMMod, sIndivOrG, sCode,
                                         sCodeDeptID, sREASONModifier, , , , , sPersonID)

                    '3. CPT4 + mod +fin
                    ProcessTaskAction(sEncID, sPayerID, String.Empty, TaskActions.mmCheckPaymentReasonSIMModFin, sIndivOrG, sCode,
                                                             sCodeDeptID, sREASONModifier, , sEncounterNumber, , , sPersonID, sPayAdjID)
                End If
            Next iCtr2

            ' sGuarID receives the transaction ID from column 16 and sReasonSubGroup the charge ID
            ' from column 15. The subgroup lookup runs only when both are non-blank.
            sGuarID = Trim(asTransData(16, iCtr3))
            sReasonSubGroup = Trim(asTransData(15, iCtr3))

            ' VB's = treats vbNullString and an empty string as equal, so this is the same
            ' non-blank test used for the modifiers.
            If Not sGuarID = vbNullString And Not sReasonSubGroup = vbNullString Then
                'SubGroups are Dx(ICD9), Devices(Patient Statement), etc.
                'Get dtl charge part of rcl to determine this

                'Get rcl subgroups for the DTL guar
                oTrans.Init()
                oTrans.Trans = "Select"
                oTrans.Table = "mstr_lists, reason_code_mstr "
                oTrans.Columns = "distinct mstr_list_item_id"
                ' Lists the distinct subgroup items of reason codes of type D linked to this
                ' charge of the transaction, matching either subgrouping column of the reason
                ' code. The trans_id filter uses msTransID, which is the same transaction as
                ' sGuarID because pass B already filters on it.
                oTrans.Where = "where mstr_list_type = 'reason_code_subgrouping' and (mstr_list_item_id = reason_code_subgrouping1_id or mstr_list_item_id = reason_code_subgrouping2_id) " & _
                 " and reason_code_id in(select reason_code_id from reason_code_links where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id = '" & Replace(msTransID, "'", "''") & "' AND charge_id = '" & Replace(sReasonSubGroup, "'", "''") & "' AND reason_code_type = 'D' and reason_code_links.library_id = reason_code_mstr.library_id)"
                ' The results go into a separate array so that asTransData, whose modifier columns
                ' are still read for the current row, is not overwritten.
                iCtr = gcODBC.DBLoadArray(oTrans, asTransData2, hRecCount, hRecordCount)
                iCtr = gcMisc.Process(iCtr)

                For iCtr4 = 1 To hRecordCount
                    '1. rcl subgroup
                    sIndivOrG = "S"
                    sCode = Trim(asTransData2(1, iCtr4))
                    ProcessTaskAction(sEncID, sPayerID, String.Empty, TaskActions.mmCheckPaymentReasonSIMFin, sIndivOrG,
                                     sCode, sCodeDeptID, , sEncounterNumber, , , , sPersonID, sPayAdjID)

                    ' Modifiers still come from the outer row, so each subgroup repeats the same
                    ' modifier actions as the reason code pair.
                    For iCtr2 = 6 To 9
                        If Not Trim(asTransData(iCtr2, iCtr3)) = vbNullString Then
                            sREASONModifier = Trim(asTransData(iCtr2, iCtr3))

                            '2. CPT4 + mod
                            ProcessTaskAction(sEncID, sPayerID, String.Empty, TaskActions.mmCheckPaymentReasonSIMMod, sIndivOrG, sCode,
                                                 sCodeDeptID, sREASONModifier, , , , , sPersonID)

                            '3. CPT4 + mod +fin
                            ProcessTaskAction(sEncID, sPayerID, String.Empty, TaskActions.mmCheckPaymentReasonSIMModFin, sIndivOrG, sCode,
                                                                     sCodeDeptID, sREASONModifier, , sEncounterNumber, , , sPersonID, sPayAdjID)
                        End If
                    Next iCtr2
                Next
            End If
        Next iCtr3

        ' Reached only when a transaction ID was given, because the early exit jumps past it.
        msPayerID = String.Empty

        oTrans = Nothing
        asTransData = Nothing

ExitSub:
    End Sub

    ''' <summary>
    ''' Returns True and the first matching row's guar_id through sGuarID when the person has a
    ''' patient row in the current practice. With no row it returns False and sets sGuarID empty.
    ''' </summary>
    Function CheckForPatientChart(ByVal sPersonID As String, ByRef sGuarID As String) As Boolean
        Dim oData As New MITAREXTransType
        Dim asData(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim lRC As Long
        Dim iCtr As Short

        oData.Init()
        oData.Trans = "select"
        oData.Table = "patient"
        oData.Columns = "guar_id"
        oData.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(sPersonID, "'", "''") & "'"
        iCtr = gcODBC.DBLoadArray(oData, asData, iCols, iRows)
        lRC = gcMisc.Process(iCtr)

        If iRows > 0 Then
            CheckForPatientChart = True
            sGuarID = Trim$(asData(1, 1))
        Else
            CheckForPatientChart = False
            sGuarID = String.Empty
        End If

        oData = Nothing
    End Function

    ''' <summary>
    ''' Wraps msTaskID, the field CheckEncounterChanges and CheckEncounterVoid read after
    ''' ProcessTaskAction to decide which ID to return.
    ''' </summary>
    Public Property TaskID() As String
        Get
            TaskID = msTaskID
        End Get
        Set(ByVal Value As String)
            msTaskID = Value
        End Set
    End Property

    ''' <summary>
    ''' Raises an approval task for a change to an encounter's service date, location or primary
    ''' payer. It returns Nothing for an empty sEncID or an unlisted change type, and an empty
    ''' string when no charges qualify or the update fails. It returns "*" when the update succeeds
    ''' without a task ID, and the task ID otherwise.
    ''' </summary>
    Public Function CheckEncounterChanges(ByVal sEncID As String, ByVal eEncChangeType As ActionEncChangeType, ByVal sChangeVal As String, ByVal bCheckTaskCreation As Boolean) As String
        Dim oTrans As New MITAREXTransType
        Dim asData(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim iRet As Short
        Dim dEncAmt As Double
        Dim sTaskID As String
        Dim sEncAmt As String = String.Empty
        Dim sPersonID As String = String.Empty
        Dim sLocationID As String = String.Empty
        Dim sEncNbr As String = String.Empty
        Dim sServiceDate As String = String.Empty
        Dim sCob1PayerID As String = String.Empty

        If Not sEncID = String.Empty Then
            oTrans.Init()
            oTrans.Trans = "Select"
            ' Sums closed, unlinked charges with positive quantity that closed before today, where
            ' style 112 formats today as yyyymmdd. Grouping by location and payer can yield
            ' several rows, but only the first is read.
            oTrans.Table = "patient_encounter pe inner join charges c on pe.practice_id = c.practice_id and pe.enc_id = c.source_id "
            oTrans.Columns = "sum(amt), pe.person_id, c.location_id, enc_nbr, min(c.begin_date_of_service), pe.cob1_payer_id "
            oTrans.Where = "where pe.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pe.enc_id = '" & Replace(sEncID, "'", "''") & _
                "' and c.quantity > 0 and c.closing_date is not null  and link_id is null and closing_date < convert(varchar(10), getdate(),112) group by pe.person_id, c.location_id, enc_nbr, pe.cob1_payer_id "
            iRet = gcMisc.Process(gcODBC.DBLoadArray(oTrans, asData, iCols, iRows))

            If iRows > 0 Then
                sEncAmt = Trim(asData(1, 1))
                ' A non-numeric total, such as empty text from a null sum, counts as zero.
                If IsNumeric(sEncAmt) Then
                    dEncAmt = CDbl(sEncAmt)
                Else
                    dEncAmt = 0
                End If
                sPersonID = Trim(asData(2, 1))
                sEncNbr = Trim(asData(4, 1))
                sServiceDate = Trim(asData(5, 1))
                sCob1PayerID = Trim(asData(6, 1))
                sLocationID = Trim(asData(3, 1))

                ' Each change type passes the current value (earliest service date, location or
                ' COB1 payer) and the new sChangeVal, tagged D, L or P, and forwards
                ' bCheckTaskCreation.
                Select Case eEncChangeType
                    Case ActionEncChangeType.ngEncChangeServiceDate
                        ProcessTaskAction(sPersonID, sEncID, String.Empty, TaskActions.mmApprovalEncChangesServDates, CStr(dEncAmt), sLocationID,
                                          sServiceDate, sChangeVal, "D", , , , , , , , , bCheckTaskCreation)
                    Case ActionEncChangeType.ngEncChangeLocation
                        ProcessTaskAction(sPersonID, sEncID, String.Empty, TaskActions.mmApprovalEncChangesLoc, CStr(dEncAmt), sLocationID,
                                          sLocationID, sChangeVal, "L", , , , , , , , , bCheckTaskCreation)
                    Case ActionEncChangeType.ngEncChangePrimaryPayer
                        ProcessTaskAction(sPersonID, sEncID, String.Empty, TaskActions.mmApprovalEncChangesPrimPayer, CStr(dEncAmt), sLocationID,
                                          sCob1PayerID, sChangeVal, "P", , , , , , , , , bCheckTaskCreation)
                    Case Else
                        ' An unlisted change type leaves without assigning a result, so the caller
                        ' gets Nothing and no email is sent.
                        Exit Function
                End Select

                ' Success with a task ID sends the approval email with the encounter total, e.g. a
                ' total of 250 is passed as dEncAmt.
                If mbTaskUpdateSuccess And msTaskID.Length > 0 Then
                    sTaskID = msTaskID

                    Select Case eEncChangeType
                        Case ActionEncChangeType.ngEncChangeServiceDate
                            SendEncChangesApprovalEmail(eEncChangeType, dEncAmt, 1, "", "U", False)
                        Case ActionEncChangeType.ngEncChangeLocation
                            SendEncChangesApprovalEmail(eEncChangeType, dEncAmt, 1, "", "U", False)
                        Case ActionEncChangeType.ngEncChangePrimaryPayer
                            SendEncChangesApprovalEmail(eEncChangeType, dEncAmt, 1, "", "U", False)
                    End Select
                ElseIf mbTaskUpdateSuccess Then
                    ' "*" signals that the update succeeded but produced no task ID.
                    sTaskID = "*"
                Else
                    sTaskID = String.Empty
                End If
            Else
                dEncAmt = 0
                sTaskID = String.Empty
            End If

            oTrans = Nothing
            CheckEncounterChanges = sTaskID
        End If
    End Function

    ''' <summary>
    ''' For each approval cross-reference row of this encounter, raises the completion action for
    ''' that row's person and encounter. An empty sEncID runs no query.
    ''' </summary>
    Public Function CheckEncChangesComplete(ByVal sEncID As String) As Boolean
        Dim oTrans As New MITAREXTransType
        Dim asData(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim iRet As Short
        Dim iCtr As Integer
        Dim bComplete As Boolean
        Dim sPersonID As String = String.Empty
        Dim sXrefEncID As String = String.Empty

        If Not sEncID = String.Empty Then
            oTrans.Init()
            oTrans.Trans = "Select"
            oTrans.Table = "task_enc_approval_xref t "
            oTrans.Columns = "t.enc_id, t.person_id  "
            oTrans.Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and t.enc_id = '" & Replace(sEncID, "'", "''") & "' "
            iRet = gcMisc.Process(gcODBC.DBLoadArray(oTrans, asData, iCols, iRows))

            If iRows > 0 Then
                For iCtr = 1 To iRows
                    sPersonID = Trim(asData(2, iCtr))
                    sXrefEncID = Trim(asData(1, iCtr))
                    ProcessTaskAction(sPersonID, sXrefEncID, String.Empty, TaskActions.mmApprovalEncChangesComplete)
                Next iCtr
            End If

            oTrans = Nothing
            CheckEncChangesComplete = bComplete
        End If
    End Function

    ''' <summary>
    ''' Uses the same cross-reference lookup as CheckEncChangesComplete but raises the
    ''' void-completion action.
    ''' </summary>
    Public Function CheckEncVoidComplete(ByVal sEncID As String) As Boolean
        Dim oTrans As New MITAREXTransType
        Dim asData(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim iRet As Short
        Dim iCtr As Integer
        Dim bComplete As Boolean
        Dim sPersonID As String = String.Empty
        Dim sXrefEncID As String = String.Empty

        If Not sEncID = String.Empty Then
            oTrans.Init()
            oTrans.Trans = "Select"
            oTrans.Table = "task_enc_approval_xref t "
            oTrans.Columns = "t.enc_id, t.person_id  "
            oTrans.Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and t.enc_id = '" & Replace(sEncID, "'", "''") & "' "
            iRet = gcMisc.Process(gcODBC.DBLoadArray(oTrans, asData, iCols, iRows))

            If iRows > 0 Then
                For iCtr = 1 To iRows
                    sPersonID = Trim(asData(2, iCtr))
                    sXrefEncID = Trim(asData(1, iCtr))
                    ProcessTaskAction(sPersonID, sXrefEncID, String.Empty, TaskActions.mmApprovalEncVoidComplete)
                Next iCtr
            End If

            oTrans = Nothing
            CheckEncVoidComplete = bComplete
        End If
    End Function

    ''' <summary>
    ''' Raises a void approval task, passing the net change amount as text, the location and the tag
    ''' V, and sends the void email when a task ID results. Unlike CheckEncounterChanges, success
    ''' without an ID returns an empty string, and an empty sEncID returns Nothing.
    ''' </summary>
    Public Function CheckEncounterVoid(ByVal sEncID As String, ByVal sPersonID As String, ByVal sLocationID As String, ByVal dNetChangeAmt As Double) As String
        Dim oTrans As New MITAREXTransType
        Dim sTaskID As String

        If Not sEncID = String.Empty Then
            ProcessTaskAction(sPersonID, sEncID, String.Empty, TaskActions.mmApprovalEncVoid, CStr(dNetChangeAmt), sLocationID, , , "V")

            If mbTaskUpdateSuccess And msTaskID.Length > 0 Then
                sTaskID = msTaskID
                SendEncChangesApprovalEmail(ActionEncChangeType.ngEncChangeVoid, dNetChangeAmt, 1, "", "U", False)
            Else
                sTaskID = String.Empty
            End If

            oTrans = Nothing
            CheckEncounterVoid = sTaskID
        End If
    End Function

    ''' <summary>
    ''' For each transaction-approval cross-reference row of sTransID, raises the deleted action
    ''' with that row's person, its source ID as the second argument and sTransID as the third.
    ''' </summary>
    Public Function CheckTransactionDeleted(ByVal sTransID As String) As Boolean
        Dim oTrans As New MITAREXTransType
        Dim asData(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim iRet As Short
        Dim iCtr As Integer
        Dim bDeleted As Boolean
        Dim sPersonID As String = String.Empty
        Dim sSourceID As String = String.Empty

        If Not sTransID = String.Empty Then
            oTrans.Init()
            oTrans.Trans = "Select"
            oTrans.Table = "task_trans_approval_xref t "
            oTrans.Columns = "t.source_id, t.person_id  "
            oTrans.Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and t.trans_id = '" & Replace(sTransID, "'", "''") & "' "
            iRet = gcMisc.Process(gcODBC.DBLoadArray(oTrans, asData, iCols, iRows))

            If iRows > 0 Then
                For iCtr = 1 To iRows
                    sPersonID = Trim(asData(2, iCtr))
                    sSourceID = Trim(asData(1, iCtr))
                    ProcessTaskAction(sPersonID, sSourceID, sTransID, TaskActions.mmApprovalTransDeleted)
                Next iCtr
            End If

            oTrans = Nothing
            CheckTransactionDeleted = bDeleted
        End If
    End Function

    ''' <summary>
    ''' For each approval cross-reference row of the encounter, raises the changes-cancelled action
    ''' for that row's person and encounter.
    ''' </summary>
    Public Function CheckEncChangesCancelled(ByVal sEncID As String) As Boolean
        Dim oTrans As New MITAREXTransType
        Dim asData(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim iRet As Short
        Dim iCtr As Integer
        Dim bCancelled As Boolean
        Dim sPersonID As String = String.Empty
        Dim sXrefEncID As String = String.Empty

        If Not sEncID = String.Empty Then
            oTrans.Init()
            oTrans.Trans = "Select"
            oTrans.Table = "task_enc_approval_xref t "
            oTrans.Columns = "t.enc_id, t.person_id  "
            oTrans.Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and t.enc_id = '" & Replace(sEncID, "'", "''") & "' "
            iRet = gcMisc.Process(gcODBC.DBLoadArray(oTrans, asData, iCols, iRows))

            If iRows > 0 Then
                For iCtr = 1 To iRows
                    sPersonID = Trim(asData(2, iCtr))
                    sXrefEncID = Trim(asData(1, iCtr))
                    ProcessTaskAction(sPersonID, sXrefEncID, String.Empty, TaskActions.mmApprovalEncChangesCancelled)
                Next iCtr
            End If

            oTrans = Nothing
            CheckEncChangesCancelled = bCancelled
        End If
    End Function

    ''' <summary>
    ''' For each approval cross-reference row of the encounter, raises the void-cancelled action in
    ''' the same way as CheckEncChangesCancelled.
    ''' </summary>
    Public Function CheckEncVoidCancelled(ByVal sEncID As String) As Boolean
        Dim oTrans As New MITAREXTransType
        Dim asData(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim iRet As Short
        Dim iCtr As Integer
        Dim bCancelled As Boolean
        Dim sPersonID As String = String.Empty
        Dim sXrefEncID As String = String.Empty

        If Not sEncID = String.Empty Then
            oTrans.Init()
            oTrans.Trans = "Select"
            oTrans.Table = "task_enc_approval_xref t "
            oTrans.Columns = "t.enc_id, t.person_id  "
            oTrans.Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and t.enc_id = '" & Replace(sEncID, "'", "''") & "' "
            iRet = gcMisc.Process(gcODBC.DBLoadArray(oTrans, asData, iCols, iRows))

            If iRows > 0 Then
                For iCtr = 1 To iRows
                    sPersonID = Trim(asData(2, iCtr))
                    sXrefEncID = Trim(asData(1, iCtr))
                    ProcessTaskAction(sPersonID, sXrefEncID, String.Empty, TaskActions.mmApprovalEncVoidCancelled)
                Next iCtr
            End If

            oTrans = Nothing
            CheckEncVoidCancelled = bCancelled
        End If
    End Function

End Class
