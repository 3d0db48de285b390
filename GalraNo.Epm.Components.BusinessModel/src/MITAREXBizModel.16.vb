' Writes the value returned by BizProcessEncChangePatientProcedure into the emr_uniq_id column of
' each open, unlinked charge on an encounter. One variant runs after an encounter change and
' returns the touched charge IDs; the other runs after a void and skips tax child charges. Both
' stop early when ApprovalPending returns True for the encounter and "A". WIPTaxChargesAdj
' rebuilds the discounted charges for one source ID, together with their child tax charges and the
' encounter's COB-1 payer, and passes them to MITAREXChargeDiscount.CreateTaxChargesDiscTrans.
' Each database step fills a MITAREXTransType and runs it through gcODBC, and the result goes to
' gcMisc.Process.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Collections
Imports GalraNo.Epm.Components.Collections.MITAREXCollections
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBizModel.TransDiscSpreadTypeConstants
Imports System.Collections.Generic

Partial Public Class MITAREXBizModel

    ''' <summary>
    ''' Returns the IDs of the charges whose row was updated, or an empty list when
    ''' ApprovalPending(EncounterID, "A"c) is True. Each Id is parsed with New Guid, so every
    ''' qualifying charge's Id must be a GUID string.
    ''' </summary>
    Public Function CreatePatientProcedureforNewChargeinEncounterChange(ByVal moEncounter As MITAREXEncounter) As List(Of System.Guid)

        Dim oDB As MITAREXTransType = New MITAREXTransType
        Dim sRet As Short
        Dim sBenefitsValueInfo As String
        Dim oCharge As MITAREXCharge = New MITAREXCharge
        Dim lstDbTransInfo As List(Of System.Guid) = New List(Of Guid)

        If ApprovalPending(moEncounter.EncounterID, "A"c) Then
            Return lstDbTransInfo
        End If

        For Each oCharge In moEncounter.Charges

            ' Only charges with no closing date (mmEmptyDate) and no LinkID are processed. The
            ' payer, the NewCharge flag and the diagnoses are set before
            ' BizProcessEncChangePatientProcedure is called, so the charge carries them when it is
            ' passed in.
            If oCharge.ClosingDate = mmEmptyDate And oCharge.LinkID = String.Empty Then
                oCharge.PrimaryPayer = GetPrimaryPayer(moEncounter.EncounterID)
                oCharge.NewCharge = True 'To indicate whether the charge is a new one or existing one
                oCharge.Diagnoses.Load(moEncounter)
                oCharge.Diagnoses.Parent = oCharge
                sBenefitsValueInfo = BizProcessEncChangePatientProcedure(oCharge)

                With oDB
                    ' Init is called on every pass because one oDB object is reused for each
                    ' charge's update.
                    .Init()
                    .Trans = "update"
                    .Table = "charges"
                    .VarColumns = "emr_uniq_id"
                    ' The update targets one row by charge_id. Vars(1) and VarFormat(1) pair with
                    ' the single column named in VarColumns, so the returned string is written to
                    ' emr_uniq_id in binary format.
                    .Where = "where charge_id = '" & oCharge.Id & "'"
                    .Vars(1) = sBenefitsValueInfo
                    .VarFormat(1) = TransTypeFormat.ngBinary
                    .Signature = SignatureFormat.ALL
                End With

                sRet = gcMisc.Process(gcODBC.DBTransSingle(Nothing, oDB, Nothing))
                ' The ID is added after the update call, so the list keeps the order of
                ' moEncounter.Charges among the qualifying charges.
                lstDbTransInfo.Add(New Guid(oCharge.Id))
            End If
        Next

        oDB = Nothing
        Return lstDbTransInfo


    End Function

    ''' <summary>
    ''' Performs the same per-charge update as the change variant but returns nothing. It also skips
    ''' any charge whose ParentTaxLinkID points at another charge, which is how WIPTaxChargesAdj
    ''' finds tax charges.
    ''' </summary>
    Public Sub CreatePatientProcedureforNewChargeinEncounterVoid(ByVal moEncounter As MITAREXEncounter, Optional ByVal ApprovalValidationReq As Boolean = True)

        Dim oDB As MITAREXTransType = New MITAREXTransType
        Dim sRet As Short
        Dim sBenefitsValueInfo As String
        Dim oCharge As MITAREXCharge = New MITAREXCharge


        ' Passing ApprovalValidationReq = False processes the charges even when approval is
        ' pending. Because And does not short-circuit, ApprovalPending is still called in that
        ' case.
        If (ApprovalPending(moEncounter.EncounterID, "A"c) And ApprovalValidationReq) Then
            Exit Sub
        End If

        For Each oCharge In moEncounter.Charges

            If oCharge.ClosingDate = mmEmptyDate And oCharge.LinkID = String.Empty And oCharge.ParentTaxLinkID = String.Empty Then

                oCharge.PrimaryPayer = GetPrimaryPayer(moEncounter.EncounterID)
                oCharge.NewCharge = True 'To indicate whether the charge is a new one or existing one
                oCharge.Diagnoses.Load(moEncounter)
                oCharge.Diagnoses.Parent = oCharge
                sBenefitsValueInfo = BizProcessEncChangePatientProcedure(oCharge)

                With oDB
                    .Init()
                    .Trans = "update"
                    .Table = "charges"
                    .VarColumns = "emr_uniq_id"
                    .Where = "where charge_id = '" & oCharge.Id & "'"
                    .Vars(1) = sBenefitsValueInfo
                    .VarFormat(1) = TransTypeFormat.ngBinary
                    .Signature = SignatureFormat.ALL
                End With

                sRet = gcMisc.Process(gcODBC.DBTransSingle(Nothing, oDB, Nothing))

            End If
        Next

        oDB = Nothing


    End Sub

    ''' <summary>
    ''' Forwards all four arguments unchanged to modBusinessModel.BizAutoAdjCreateBatch, so the two
    ''' ByRef SQL strings come back as that routine leaves them.
    ''' </summary>
    Public Sub BizAutoAdjCreateBatch(ByVal sBatchNumber As String, ByRef sBatchesSQL As String, ByRef sBatchGroupsSQL As String, ByVal sBatchDesc As String)
        modBusinessModel.BizAutoAdjCreateBatch(sBatchNumber, sBatchesSQL, sBatchGroupsSQL, sBatchDesc)
    End Sub

    ''' <summary>
    ''' Loads the non-reversed discount transactions that have a disc_level for sSourceID,
    ''' optionally limited to one sTransID. It merges them per charge, attaches each charge's tax
    ''' charges and the COB-1 payer, then creates the tax discount transactions. Nothing happens
    ''' when the first query returns no rows.
    ''' </summary>
    Public Sub WIPTaxChargesAdj(ByVal sSourceID As String, ByVal sEncStatus As String, ByVal msPersonID As String, Optional ByVal sTransID As String = "")

        Dim oDiscounts As MITAREXChargeDiscount = New MITAREXChargeDiscount
        Dim aChargeInfo(0, 0) As String
        Dim sPrimayPayer As String = Nothing
        Dim sPrimayPayerCOB As String = Nothing
        Dim sPrimayPayerPatientID As String = Nothing
        Dim hshCharges As Dictionary(Of String, MITAREXCharge) = New Dictionary(Of String, MITAREXCharge)
        Dim aSelfPayChargeInfo(,) As String = Nothing


        Dim oDB As New MITAREXTransType
        Dim oDBPayer As New MITAREXTransType
        Dim iRows As Short


        '
        '     Get all the transactions adjusting the policy and heir charges
        '

        With oDB
            .Trans = "Select"
            ' Columns land in aChargeInfo 1-based in this list order, and the row is the second
            ' index: 1 is c.charge_id, 3 is c.amt, 14 is td.adj_amt, 17 is t.tran_code_id and 22
            ' is t.source.
            .Columns = "c.charge_id, c.service_item_id, c.amt, c.person_id, c.source_id, c.source_type, c.closing_date, c.override_closing_date, c.cob1_amt, c.cob2_amt, c.cob3_amt, pat_amt, td.charge_id, td.adj_amt, td.disc_percent, t.disc_spread_type, t.tran_code_id, t.tran_amt, t.disc_spread_percent, c.parent_tax_link_id, t.disc_level, t.source "
            .Table = "trans_detail td left join transactions t on t.trans_id = td.trans_id left join charges c on td.charge_id = c.charge_id "
            .Where = "where t.disc_reversal_ind = 'N' and td.source_id = '" & Replace(sSourceID, "'", "''") & "' and t.disc_level is not null and c.practice_id = '" & gcMisc.PracticeID & "' "
            If sTransID <> "" Then
                .Where = .Where & " and t.trans_id = '" & Replace(sTransID, "'", "''") & "'"
            End If
        End With
        Dim vRetCount As Integer
        Dim sRet As Short = gcMisc.Process(gcODBC.DBLoadArray(oDB, aChargeInfo, iRows, vRetCount, Nothing))

        If vRetCount > 0 Then

            ' Comes from column 17 (t.tran_code_id) of the first row only, and sTranSource
            ' likewise from column 22. Later rows do not change either value.
            Dim sLocationID As String = Trim(aChargeInfo(17, 1))

            Dim sTranSource As String = Trim(aChargeInfo(22, 1))

            ' A source of "P" starts the payer patient ID at SELF. The COB-1 payer lookup below
            ' overwrites it whenever that query returns a row.
            If sTranSource = "P" Then
                sPrimayPayerPatientID = "SELF"
            End If

            hshCharges = New Dictionary(Of String, MITAREXCharge)

            Dim i As Short
            For i = 1 To vRetCount
                Dim oCharge As MITAREXCharge = New MITAREXCharge
                With oCharge
                    .Id = aChargeInfo(1, i)
                    .PracticeID = gcMisc.PracticeID
                    .Amount = aChargeInfo(3, i)
                    .SourceType = aChargeInfo(6, i)
                    .Parent = New MITAREXEncounter With {
                    .EncounterID = sSourceID
                }

                    .COB1Amount = CDec(aChargeInfo(9, i))
                    .COB2Amount = CDec(aChargeInfo(10, i))
                    .COB3Amount = CDec(aChargeInfo(11, i))
                    .PatientAmount = CDec(aChargeInfo(12, i))

                    If IsDate(aChargeInfo(7, i)) Then
                        .ClosingDate = CDate(aChargeInfo(7, i))
                    Else
                        .ClosingDate = mmEmptyDate
                    End If
                    .PersonID = msPersonID
                    If IsDate(aChargeInfo(8, i)) Then
                        .OverrideClosingDate = CDate(aChargeInfo(8, i))
                    Else
                        .OverrideClosingDate = mmEmptyDate
                    End If
                    ' DiscAmt holds td.adj_amt. All other fields come from the first row seen for
                    ' that charge.
                    .DiscAmt = aChargeInfo(14, i)
                End With
                ' A charge_id already loaded from an earlier row gets this row's discount amount
                ' added to it instead of a second entry.
                If hshCharges.ContainsKey(oCharge.Id) Then
                    ' For example, rows with adj_amt 5.00 and 3.00 for one charge leave its
                    ' DiscAmt at 8.00.
                    hshCharges(oCharge.Id).DiscAmt = hshCharges(oCharge.Id).DiscAmt + CDec(oCharge.DiscAmt)
                Else
                    hshCharges.Add(oCharge.Id, oCharge)
                End If
            Next

            ' For each merged charge, a fresh query finds the charges whose parent_tax_link_id
            ' equals its Id. ChargeTaxes always gets a new dictionary, which is empty rather than
            ' Nothing when there are no such charges.
            For Each oCharge As KeyValuePair(Of String, MITAREXCharge) In hshCharges
                Dim hshTaxes As New Dictionary(Of String, MITAREXCharge)
                With oDB
                    .Trans = "Select"
                    .Columns = "charge_id, amt, parent_tax_link_id, cpt4_code_id  "
                    .Table = "charges "
                    .Where = "where parent_tax_link_id = '" & oCharge.Value.Id & "' "
                End With
                Dim vRetChrTax As Integer = 0
                ' aSelfPayChargeInfo is reused for every tax query and later for the payer query,
                ' so each load replaces the previous results.
                sRet = gcMisc.Process(gcODBC.DBLoadArray(oDB, aSelfPayChargeInfo, iRows, vRetChrTax, Nothing))

                If vRetChrTax > 0 Then

                    Dim iA As Short
                    For iA = 1 To vRetChrTax
                        Dim oTaxCharge As MITAREXCharge = New MITAREXCharge
                        With oTaxCharge
                            .Id = Trim(aSelfPayChargeInfo(1, iA))
                            .Amount = aSelfPayChargeInfo(2, iA)
                            .ParentTaxLinkID = Trim(aSelfPayChargeInfo(3, iA))
                            .CPT4 = Trim(aSelfPayChargeInfo(4, iA))
                        End With
                        hshTaxes.Add(oTaxCharge.Id, oTaxCharge)
                    Next
                End If
                hshCharges.Item(oCharge.Value.Id).ChargeTaxes = hshTaxes
            Next
            '
            '     Now get the primary payer for the encounter
            '

            With oDBPayer
                .Init()
                .Trans = "SELECT"
                .Columns = "ep.payer_id, ep.insured_person_id, pp.person_payer_id "
                .Table = "encounter_payer ep, person_payer pp, person per "
                ' Only the encounter's payer with cob = '1' is selected, and only the first
                ' returned row is used.
                .Where = " WHERE ep.payer_id = pp.payer_id and pp.person_id = per.person_id and ep.practice_id = '" & gcMisc.PracticeID & "' AND ep.enc_id = '" & Replace(sSourceID, "'", "''") & "'"
                .Where = .Where & " and pp.person_payer_id = ep.person_payer_id and pp.person_id = per.person_id and ep.cob = '1'"

            End With

            Dim iR As Short

            ' vRetCount is overwritten here with the payer row count; the charge loop that used it
            ' has already finished.
            sRet = gcMisc.Process(gcODBC.DBLoadArray(oDBPayer, aSelfPayChargeInfo, iR, vRetCount, Nothing))

            If vRetCount > 0 Then
                ' Column 1 (ep.payer_id) goes to sPrimayPayerPatientID, column 2
                ' (ep.insured_person_id) to sPrimayPayer and column 3 (pp.person_payer_id) to
                ' sPrimayPayerCOB. When there is no row, the earlier values (SELF or Nothing)
                ' remain.
                sPrimayPayerPatientID = Trim(aSelfPayChargeInfo(1, 1))
                sPrimayPayer = Trim(aSelfPayChargeInfo(2, 1))
                sPrimayPayerCOB = Trim(aSelfPayChargeInfo(3, 1))
            End If

            ' Receives the merged charges with their ChargeTaxes, the three payer values, the
            ' first row's tran_code_id and source, zero for both numeric arguments, and
            ' mmTransDiscLevelNone.
            oDiscounts.CreateTaxChargesDiscTrans(hshCharges, sPrimayPayerPatientID, sPrimayPayer, sPrimayPayerCOB, 0, 0, sLocationID, sTranSource, Nothing, sEncStatus, Nothing, TransDiscLevelConstants.mmTransDiscLevelNone, msPersonID, True)

        End If


    End Sub

#Region "Constants"


    ''' <summary>
    ''' ngActionUndefined is 0, the default value of an unset variable of this type. Each AM_ member
    ''' shares the value of its ng counterpart, so AM_INSERT = ngActionInsert is True.
    ''' </summary>
    Public Enum ActionModes
        ngActionUndefined = 0
        ngActionInsert = 1
        ngActionUpdate = 2
        ngActionDelete = 3
        ' Another version's names (173 NgEpmWrapper).
        AM_INSERT = ngActionInsert
        AM_UPDATE = ngActionUpdate
        AM_DELETE = ngActionDelete
    End Enum

    ''' <summary>
    ''' ngBizAppModeBoth (3) is numerically equal to ngBizAppModeEPMOnly Or ngBizAppModeEMROnly (1
    ''' Or 2).
    ''' </summary>
    Public Enum BizModelApplicationMode
        ngBizAppModeUndefined = 0
        ngBizAppModeEPMOnly = 1
        ngBizAppModeEMROnly = 2
        ngBizAppModeBoth = 3
    End Enum

    ''' <summary>
    ''' Success is 1, not 0, and zero means undefined. A result must therefore be compared with
    ''' ngBizProcedureNoErrors rather than tested against zero.
    ''' </summary>
    Public Enum BizModelProcedureErrorCodes
        ngBizProcedureUndefined = 0
        ngBizProcedureNoErrors = 1
        ngBizProcedureSyntaxError = 2
    End Enum

    ''' <summary>
    ''' IDs run from 0 to 15. CONT_RPT_SLIDING_FEE_ADJ reuses 13, so either name matches the same
    ''' stored ID.
    ''' </summary>
    Public Enum ContractEditIDConstants
        mmContractEditIDNone = 0
        mmContractEditIDReqPrimDiagCode = 1
        mmContractEditIDReqModCode = 2
        mmContractEditIDAutoAdjCreated = 3
        mmContractEditIDProcCodeDef = 4
        mmContractEditIDDiagCodeDef = 5
        mmContractEditIDNonParProv = 6
        mmContractEditIDAuthReq = 7
        mmContractEditIDRefPhysReq = 8
        mmContractEditIDPayReqNotif = 9
        mmContractEditIDPayReqVerif = 10
        mmContractEditIDPayReqAuth = 11
        mmContractEditIDNoDefCOB1 = 12
        mmContractEditIDSlidingFeeAdjCreated = 13
        mmContractEditIDSIMCodeAlertMsg = 14
        mmContractEditIDTaxRateCreated = 15
        ' Another name the sliding-fee report uses for the sliding-fee adjustment edit.
        CONT_RPT_SLIDING_FEE_ADJ = mmContractEditIDSlidingFeeAdjCreated
    End Enum

    ' How a contract edit's message is shown with the charge: as an error to display.
    Public Enum ContractEditSeverityConstants
        ''' <summary>
        ''' The single member takes its value from ErrCodeMessageTypeEnum, so it always equals that
        ''' enum's error value.
        ''' </summary>
        mcwContractEditDispErrorMsg = ErrCodeMessageTypeEnum.mmErrCodeMessageError
    End Enum

    ''' <summary>
    ''' Module codes run from 0 to 7. EncounterPayer and peOther lie far above that range, so they
    ''' cannot collide with the numbered modules.
    ''' </summary>
    Public Enum ContractEditModuleConstants
        mmContractEditModNone = 0
        mmContractEditModApptSched = 1
        mmContractEditModBalCntrl = 2
        mmContractEditModBillProc = 3
        mmContractEditModChgEntry = 4
        mmContractEditModInsMod = 5
        mmContractEditModPayEntry = 6
        ' The encounter-based sliding fee (modBusinessModel); no module code of its own.
        CONT_SERVICES = 7
        ' The modules the encounter payer (139) runs contract edits for; no module code of its own.
        EncounterPayer = 13901
        peOther = 13902
    End Enum

#End Region

End Class
