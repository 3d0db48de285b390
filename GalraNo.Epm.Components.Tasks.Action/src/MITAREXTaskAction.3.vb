' Decides whether a task action's routing condition is met by comparing values passed in from the
' triggering event with values stored in the database, using one rule per group of task actions.
' The caller must put each passed-in value and its stored counterpart in matching positions. The
' result starts as True, so task actions without a case pass. Text tests check whether the passed
' value appears anywhere inside the stored value, ignoring case. Amount tests either compare
' absolute values or check inclusive ranges. Approval tests also check include/exclude lists or
' whether an old value differs from a new one.
Imports GalraNo.Epm.Components.Tasks.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Utilities

Partial Public Class MITAREXTaskAction

    ''' <summary>
    ''' Determine if task can be routed based on provided parameters.
    ''' </summary>
    Private Function ValidateParms(eTaskActionID As TaskActions, ByVal sPassedInParm1 As String, ByVal sDBParm1 As String,
                                  Optional ByVal sPassedInParm2 As String = Nothing,
                                  Optional ByVal sDBParm2 As String = Nothing,
                                  Optional ByVal sPassedInParm3 As String = Nothing,
                                  Optional ByVal sDBParm3 As String = Nothing,
                                  Optional ByVal sPassedInParm4 As String = Nothing,
                                  Optional ByVal sDBParm4 As String = Nothing,
                                  Optional ByVal sSign As String = Nothing,
                                  Optional ByVal sIncludeExclude As String = Nothing) As Boolean
        'By default, all tests will pass. This applies to only those task conditions
        'that have no parameters to be passed in, such as the Check Pmt Variance ones.
        Dim bPass As Boolean = True
        ' Both actions in the first case leave bPass True, so they pass without any checks.
        Select Case eTaskActionID
            Case TaskActions.mmEventScheduled, TaskActions.mmReasonCodeUsedOnPostedPayment
                'no validation requiring two parameters is necessary
                ' the first if statement checks for $ > or < it then checks to see if the check is a $
            Case TaskActions.mmPatientPaymentPostedGreaterThan, TaskActions.mmThirdPartyPaymentPostedGreaterThan, TaskActions.mmStatementCounter
                bPass = False
                ' Both values must be non-empty and numeric. Signs are dropped before comparing,
                ' so a passed -150 against a stored 100 passes (150 > 100). A passed 100 against a
                ' stored 100 fails because the test is strict.
                If Len(sPassedInParm1) > 0 And Len(sDBParm1) > 0 Then
                    If (IsNumeric(sPassedInParm1)) And (IsNumeric(sDBParm1)) Then
                        If (Math.Abs(CDbl(sPassedInParm1)) > Math.Abs(CDbl(sDBParm1))) Then
                            bPass = True
                        Else
                            bPass = False
                        End If
                    Else
                        bPass = False
                    End If
                Else
                    bPass = False
                End If
            Case TaskActions.mmEventScheduledForLocation, TaskActions.mmApptNoReferringForEventForLocation
                bPass = False
                ' InStr with vbTextCompare looks for the passed value anywhere inside the stored
                ' value and ignores case, so a passed "north" matches a stored "North Clinic". An
                ' empty or Nothing passed value matches any non-empty stored value. An empty or
                ' Nothing stored value never matches.
                If (InStr(1, sDBParm1, sPassedInParm1, vbTextCompare) > 0) And
                                (InStr(1, sDBParm2, sPassedInParm2, vbTextCompare) > 0) Then
                    bPass = True
                End If
            Case TaskActions.mmApptCancelledForLocation, TaskActions.mmNonParRenderingForLocation, TaskActions.mmPatientStatusAssigned
                bPass = False
                ' Only the first pair is tested here, using the same substring rule.
                If InStr(1, sDBParm1, sPassedInParm1, vbTextCompare) > 0 Then
                    bPass = True
                End If
            Case TaskActions.mmClaimStatusMsg, TaskActions.mmEligCheckResponseStatus
                bPass = False
                If InStr(1, sDBParm1, sPassedInParm1, vbTextCompare) > 0 Then
                    bPass = True
                End If
            Case TaskActions.mmEligibilityInquiryStatus, TaskActions.mmReferralInquiryStatus, TaskActions.mmClaimStatus, TaskActions.mmClaimStatus2
                bPass = False
                If InStr(1, sDBParm1, sPassedInParm1, vbTextCompare) > 0 Then
                    bPass = True
                End If
            Case TaskActions.mmCheckPaymentFinancialCPT4, TaskActions.mmCheckPaymentRenderingCPT4
                bPass = False
                ' Empty passed values are rejected first because InStr would count an empty search
                ' value as found in any non-empty stored value. In this comparison, VB treats
                ' Nothing as equal to String.Empty, so Nothing is rejected too.
                If sPassedInParm1 = String.Empty Or sPassedInParm2 = String.Empty Then
                    Exit Select
                End If

                If (InStr(1, sDBParm1, sPassedInParm1, vbTextCompare) > 0) And
                                (InStr(1, sDBParm2, sPassedInParm2, vbTextCompare) > 0) Then
                    bPass = True
                End If
            Case TaskActions.mmCheckPaymentFinRenCPT4
                bPass = False
                ' This is the same guard extended to the third value, and all three substrings
                ' must then be found.
                If sPassedInParm1 = String.Empty Or sPassedInParm2 = String.Empty Or sPassedInParm3 = String.Empty Then
                    Exit Select
                End If
                If (InStr(1, sDBParm1, sPassedInParm1, vbTextCompare) > 0) And
                                (InStr(1, sDBParm2, sPassedInParm2, vbTextCompare) > 0) And
                                (InStr(1, sDBParm3, sPassedInParm3, vbTextCompare) > 0) Then
                    bPass = True
                End If
                'mmCheckPaymentReasonSIMMod, mmCheckPaymentReasonSIMFin, mmCheckPaymentReasonSIMModFin
            Case TaskActions.mmCheckPaymentReasonSIMMod, TaskActions.mmCheckPaymentReasonSIMFin, TaskActions.mmCheckPaymentReasonSIMModFin
                bPass = False
                Dim bPassSim As Boolean = False
                Dim bPassMod As Boolean = False
                Dim bPassMess As Boolean = False
                Dim bPassFin As Boolean = False

                ' These three actions have no empty guard, so an empty passed value matches any
                ' non-empty stored value.
                If (InStr(1, sDBParm1, sPassedInParm1, vbTextCompare) > 0) Then
                    bPassSim = True
                End If
                If (InStr(1, sDBParm2, sPassedInParm2, vbTextCompare) > 0) Then
                    bPassMod = True
                End If
                If (InStr(1, sDBParm3, sPassedInParm3, vbTextCompare) > 0) Then
                    bPassMess = True
                End If
                ' Only the ModFin action also checks the fourth pair. The other two actions need
                ' just the first three pairs.
                If eTaskActionID = TaskActions.mmCheckPaymentReasonSIMModFin Then
                    If (InStr(1, sDBParm4, sPassedInParm4, vbTextCompare) > 0) Then
                        bPassFin = True
                    End If
                    If (bPassSim And bPassMod And bPassMess And bPassFin) Then
                        bPass = True
                    End If
                Else
                    'This is only for SimMod and Sim Functionality
                    If (bPassSim And bPassMod And bPassMess) Then
                        bPass = True
                    End If
                End If

            Case TaskActions.mmApprovalPayAmt, TaskActions.mmApprovalAdjAmt, TaskActions.mmApprovalRefundAmt
                bPass = False
                Dim bPass1 As Boolean
                Dim bPass2 As Boolean
                Dim bPass3 As Boolean

                ' The amount test needs the passed amount and both stored bounds. If any of them
                ' is empty or not numeric, bPass1 stays False and the whole action fails.
                If Len(sPassedInParm1) > 0 And Len(sDBParm1) > 0 And Len(sDBParm2) > 0 Then
                    Dim sign As Double
                    Dim Amt As Double

                    If (IsNumeric(sPassedInParm1) And IsNumeric(sDBParm1) And IsNumeric(sDBParm2)) Then

                        If IsNumeric(sSign) Then
                            sign = CDbl(sSign)
                        End If

                        If IsNumeric(sPassedInParm1) Then
                            Amt = CDbl(sPassedInParm1)
                        End If
                        ' Pay and adjustment amounts are negated before the range check, while
                        ' refunds keep their sign. For example, a pay amount of -250 becomes 250
                        ' and passes a stored range of 100 to 500. Both bounds are inclusive.
                        If (eTaskActionID = TaskActions.mmApprovalRefundAmt) Then
                            Amt = Amt
                        Else
                            Amt = Amt * -1
                        End If
                        If Amt >= CDbl(sDBParm1) And Amt <= CDbl(sDBParm2) Then
                            bPass1 = True
                        End If
                    End If
                End If

                ' The fourth pair is a plain substring match, and every approval amount action
                ' requires it.
                If InStr(1, sDBParm4, sPassedInParm4, vbTextCompare) > 0 Then
                    bPass2 = True
                End If

                ' The third pair acts as an include/exclude list. If the passed value is found in
                ' the stored list, the test passes only when the flag is "I". If it is not found,
                ' the test passes only when the flag is "E". Any other flag, including Nothing,
                ' fails.
                If InStr(1, sDBParm3, sPassedInParm3, vbTextCompare) > 0 Then
                    If sIncludeExclude = "I" Then
                        bPass3 = True
                    Else
                        bPass3 = False
                    End If
                ElseIf sIncludeExclude = "E" Then
                    bPass3 = True
                Else
                    bPass3 = False
                End If

                ' The amount range, the fourth-pair match and the include/exclude test must all
                ' pass.
                If bPass1 = True And bPass2 = True And bPass3 = True Then
                    bPass = True
                End If

            Case TaskActions.mmApprovalEncVoid, TaskActions.mmApprovalEncChangesServDates, TaskActions.mmApprovalEncChangesLoc, TaskActions.mmApprovalEncChangesPrimPayer

                bPass = False
                Dim bPass1 As Boolean
                Dim bPass2 As Boolean

                ' For location and primary payer changes, the old value in the third slot and the
                ' new value in the fourth slot must differ. Equal values mean no change and fail,
                ' and so do both being empty or Nothing.
                If (eTaskActionID = TaskActions.mmApprovalEncChangesLoc) Or (eTaskActionID = TaskActions.mmApprovalEncChangesPrimPayer) Then
                    If Not (sPassedInParm3 = sPassedInParm4) Then
                        bPass1 = True
                    Else
                        bPass1 = False
                    End If
                End If

                If (eTaskActionID = TaskActions.mmApprovalEncChangesServDates) Then
                    ' If neither value parses, both dates stay at the same default and the change
                    ' test fails. If only one parses, the dates differ and the test passes.
                    Dim CurrDate As Date
                    Dim NewDate As Date
                    ' The third and fourth values are read as yyyyMMdd and rearranged to
                    ' MM/dd/yyyy. Each must be at least 8 characters long, or Substring throws. A
                    ' value that does not parse leaves the date at its default.
                    If IsDate(sPassedInParm3.Substring(4, 2) & "/" & sPassedInParm3.Substring(6, 2) & "/" & sPassedInParm3.Substring(0, 4)) Then
                        CurrDate = CDate(sPassedInParm3.Substring(4, 2) & "/" & sPassedInParm3.Substring(6, 2) & "/" & sPassedInParm3.Substring(0, 4))
                    End If
                    If IsDate(sPassedInParm4.Substring(4, 2) & "/" & sPassedInParm4.Substring(6, 2) & "/" & sPassedInParm4.Substring(0, 4)) Then
                        NewDate = CDate(sPassedInParm4.Substring(4, 2) & "/" & sPassedInParm4.Substring(6, 2) & "/" & sPassedInParm4.Substring(0, 4))
                    End If
                    ' The whole dates are compared, so any move to a different day counts as a
                    ' change.
                    If Not CurrDate.Date = NewDate.Date Then
                        bPass1 = True
                    End If
                End If

                ' A void needs no change test, so only the amount range decides it.
                If (eTaskActionID = TaskActions.mmApprovalEncVoid) Then
                    bPass1 = True
                End If

                ' Unlike the approval amount case, the amount keeps its sign here, and both bounds
                ' are inclusive. If a bound or the amount is missing or not numeric, bPass2 stays
                ' False.
                If Len(sPassedInParm1) > 0 And Len(sDBParm1) > 0 And Len(sDBParm2) > 0 Then
                    Dim Amt As Double
                    If (IsNumeric(sPassedInParm1) And IsNumeric(sDBParm1) And IsNumeric(sDBParm2)) Then

                        If IsNumeric(sPassedInParm1) Then
                            Amt = CDbl(sPassedInParm1)
                        End If

                        If (Amt >= CDbl(sDBParm1) And Amt <= CDbl(sDBParm2)) Then
                            bPass2 = True
                        End If
                    End If
                End If

                ' The change test and the amount test must both pass.
                If bPass1 = True And bPass2 = True Then
                    bPass = True
                End If

        End Select

        ' A case whose tests did not all pass returns False here.
        Return bPass
    End Function


End Class
