Option Strict Off
Option Explicit On

Imports GalraNo.Data

Partial Public Class NGEPMCETransaction

    ''' <summary>
    ''' Loads the electronic transaction (etransactions row) of a payment transaction; objTran is
    ''' the business model's transaction (its Id is the trans_id). With no row ID stays empty.
    ''' bSetCheckPoint keeps the loaded values as the checkpoint that Dirty compares with.
    ''' </summary>
    Public Sub Load(ByVal objTran As Object, ByVal bSetCheckPoint As Boolean)
        Dim sTransID As String = Trim(CStr(objTran.Id & ""))
        If Len(sTransID) = 0 Then Exit Sub

        Using oTable As New SmartDataTable("SELECT et_trans_id, cc_vendor_nbr, practice_id, trans_id, cardholder_name, acctholder_name, card_nbr, exp_month, exp_year, pay_method, vendor_type, " &
                                           "etran_amt, merchant_id, status, settled_date, post_date, et_message, auth_code, avs_code, success, process_date, tran_type, credit_id_nbr, resp_code, cc_vendor_sof_nbr " &
                                           "FROM etransactions WHERE trans_id = @trans_id", gcODBC.GetDataBaseClient(), New SmartParam("@trans_id", New Guid(sTransID)))
            If oTable.DataTable.Rows.Count = 0 Then Exit Sub
            With oTable.DataTable.Rows(0)
                ID = .Item(0) & ""
                CCVendorIDNbr = .Item(1) & ""
                PracticeID = .Item(2) & ""
                TransactionID = .Item(3) & ""
                CardholderName = .Item(4) & ""
                AcctholderName = .Item(5) & ""
                CardNbr = .Item(6) & ""
                ExpMonth = .Item(7) & ""
                ExpYear = .Item(8) & ""
                DBPayMethod = .Item(9) & ""
                DBVendor = .Item(10) & ""
                If Not IsDBNull(.Item(11)) Then Amount = CDec(.Item(11))
                MerchantID = .Item(12) & ""
                Status = .Item(13) & ""
                SettledDate = .Item(14) & ""
                ETPostDate = .Item(15) & ""
                Message = .Item(16) & ""
                AuthCode = .Item(17) & ""
                AVSCode = .Item(18) & ""
                Success = .Item(19) & ""
                ETProcessDate = .Item(20) & ""
                DBETranType = .Item(21) & ""
                CreditID = .Item(22) & ""
                RespCode = .Item(23) & ""
                CCVendSOFNbr = .Item(24) & ""
            End With
        End Using
        If bSetCheckPoint Then SetCheckPoint()
    End Sub

End Class
