Partial Public Class MITAREXEligRef

    ''' <summary>
    ''' Runs once the referral form reports a submitted request: in batch mode the responses waiting
    ''' for the practice's pending batches are fetched (ReguestBatchResponse); then the practice's
    ''' eligibility process user is released (MMUpdateEligRefProcessUser).
    ''' </summary>
    Private Sub MMEligRefProcess(ByVal bBatchMode As Boolean)
        If bBatchMode Then
            ReguestBatchResponse()
        End If
        MMUpdateEligRefProcessUser()
    End Sub

End Class
