Imports Microsoft.VisualBasic.ErrObject
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Win32
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.EventSettings
Imports System.Data.Odbc
Imports GalraNo.Contract.FinancialTransaction.CommonData
Imports GalraNo.Manager.EPM.FinancialTransaction
Imports GalraNo.Epm.Constants
Imports System.Transactions
Imports GalraNo.Epm.Components.SignificantEvents


Partial Public Class MITAREXBizModel

    ''' <summary>
    ''' This posts encounter-rate write-offs and charge-bucket updates for one encounter and COB.
    ''' Every write-off uses sTransAdjCode and the encounter-rate batch number and description held
    ''' on mcTransMisc.
    ''' </summary>
    Public Sub EncounterRateAdjMethod(ByVal iAdjOption As Integer, ByVal sEnc_id As String, ByVal iCOB As Integer, ByVal sERSim As String, ByVal sERSimLibId As String, ByVal dERAmount As Double, ByVal sTransAdjCode As String)
        On Error GoTo ERR_PROC

        Dim sChargeId As String, dChargeBal As Double
        Dim bFinalLine As Boolean
        Dim dERLineAmount, dOutlierAmt, dCounted, dCountedPer, dAdjAmount As Double
        Dim iCount As Short
        Dim sFromDate, sToDate, sER As String
        Dim adj_data_array(,) As String, myarray(,) As String
        Dim iAdjDataER As Integer
        Dim iClaimCount As Integer
        Dim sEncNum, sDOS As String

        ' GetClaimInfo returns claim fields in column 1, rows 1 to 5: encounter number, date of
        ' service, from date, to date and encounter rate.
        modBusinessModel.GetClaimInfo(sEnc_id, iCOB, myarray, iClaimCount)
        If iClaimCount > 0 Then
            sEncNum = myarray(1, 1)
            sDOS = myarray(2, 1)
            sFromDate = myarray(3, 1)
            sToDate = myarray(4, 1)
            sER = myarray(5, 1)
        Else
            ' With no claim row nothing is posted, and the early exit skips EXIT_PROC.
            Call gcMisc.ShowMessageBox("ER Adjustment Error." & vbNewLine & "Unable to retrieve claim data.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Options 0 to 7 are handled, and 0 acts as 7. Any other value does nothing. Options 4, 5
        ' and 6 repeat 1, 2 and 3 without moving 20% to the next COB.
        Select Case iAdjOption
            Case 1          ' write off amount over the effective ER's on the first cob
                'On that cob adj the non effective ER's for 20% until what is to write off has been adj'd array
                '  (if the current cob matches empty array)

                bFinalLine = False

                ' Get data for all Encounterrate for this encounter
                ' Notice: GetERrate... Sort by charge balance descending
                modBusinessModel.GetERRateEncounterCharges(sEnc_id, sEncNum, adj_data_array, iAdjDataER, iCOB, sER, sFromDate)

                For iCount = 1 To iAdjDataER
                    If iCount = iAdjDataER Then bFinalLine = True
                    ' A row is the encounter-rate line only when both the sim and the library id
                    ' match after trimming. That row is never moved or written off.
                    If sERSim = Trim(adj_data_array(5, iCount)) And _
                    sERSimLibId = Trim(adj_data_array(4, iCount)) Then
                        'the encounter rate line itself is not adjusted
                    Else
                        'adj non ER's out 20% on the first cob
                        sChargeId = Trim(adj_data_array(10, iCount))
                        ' 20% of the balance moves to the next COB bucket and 80% stays. For
                        ' example, a balance of 100 puts 20 in COB+1 and leaves 80.
                        dChargeBal = CDec(adj_data_array(9, iCount)) * 0.2
                        Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB + 1), dChargeBal)

                        'update remaing balance in the current cob bucket
                        adj_data_array(9, iCount) = CDec(adj_data_array(9, iCount)) * 0.8
                        Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, iCOB, adj_data_array(9, iCount))

                        'write off over er's until what is to be adj has been adj'd
                        If adj_data_array(3, iCount) = 1 Then
                            ' A row whose column 3 is 1 restarts the running amount at dERAmount.
                            ' For example, with ER 100 and balances of 60 and then 70, the first
                            ' row leaves 40 and nothing is posted. The second row goes 30 over, so
                            ' it is written off by -30 and its bucket is given 40.
                            dERLineAmount = dERAmount
                            dOutlierAmt = dERAmount - CDec(adj_data_array(9, iCount))
                        Else
                            ' A row whose column 3 is not 1 continues from what the previous row
                            ' left. If no such row came first, dOutlierAmt is still 0, its
                            ' default, so the whole balance is written off.
                            dERLineAmount = dOutlierAmt
                            dOutlierAmt = dOutlierAmt - CDec(adj_data_array(9, iCount))
                        End If

                        If dOutlierAmt < 0 Then
                            dAdjAmount = dOutlierAmt

                            'do er adj off cob 1 for the amount over
                            sChargeId = Trim(adj_data_array(10, iCount))
                            Me.mcTransMisc.TransAdjCode = sTransAdjCode
                            Call Me.mcTransMisc.WriteoffBalance(dAdjAmount, sEnc_id, "V", sDOS, sChargeId, sFromDate, sToDate, sEncNum, mcTransMisc.mmEncRateBatchNumber, mcTransMisc.mmEncRateBatchDescription, True, False, "")

                            ' un-adj first cob for amount right off
                            Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), dERLineAmount)

                            ' Resetting to 0 means every later row starts from nothing, so its
                            ' whole balance is written off and its bucket is given 0.
                            dOutlierAmt = 0
                        ElseIf dOutlierAmt > 0 Then
                            ' A positive remainder is posted only when the last row is reached and
                            ' is not itself the encounter-rate line.
                            If bFinalLine Then
                                'if last line then dOutlierAmt may remain > 0
                                dAdjAmount = dOutlierAmt

                                ' do er adj off cob 1 for the amount over
                                sChargeId = Trim(adj_data_array(10, 1))
                                Me.mcTransMisc.TransAdjCode = sTransAdjCode
                                Call Me.mcTransMisc.WriteoffBalance(dAdjAmount, sEnc_id, "V", sDOS, sChargeId, sFromDate, sToDate, sEncNum, mcTransMisc.mmEncRateBatchNumber, mcTransMisc.mmEncRateBatchDescription, True, False, "")

                                'un-adj account_balance from charge bucket cob 1
                                Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), (dAdjAmount + CDec(adj_data_array(9, 1))))

                                dOutlierAmt = 0
                            End If
                        End If
                    End If
                Next

            Case 2
                '2) Adj ER's out prior to the last 20% (by last line item on the ER template) and payer
                '       must pay a pro-rata share for service within the ER.  Each service would receive
                '       an ER adjustment based on pro-rata share charge in relation to ER's total charge amt.

                ' adj the 20% the same as option 1 does to get it out of cob 1

                modBusinessModel.GetERRateEncounterCharges(sEnc_id, sEncNum, adj_data_array, iAdjDataER, iCOB, sER, sFromDate)

                For iCount = 1 To iAdjDataER
                    If sERSim = Trim(adj_data_array(5, iCount)) And _
                    sERSimLibId = Trim(adj_data_array(4, iCount)) Then
                        'the encounter rate line itself is not adjusted
                    Else
                        'adj non ER's out 20% on the first cob
                        sChargeId = Trim(adj_data_array(10, iCount))
                        dChargeBal = CDec(adj_data_array(9, iCount)) * 0.2
                        ' CStr(iCOB) + 1 still adds numerically, because + with a numeric operand
                        ' converts the string to a number, so this targets the next COB just as
                        ' CStr(iCOB + 1) does in option 1.
                        Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB) + 1, dChargeBal)

                        'update remaing balance in the current cob bucket
                        adj_data_array(9, iCount) = CDec(adj_data_array(9, iCount)) * 0.8
                        Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), adj_data_array(9, iCount))
                    End If
                Next

                dCounted = 0
                dCountedPer = 0

                ' The listing is read again here, so the total below comes from this fresh read
                ' rather than from the 80% values held in the array.
                modBusinessModel.GetERRateEncounterCharges(sEnc_id, sEncNum, adj_data_array, iAdjDataER, iCOB, sER, sFromDate)

                ' ---- get total charge balance for all adj charges    i.e all non ER's on first cob
                For iCount = 1 To iAdjDataER
                    If sERSim = Trim(adj_data_array(5, iCount)) And _
                    sERSimLibId = Trim(adj_data_array(4, iCount)) Then

                    Else
                        dCounted = dCounted + CDec(adj_data_array(9, iCount))
                    End If
                Next

                ' Read once more before posting, so each share uses the same balances the total
                ' was built from.
                modBusinessModel.GetERRateEncounterCharges(sEnc_id, sEncNum, adj_data_array, iAdjDataER, iCOB, sER, sFromDate)

                For iCount = 1 To iAdjDataER
                    If Not (sERSim = Trim(adj_data_array(5, iCount)) And _
                    sERSimLibId = Trim(adj_data_array(4, iCount))) Then    '  Notice: we do not change the first COB

                        ' When the total is zero, dCountedPer keeps its last value, which is 0 on
                        ' the first row, so there is no division by zero.
                        If dCounted <> 0 Then
                            ' pro-rata share of each service in relation to the total charge on ER
                            dCountedPer = CDec(100 * (Trim(adj_data_array(9, iCount))) / dCounted)
                        End If
                        dERLineAmount = CDec(dERAmount * dCountedPer / 100)

                        dAdjAmount = dERLineAmount - CDec(adj_data_array(9, iCount))

                        sChargeId = Trim(adj_data_array(10, iCount))
                        Me.mcTransMisc.TransAdjCode = sTransAdjCode
                        Call Me.mcTransMisc.WriteoffBalance(dAdjAmount, sEnc_id, "V", sDOS, sChargeId, sFromDate, sToDate, sEncNum, mcTransMisc.mmEncRateBatchNumber, mcTransMisc.mmEncRateBatchDescription, True, False, "")

                        'adj the best amount in the current cob bucket
                        Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), dERLineAmount)
                    End If
                Next


            Case 3          ' 3) Take what to adj and apply to the first cob on any non ER items
                '       first adj the non ER items out to the first cob then adj non ER items for the rest
                '       of the WOAmount the did not fit under the ER.

                ' adj the 20% the same as option 1 does to get it out of cob 1

                modBusinessModel.GetERRateEncounterCharges(sEnc_id, sEncNum, adj_data_array, iAdjDataER, iCOB, sER, sFromDate)

                For iCount = 1 To iAdjDataER
                    If sERSim = Trim(adj_data_array(5, iCount)) And _
                    sERSimLibId = Trim(adj_data_array(4, iCount)) Then
                        'the encounter rate line itself is not adjusted
                    Else
                        'adj non ER's out 20% on the first cob
                        sChargeId = Trim(adj_data_array(10, iCount))
                        dChargeBal = CDec(adj_data_array(9, iCount)) * 0.2
                        ' As in option 2, the string plus 1 is numeric addition, so the 20% goes
                        ' to the next COB bucket.
                        Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB) + 1, dChargeBal)

                        'update remaing balance in the current cob bucket
                        adj_data_array(9, iCount) = CDec(adj_data_array(9, iCount)) * 0.8
                        Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), adj_data_array(9, iCount))

                        ' The row with column 3 equal to 1 is brought to dERAmount, and every
                        ' other non-ER row is written off to 0. For example, with ER 100 and a
                        ' balance of 80, the write-off is +20 and the bucket is given 100.
                        If adj_data_array(3, iCount) = 1 Then
                            dAdjAmount = dERAmount - CDec(adj_data_array(9, iCount))
                            dERLineAmount = dERAmount
                        Else
                            dAdjAmount = CDec(adj_data_array(9, iCount)) * -1
                            dERLineAmount = 0
                        End If

                        'adj the current cob bucket back the charge balance amount
                        sChargeId = Trim(adj_data_array(10, iCount))
                        Me.mcTransMisc.TransAdjCode = sTransAdjCode
                        Call Me.mcTransMisc.WriteoffBalance(dAdjAmount, sEnc_id, "V", sDOS, sChargeId, sFromDate, sToDate, sEncNum, mcTransMisc.mmEncRateBatchNumber, mcTransMisc.mmEncRateBatchDescription, True, False, "")

                        Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), dERLineAmount)
                    End If
                Next

            Case 4

                bFinalLine = False
                modBusinessModel.GetERRateEncounterCharges(sEnc_id, sEncNum, adj_data_array, iAdjDataER, iCOB, sER, sFromDate)

                ' This is the same running-amount logic as option 1, applied to the balances as
                ' read, with nothing moved to the next COB.
                For iCount = 1 To iAdjDataER
                    If iCount = iAdjDataER Then bFinalLine = True
                    If sERSim = Trim(adj_data_array(5, iCount)) And _
                    sERSimLibId = Trim(adj_data_array(4, iCount)) Then
                        'the encounter rate line itself is not adjusted
                    Else
                        'write off over er's until what is to be adj has been adj'd
                        If adj_data_array(3, iCount) = 1 Then
                            dERLineAmount = dERAmount
                            dOutlierAmt = dERAmount - CDec(adj_data_array(9, iCount))
                        Else
                            dERLineAmount = dOutlierAmt
                            dOutlierAmt = dOutlierAmt - CDec(adj_data_array(9, iCount))
                        End If

                        If dOutlierAmt < 0 Then
                            dAdjAmount = dOutlierAmt

                            'do er adj off cob 1 for the amount over
                            sChargeId = Trim(adj_data_array(10, iCount))
                            Me.mcTransMisc.TransAdjCode = sTransAdjCode
                            Call Me.mcTransMisc.WriteoffBalance(dAdjAmount, sEnc_id, "V", sDOS, sChargeId, sFromDate, sToDate, sEncNum, mcTransMisc.mmEncRateBatchNumber, mcTransMisc.mmEncRateBatchDescription, True, False, "")

                            ' un-adj first cob for amount right off
                            Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), dERLineAmount)

                            dOutlierAmt = 0
                        ElseIf dOutlierAmt > 0 Then
                            If bFinalLine Then
                                'if last line then dOutlierAmt may remain > 0
                                dAdjAmount = dOutlierAmt

                                ' do er adj off cob 1 for the amount over
                                sChargeId = Trim(adj_data_array(10, 1))
                                Me.mcTransMisc.TransAdjCode = sTransAdjCode
                                Call Me.mcTransMisc.WriteoffBalance(dAdjAmount, sEnc_id, "V", sDOS, sChargeId, sFromDate, sToDate, sEncNum, mcTransMisc.mmEncRateBatchNumber, mcTransMisc.mmEncRateBatchDescription, True, False, "")

                                'un-adj account_balance from charge bucket cob 1
                                Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), (dAdjAmount + CDec(adj_data_array(9, 1))))

                                dOutlierAmt = 0
                            End If
                        End If
                    End If
                Next

            Case 5
                '2) Adj ER's out prior to the last 20% (by last line item on the ER template) and payer
                '       must pay a pro-rata share for service within the ER.  Each service would receive
                '       an ER adjustment based on pro-rata share charge in relation to ER's total charge amt.

                ' this option does not have the 20% jazz

                dCounted = 0
                dCountedPer = 0

                modBusinessModel.GetERRateEncounterCharges(sEnc_id, sEncNum, adj_data_array, iAdjDataER, iCOB, sER, sFromDate)

                ' ---- get total charge balance for all adj charges    i.e all non ER's on first cob
                For iCount = 1 To iAdjDataER
                    If sERSim = Trim(adj_data_array(5, iCount)) And _
                    sERSimLibId = Trim(adj_data_array(4, iCount)) Then

                    Else
                        dCounted = dCounted + CDec(adj_data_array(9, iCount))
                    End If
                Next

                modBusinessModel.GetERRateEncounterCharges(sEnc_id, sEncNum, adj_data_array, iAdjDataER, iCOB, sER, sFromDate)

                For iCount = 1 To iAdjDataER
                    If sERSim = Trim(adj_data_array(5, iCount)) And _
                    sERSimLibId = Trim(adj_data_array(4, iCount)) Then    '  Notice: we do not change the first COB
                    Else
                        ' adj the computed amount
                        If dCounted <> 0 Then
                            ' pro-rata share of each service in relation to the total charge on ER
                            dCountedPer = CDec(100 * (Trim(adj_data_array(9, iCount))) / dCounted)
                        End If
                        dERLineAmount = CDec(dERAmount * dCountedPer / 100)

                        dAdjAmount = dERLineAmount - CDec(adj_data_array(9, iCount))

                        sChargeId = Trim(adj_data_array(10, iCount))
                        Me.mcTransMisc.TransAdjCode = sTransAdjCode
                        Call Me.mcTransMisc.WriteoffBalance(dAdjAmount, sEnc_id, "V", sDOS, sChargeId, sFromDate, sToDate, sEncNum, mcTransMisc.mmEncRateBatchNumber, mcTransMisc.mmEncRateBatchDescription, True, False, "")

                        'adj the best amount in the current cob bucket
                        Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), dERLineAmount)
                    End If
                Next

            Case 6          ' 3) Take what to adj and apply to the first cob on any non ER items
                '       first adj the non ER items out to the first cob then adj non ER items for the rest
                '       of the WOAmount the did not fit under the ER.

                ' this options does not adj out the 20%

                modBusinessModel.GetERRateEncounterCharges(sEnc_id, sEncNum, adj_data_array, iAdjDataER, iCOB, sER, sFromDate)

                For iCount = 1 To iAdjDataER
                    If sERSim = Trim(adj_data_array(5, iCount)) And _
                    sERSimLibId = Trim(adj_data_array(4, iCount)) Then
                        'don't adj the ER sim first coB
                    Else

                        ' This is the same as option 3, using the balances as read, with no 20%
                        ' moved out first.
                        If adj_data_array(3, iCount) = 1 Then
                            dAdjAmount = dERAmount - CDec(adj_data_array(9, iCount))
                            dERLineAmount = dERAmount
                        Else
                            dAdjAmount = CDec(adj_data_array(9, iCount)) * -1
                            dERLineAmount = 0
                        End If


                        'adj the current cob bucket back the charge balance amount
                        sChargeId = Trim(adj_data_array(10, iCount))
                        Me.mcTransMisc.TransAdjCode = sTransAdjCode
                        Call Me.mcTransMisc.WriteoffBalance(dAdjAmount, sEnc_id, "V", sDOS, sChargeId, sFromDate, sToDate, sEncNum, mcTransMisc.mmEncRateBatchNumber, mcTransMisc.mmEncRateBatchDescription, True, False, "")

                        Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), dERLineAmount)
                    End If
                Next

            Case 0, 7          ' 7) Adj the entire amount fir what out of the bucket
                'adj all outstanding balance to 0 and write off

                modBusinessModel.GetERRateEncounterCharges(sEnc_id, sEncNum, adj_data_array, iAdjDataER, iCOB, sER, sFromDate)

                For iCount = 1 To iAdjDataER
                    If sERSim = Trim(adj_data_array(5, iCount)) And _
                    sERSimLibId = Trim(adj_data_array(4, iCount)) Then
                    Else

                        dAdjAmount = CDec(adj_data_array(9, iCount)) * -1
                        ' Only positive balances are written off. Zero and credit balances are
                        ' left as they are, bucket included.
                        If dAdjAmount < 0 Then

                            sChargeId = Trim(adj_data_array(10, iCount))
                            Me.mcTransMisc.TransAdjCode = sTransAdjCode
                            Call Me.mcTransMisc.WriteoffBalance(dAdjAmount, sEnc_id, "V", sDOS, sChargeId, sFromDate, sToDate, sEncNum, mcTransMisc.mmEncRateBatchNumber, mcTransMisc.mmEncRateBatchDescription, True, False, "")

                            Call modBusinessModel.ManualUpdateChargeBuckets(sEnc_id, sChargeId, CStr(iCOB), 0)
                        End If
                    End If
                Next

        End Select

' Normal completion also falls through to here, so ReRaiseError runs on success as well as after
' an error.
EXIT_PROC:
        gcMisc.ReRaiseError()
        Exit Sub

ERR_PROC:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "EncounterRateAdjMethodExit")
        GoTo EXIT_PROC
    End Sub

    ''' <summary>
    ''' Sets rental_ind to Y on the encounter row for the current practice.
    ''' </summary>
    Public Sub UpdateRentalInd(ByVal sEncounterID As String)

        Dim TransDef As MITAREXTransType
        Dim lRet As Short
        Dim colVarsIn() As Object

        TransDef = New MITAREXTransType
        Call TransDef.Init()
        TransDef.Trans = "update"
        TransDef.Table = "patient_encounter"
        TransDef.VarColumns = "rental_ind"
        ' Single quotes are doubled so that ids containing an apostrophe stay inside the SQL
        ' string literals.
        TransDef.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & Replace(sEncounterID, "'", "''") & "'"
        TransDef.Vars(1) = "Y"
        lRet = gcMisc.Process(gcODBC.DBTransSingle(colVarsIn, TransDef, Nothing))

        TransDef = Nothing
        colVarsIn = Nothing

    End Sub
    Public Function BizGetSimLibIdForEncounterCall(ByVal encounterId As System.Guid, ByVal enterpriseId As String, ByVal practiceId As String, ByVal providerId As Guid, ByVal payerId As Guid, ByVal locationId As Guid, ByVal pricingRegionLibraryId As Guid, ByVal serviceDate As Date, ByRef simLibSource As ServiceItemLibrarySource) As Guid
        Try
            Dim mfinancialTransactionManager = New EpmFinancialTransactionManager()
            Return mfinancialTransactionManager.GetSimLibIdForEncounter(encounterId, enterpriseId, practiceId, providerId, payerId, locationId, pricingRegionLibraryId, serviceDate, simLibSource)

        Catch ex As System.Exception
            Throw
        End Try
    End Function
    Public Function BizGetSimLibIdByEncounterCall(ByVal encounterId As System.Guid, ByRef simLibSource As ServiceItemLibrarySource) As Guid
        Try

            Dim mfinancialTransactionManager = New EpmFinancialTransactionManager()

            ' As above, a failure is passed on to the caller.
            Return mfinancialTransactionManager.GetSimLibIdByEncounter(encounterId, simLibSource)

        Catch ex As System.Exception
            Throw
        End Try
    End Function
    Public Function BizGetBehavioralHealthMinuteUnits(ByVal sBHRounding As String, ByVal iValidMinutes As Integer, ByVal iBHMinPerUnit As Integer) As Decimal
        Return modBusinessModel.GetBehavioralHealthMinuteUnits(sBHRounding, iValidMinutes, iBHMinPerUnit)
    End Function

    ''' <summary>
    ''' The arguments are passed ByRef to ManualUpdateChargeBuckets, so changes it makes to them
    ''' reach the caller.
    ''' </summary>
    Public Function BizManualUpdateChargeBuckets(ByRef sEncId As String, ByRef sChargeId As String, ByRef sCOB As String, ByRef dAmount As Double, Optional ByVal bProcess As Boolean = True) As MITAREXTransTSType()
        Return modBusinessModel.ManualUpdateChargeBuckets(sEncId, sChargeId, sCOB, dAmount, bProcess)
    End Function

    ''' <summary>
    ''' This returns msUniqID as it stands after the calls. The method does not set it itself.
    ''' </summary>
    Private Function BizProcessEncChangePatientProcedure(ByVal ObjCharge As MITAREXCharge) As String
        CurrentCharge = ObjCharge
        SetAction()
        DetermineAppMode()
        PopulatePatientProc()
        AddEMRPatProc()
        Return msUniqID
    End Function

End Class
