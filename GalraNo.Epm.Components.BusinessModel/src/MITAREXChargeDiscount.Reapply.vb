Option Strict Off
Option Explicit On

Partial Public Class MITAREXChargeDiscount

    ''' <summary>
    ''' Takes back and writes again each active discount of the encounter. sData holds
    ''' GetActiveDiscount's rows (column, row; 1-based): 1 trans_id, 2 charge_id, 3 adj_amt,
    ''' 4 disc_percent, 5 disc_spread_type, 6 tran_code_id, 7 tran_amt, 8 disc_spread_percent,
    ''' 10 amt, 11 disc_level, 13 payer_id, 14 person_payer_id, 15 insured_person_id,
    ''' 16 enc_status, 17 person_id, 18 source, 19 cpt4_code_id. True when every discount was
    ''' written again.
    ''' </summary>
    Public Function ReapplyDiscounts(ByVal sData(,) As String, ByVal mRows As Integer, ByVal sEncounterID As String, ByVal bSilent As Boolean) As Boolean
        Dim bAll As Boolean = True
        Dim lstDone As New List(Of String)
        Dim iRow As Integer
        Dim iOther As Integer
        Dim sTransID As String
        Dim colCharges As Dictionary(Of String, MITAREXCharge)
        Dim objCharge As MITAREXCharge

        Try
            For iRow = 1 To mRows
                sTransID = Trim(sData(1, iRow))
                If Len(sTransID) = 0 OrElse lstDone.Contains(sTransID) Then Continue For
                lstDone.Add(sTransID)

                ' The charges this discount was spread over, with their share of it.
                colCharges = New Dictionary(Of String, MITAREXCharge)
                For iOther = iRow To mRows
                    If Trim(sData(1, iOther)) = sTransID AndAlso Not colCharges.ContainsKey(Trim(sData(2, iOther))) Then
                        objCharge = New MITAREXCharge
                        objCharge.Id = Trim(sData(2, iOther))
                        objCharge.PracticeID = gcMisc.PracticeID
                        objCharge.Amount = sData(10, iOther)
                        objCharge.DiscAmt = sData(3, iOther)
                        objCharge.CPT4 = Trim(sData(19, iOther))
                        colCharges.Add(objCharge.Id, objCharge)
                    End If
                Next iOther

                If Not RemoveChargeDiscAdj(sEncounterID, Trim(sData(2, iRow)), sTransID) Then
                    bAll = False
                    Continue For
                End If

                CreateChargesDiscTrans(colCharges, Trim(sData(13, iRow)), Trim(sData(15, iRow)), Trim(sData(14, iRow)),
                                       sData(7, iRow), CType(Val(sData(5, iRow)), TransDiscSpreadTypeConstants),
                                       Trim(sData(6, iRow)), Trim(sData(18, iRow)),
                                       IIf(Len(Trim(sData(8, iRow))) > 0, sData(8, iRow), sData(4, iRow)), Trim(sData(16, iRow)),
                                       sTransID, IIf(Trim(sData(11, iRow)) = "L", TransDiscLevelConstants.mmTransDiscLevelLineItem, TransDiscLevelConstants.mmTransDiscLevelEncounter),
                                       Trim(sData(17, iRow)), bSilent, sData(7, iRow))
            Next iRow
        Catch ex As Exception
            bAll = False
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "ReapplyDiscounts")
        Finally
            gcMisc.ReRaiseError()
        End Try
        Return bAll
    End Function

End Class
