Imports GalraNo.Epm.Components.Insurance.Rts

Partial Friend Class frmProcess277

    ''' <summary>
    ''' Builds the claim's 276 request from the claim data GetClaimLevelData loaded: the payer
    ''' (2100A), the information receiver (2100B, the submitter), the provider (2100C, the billing
    ''' provider, named by the rendering physician unless the claim is a non-person's) and the
    ''' subscriber with the claim (2000D/2200D). False when a step fails or the claim's total
    ''' charge is not above zero.
    ''' </summary>
    Private Function GetAllData(ByRef oBatchInfo As MITAREXBatchInfo) As Boolean
        oBatchInfo.Seg2100A_NM1(1) = ngPayer
        oBatchInfo.Seg2100A_NM1(2) = ngEntityNonPerson
        oBatchInfo.Seg2100A_NM1(3) = UCase(Trim(masClaimPayersSqlHold(ngCPPayerName, 1)))
        oBatchInfo.Seg2100A_NM1(8) = ngPayerIdentification
        oBatchInfo.Seg2100A_NM1(9) = UCase(Trim(masClaimSqlHold(ngPayerId, 1)))

        If Not CreateNM1SubmitterNonPerson(oBatchInfo) Then Return False
        If Not CreateNM1BillingProvNonPerson(oBatchInfo) Then Return False
        If masClaimSqlHold(ngNonPersonInd, 1) <> ngYes Then
            CreateNM1BillingWithRendering(oBatchInfo)
        End If

        Return CreateSubscriberOnlySegments(oBatchInfo)
    End Function

End Class
