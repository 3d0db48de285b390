Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Insurance.Rts

Partial Friend Class frmBatchEligibility

    ''' <summary>
    ''' Gathers one patient's 270 request: the patient, payer and person payer become the form's
    ''' current ones; the item is logged (UpdateInitialInformation, False when the payer or person is
    ''' missing); then the payer (2100A), the provider (2100B), the subscriber (2100C) and, when the
    ''' patient is not the subscriber, the dependent (2100D) are read from the database. False when
    ''' the subscriber's person row is not found. The profile values were checked by
    ''' ValidateProfileValues before this is called.
    ''' </summary>
    Private Function GetAllData(ByRef oBatchInfo As MITAREXBatchInfo, ByRef asProfileValues As String(,)) As Boolean
        Dim oTrans As New MITAREXTransType
        Dim asData As String(,) = Nothing
        Dim lRows As Integer
        Dim sSubscriberID As String

        On Error GoTo ErrHandler

        msPersonID = oBatchInfo.PersonID
        msPayerID = oBatchInfo.PayerID
        msNetworkPayerID = oBatchInfo.PersonPayerID

        If Not UpdateInitialInformation(oBatchInfo) Then Return False

        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "payer_mstr"
            .Columns = "payer_name"
            .Where = " where payer_id = '" & Replace(msPayerID, "'", "''") & "'"
        End With
        mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, 0, lRows))
        If lRows = 1 Then
            oBatchInfo.Seg2100A_NM1(1) = "PR"
            oBatchInfo.Seg2100A_NM1(2) = ngEntityTypeNonPerson
            oBatchInfo.Seg2100A_NM1(3) = UCase(Trim(asData(1, 1)))
        End If
        oBatchInfo.Seg2100A_NM1(8) = "PI"
        oBatchInfo.Seg2100A_NM1(9) = msPayerID

        asData = Nothing
        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "provider_mstr"
            .Columns = "last_name, first_name, middle_name, national_provider_id"
            .Where = " where provider_id = '" & Replace(oBatchInfo.ResourceID, "'", "''") & "'"
        End With
        mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, 0, lRows))
        If lRows = 1 Then
            oBatchInfo.Seg2100B_NM1(1) = ngProvider
            oBatchInfo.Seg2100B_NM1(2) = ngEntityTypePerson
            oBatchInfo.Seg2100B_NM1(3) = UCase(Trim(asData(1, 1)))
            oBatchInfo.Seg2100B_NM1(4) = UCase(Trim(asData(2, 1)))
            oBatchInfo.Seg2100B_NM1(5) = UCase(Trim(asData(3, 1)))
            If Len(Trim(asData(4, 1))) > 1 Then
                oBatchInfo.Seg2100B_NM1(8) = ngNPI
                oBatchInfo.Seg2100B_NM1(9) = UCase(Trim(asData(4, 1)))
            End If
        End If

        ' The subscriber is the insured person of the payer; the patient when none is recorded.
        sSubscriberID = IIf(Len(oBatchInfo.InsuredPersonID) > 0, oBatchInfo.InsuredPersonID, msPersonID)
        msSubscriberPersonID = sSubscriberID

        asData = Nothing
        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "person p left join person_payer pp on p.person_id = pp.person_id and pp.payer_id = '" & Replace(msPayerID, "'", "''") & "'"
            .Columns = "p.last_name, p.first_name, p.middle_name, p.date_of_birth, p.sex, p.person_nbr, pp.policy_nbr, pp.group_nbr"
            .Where = " where p.person_id = '" & Replace(sSubscriberID, "'", "''") & "'"
        End With
        mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, 0, lRows))
        If lRows < 1 Then
            UpdateTempRptTable(oBatchInfo, "Subscriber not found", "GetAllData")
            Return False
        End If
        oBatchInfo.Seg2100C_NM1(1) = ngInsured
        oBatchInfo.Seg2100C_NM1(2) = ngEntityTypePerson
        oBatchInfo.Seg2100C_NM1(3) = UCase(Trim(asData(1, 1)))
        oBatchInfo.Seg2100C_NM1(4) = UCase(Trim(asData(2, 1)))
        oBatchInfo.Seg2100C_NM1(5) = UCase(Trim(asData(3, 1)))
        oBatchInfo.Seg2100C_NM1(8) = ngMemberIdNbr
        oBatchInfo.Seg2100C_NM1(9) = UCase(Trim(asData(7, 1)))
        oBatchInfo.Seg2100C_DMG(1) = ngSingleDateFormat
        oBatchInfo.Seg2100C_DMG(2) = Trim(asData(4, 1))
        oBatchInfo.Seg2100C_DMG(3) = UCase(Trim(asData(5, 1)))
        oBatchInfo.Seg2100C_TRN(1) = "1"
        oBatchInfo.Seg2100C_TRN(2) = Microsoft.VisualBasic.Right("0000000000" & UCase(Trim(asData(6, 1))), 10)

        If sSubscriberID <> msPersonID And Not mbSkip2000D_All Then
            asData = Nothing
            With oTrans
                .Init()
                .Trans = "Select"
                .Table = "person"
                .Columns = "last_name, first_name, middle_name, date_of_birth, sex"
                .Where = " where person_id = '" & Replace(msPersonID, "'", "''") & "'"
            End With
            mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, 0, lRows))
            If lRows = 1 Then
                oBatchInfo.Seg2100D_NM1(1) = "03"
                oBatchInfo.Seg2100D_NM1(2) = ngEntityTypePerson
                oBatchInfo.Seg2100D_NM1(3) = UCase(Trim(asData(1, 1)))
                oBatchInfo.Seg2100D_NM1(4) = UCase(Trim(asData(2, 1)))
                oBatchInfo.Seg2100D_NM1(5) = UCase(Trim(asData(3, 1)))
                oBatchInfo.Seg2100D_DMG(1) = ngSingleDateFormat
                oBatchInfo.Seg2100D_DMG(2) = Trim(asData(4, 1))
                oBatchInfo.Seg2100D_DMG(3) = UCase(Trim(asData(5, 1)))
            End If
        End If

        Return True

ErrHandler:
        UpdateTempRptTable(oBatchInfo, Err.Description, "GetAllData")
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetAllData")
        Return False
    End Function

End Class
