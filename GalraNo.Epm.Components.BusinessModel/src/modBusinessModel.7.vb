' Supports encounter and transaction posting: it records a create-encounter significant event,
' caches payment and adjustment code lists by payer type, checks that encounter, invoice and
' account IDs exist for the current practice, copies transaction details onto a transaction and
' its charge, and reports a batch's state. Each database lookup follows one pattern: build a
' MITAREXTransType select filtered on practice_id plus a key with its quotes doubled, pass it to
' gcODBC.DBLoadArray, send the status through gcMisc.Process, then read the result array as
' (column, row) starting at 1. The four code arrays and mbTranCodeCacheLoaded are module state
' shared by the clear, load and get routines.
Option Strict Off
Option Explicit On

Imports System.Math
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports EPM.stuFinancialTransaction
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Global

Partial Module modBusinessModel

    ''' <summary>
    ''' Adds a temporary layer to the shared gcSigEvents layer collection, saves one
    ''' create-encounter event in it, then removes that layer again on both the normal and the error
    ''' path.
    ''' </summary>
    Private Sub LogSigEvents(ByVal sEncounterID As String)

        Dim sSQLData(,) As String
        Dim cEvents As MITAREXEvents
        Dim cEvent As MITAREXEvent
        Dim cLayer As MITAREXLayer
        Dim cSigLayers As MITAREXLayers
        Dim cSigSources As MITAREXSourceIDs
        Dim lStat As Short
        Dim lRows As Integer
        Dim lCols As Short
        Dim cCur As MITAREXTransType

        On Error GoTo PROC_ERR

        cSigLayers = gcSigEvents.MMLayers
        ' The new layer sits in the global collection, so it must be removed before leaving or it
        ' stays behind for other callers.
        cLayer = cSigLayers.Add()
        cEvents = cLayer.MMEvents

        'Load data.
        cCur = New MITAREXTransType
        With cCur
            .Init()
            .Trans = "Select"
            .Table = "patient_encounter"
            .Columns = "person_id,enc_nbr"
            ' Single quotes in the ID are doubled so it stays inside the SQL literal, e.g. A'1
            ' becomes A''1.
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND enc_id = '" & Replace(sEncounterID, "'", "''") & "'"
        End With
        lStat = gcMisc.Process(gcODBC.DBLoadArray(cCur, sSQLData, lCols, lRows))

        cSigSources = cEvents.MMSourceIDs
        ' Columns come back in .Columns order: column 1 (person_id) becomes the visit source ID
        ' and column 2 (enc_nbr) becomes the event's SourceNbr.
        cSigSources(SourceIDConstants.mmSrcVisitID).ID = sSQLData(1, 1)
        cSigSources(SourceIDConstants.mmSrcEncounterID).ID = sEncounterID
        cEvent = cEvents.Add()
        With cEvent
            .SourceNbr = sSQLData(2, 1)
            .ID = EventIDConstants.mmEvtCreateEncounter
            .PracticeID = gcMisc.PracticeID
            .EnterpriseID = gcMisc.EnterpriseID
        End With
        With cEvents
            ' Clear follows Save so the saved events are not kept in the layer before it is
            ' removed.
            .Save()
            .Clear()
        End With
        cSigLayers = gcSigEvents.MMLayers
        With cLayer
            cSigLayers.Remove(.Index)
        End With
        cLayer = Nothing
PROC_EXIT:
        cCur = Nothing
        cEvent = Nothing
        cEvents = Nothing
        cLayer = Nothing
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "LogSigEvents")
        gsErrorMessage &= vbNewLine & Err.Description & ":  modBusinessModel.MMLogSigEvents"
        ' cLayer is set to Nothing right after the normal removal, so this removes the layer only
        ' when the failure came before that point.
        If Not cLayer Is Nothing Then gcSigEvents.MMLayers.Remove(cLayer.Index)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' After this, the next BizGetTranCodeCache or BizLoadTranCodeCache call reloads all four lists
    ''' from the database.
    ''' </summary>
    Public Sub BizClearTranCodeCache()
        Erase masThirdPartyPayCodes
        Erase masSelfPayPayCodes
        Erase masThirdPartyAdjCodes
        Erase masSelfPayAdjCodes
        mbTranCodeCacheLoaded = False
    End Sub

    ''' <summary>
    ''' Loads only when the flag is False, and sets the flag after the four loads regardless of
    ''' their returned statuses. The mfTCM2 lists fill the pay-code arrays and the mfTCM3 lists the
    ''' adjustment arrays, with T or P choosing the third-party or self-pay array.
    ''' </summary>
    Public Sub BizLoadTranCodeCache()
        Dim lStatus As Short
        If (Not mbTranCodeCacheLoaded) Then
            lStatus = gcODBC.DBLoadCodeListFileArray(masThirdPartyPayCodes, "mfTCM2,C,T", 0)
            lStatus = gcODBC.DBLoadCodeListFileArray(masSelfPayPayCodes, "mfTCM2,C,P", 0)
            lStatus = gcODBC.DBLoadCodeListFileArray(masThirdPartyAdjCodes, "mfTCM3,C,T", 0)
            lStatus = gcODBC.DBLoadCodeListFileArray(masSelfPayAdjCodes, "mfTCM3,C,P", 0)
            mbTranCodeCacheLoaded = True
        End If
    End Sub

    ''' <summary>
    ''' Returns a copy of one cached list rather than the cached array: asSQLData is resized to the
    ''' cache's bounds and filled from index 1 upward, e.g. a 3-column, 5-row cache gives 15 copied
    ''' cells. A transaction or payer type not matched below leaves asSQLData untouched.
    ''' </summary>
    Public Sub BizGetTranCodeCache(ByRef asSQLData(,) As String,
                                   ByVal enumTranType As TransactionTypeConstants,
                                   ByVal enumCodeType As TransactionPayerTypeConstants)
        Dim lCol As Short
        Dim lRow As Short
        If (Not mbTranCodeCacheLoaded) Then BizLoadTranCodeCache()
        If (enumTranType = TransactionTypeConstants.mmTransTypePayment) Then
            If (enumCodeType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty) Then
                ReDim asSQLData(UBound(masThirdPartyPayCodes, 1), UBound(masThirdPartyPayCodes, 2))
                For lRow = 1 To UBound(masThirdPartyPayCodes, 2)
                    For lCol = 1 To UBound(masThirdPartyPayCodes, 1)
                        asSQLData(lCol, lRow) = masThirdPartyPayCodes(lCol, lRow)
                    Next lCol
                Next lRow
            ElseIf (enumCodeType = TransactionPayerTypeConstants.mmTransPayerTypePatient) Then
                ReDim asSQLData(UBound(masSelfPayPayCodes, 1), UBound(masSelfPayPayCodes, 2))
                For lRow = 1 To UBound(masSelfPayPayCodes, 2)
                    For lCol = 1 To UBound(masSelfPayPayCodes, 1)
                        asSQLData(lCol, lRow) = masSelfPayPayCodes(lCol, lRow)
                    Next lCol
                Next lRow
            End If
        ElseIf (enumTranType = TransactionTypeConstants.mmTransTypeAdjustment Or enumTranType = TransactionTypeConstants.mmTransTypeRefund) Then
            If (enumCodeType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty) Then
                ReDim asSQLData(UBound(masThirdPartyAdjCodes, 1), UBound(masThirdPartyAdjCodes, 2))
                For lRow = 1 To UBound(masThirdPartyAdjCodes, 2)
                    For lCol = 1 To UBound(masThirdPartyAdjCodes, 1)
                        asSQLData(lCol, lRow) = masThirdPartyAdjCodes(lCol, lRow)
                    Next lCol
                Next lRow
            ElseIf (enumCodeType = TransactionPayerTypeConstants.mmTransPayerTypePatient) Then
                ReDim asSQLData(UBound(masSelfPayAdjCodes, 1), UBound(masSelfPayAdjCodes, 2))
                For lRow = 1 To UBound(masSelfPayAdjCodes, 2)
                    For lCol = 1 To UBound(masSelfPayAdjCodes, 1)
                        asSQLData(lCol, lRow) = masSelfPayAdjCodes(lCol, lRow)
                    Next lCol
                Next lRow
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when exactly one row matches. Zero rows, or more than one, show the
    ''' message and return the default False.
    ''' </summary>
    Public Function LookupEncounter(ByVal sEncounterID As String) As Boolean
        Dim lRet As Short
        Dim lStat As Short
        Dim cCur As MITAREXTransType
        Dim sSQLData(,) As String
        Dim lNbrReads As Integer

        cCur = New MITAREXTransType
        With cCur
            .Init()
            .Trans = "SELECT"
            .Table = "patient_encounter pe"
            .Columns = "pe.enc_id"
            .Where = "WHERE pe.practice_id = '" & gcMisc.PracticeID &
            "' AND pe.enc_id = '" & Replace(sEncounterID, "'", "''") & "'"
        End With
        sSQLData = Nothing
        ' lStat receives the column count here and is then overwritten by the processed status.
        lRet = gcODBC.DBLoadArray(cCur, sSQLData, lStat, lNbrReads)
        lStat = gcMisc.Process(lRet)

        If lNbrReads = 1 Then
            LookupEncounter = True
        Else
            gcMisc.ShowMessageBox("Invalid encounter number!", MsgBoxStyle.Exclamation, "")
        End If
        cCur = Nothing
    End Function

    ''' <summary>
    ''' Same check as LookupEncounter, against invoices.invoice_id.
    ''' </summary>
    Public Function LookupInvoice(ByVal sInvoiceID As String) As Boolean
        Dim lRet As Short
        Dim lStat As Short
        Dim cCur As MITAREXTransType
        Dim sSQLData(,) As String
        Dim lNbrReads As Integer

        cCur = New MITAREXTransType
        With cCur
            .Init()
            .Trans = "SELECT"
            .Table = "invoices inv"
            .Columns = "inv.invoice_id"
            .Where = "WHERE inv.practice_id = '" & gcMisc.PracticeID &
            "' AND inv.invoice_id = '" & Replace(sInvoiceID, "'", "''") & "'"
        End With
        sSQLData = Nothing
        lRet = gcODBC.DBLoadArray(cCur, sSQLData, lStat, lNbrReads)
        lStat = gcMisc.Process(lRet)

        If lNbrReads = 1 Then
            LookupInvoice = True
        Else
            gcMisc.ShowMessageBox("Invalid Invoice Number!", MsgBoxStyle.Exclamation, "")
        End If
        cCur = Nothing
    End Function

    ''' <summary>
    ''' Same check as LookupEncounter, against accounts.acct_id.
    ''' </summary>
    Public Function LookupAccount(ByVal sAccountID As String) As Boolean
        Dim lRet As Short
        Dim lStat As Short
        Dim cCur As MITAREXTransType
        Dim sSQLData(,) As String
        Dim lNbrReads As Integer

        cCur = New MITAREXTransType
        With cCur
            .Init()
            .Trans = "SELECT"
            .Table = "accounts a"
            .Columns = "a.acct_id"
            .Where = "WHERE a.practice_id = '" & gcMisc.PracticeID &
            "' AND a.acct_id = '" & Replace(sAccountID, "'", "''") & "'"
        End With
        sSQLData = Nothing
        lRet = gcODBC.DBLoadArray(cCur, sSQLData, lStat, lNbrReads)
        lStat = gcMisc.Process(lRet)

        If lNbrReads = 1 Then
            LookupAccount = True
        Else
            gcMisc.ShowMessageBox("Invalid Account Number!", MsgBoxStyle.Exclamation, "")
        End If
        cCur = Nothing
    End Function


    ''' <summary>
    ''' Returns Nothing when the transaction or detail is missing, the detail has no ChargeID, or
    ''' the transaction already holds a detail keyed "transaction Id,ChargeID" (Id 42 and ChargeID 7
    ''' give "42,7"). Otherwise it returns the new copy of the detail.
    ''' </summary>
    Public Function CreateNewTransDetail(ByVal objTransaction As MITAREXTransaction,
                                         ByVal objDetail As MITAREXTransDetail,
                                Optional ByVal bSystemInfoOnly As Boolean = False) As MITAREXTransDetail
        Dim objNewDetail As MITAREXTransDetail
        Dim objPostDetail As MITAREXTransDetail


        If objTransaction Is Nothing Then
            CreateNewTransDetail = Nothing
        ElseIf objDetail Is Nothing Then
            CreateNewTransDetail = Nothing
        ElseIf Len(objDetail.ChargeID) = 0 Then
            CreateNewTransDetail = Nothing
        ElseIf Not objTransaction.Details.Item(objTransaction.Id & "," & objDetail.ChargeID) Is Nothing Then
            'Duplicate charge ID
            CreateNewTransDetail = Nothing
        Else
            ' The parentheses turn the key into an expression, and the same holds for the Copy
            ' arguments below, so a ByRef parameter cannot replace the caller's variable.
            objNewDetail = objTransaction.Details.Add((objTransaction.Id & "," & objDetail.ChargeID))
            ' If Add returns Nothing, the function also returns Nothing, because objNewDetail is
            ' still assigned to the result.
            If Not objNewDetail Is Nothing Then
                objTransaction.Details.Copy((objDetail), (objNewDetail),
                                            bSystemInfoOnly)
                With objNewDetail
                    .NewDetail = True
                    .ParentTransaction = objTransaction
                    If Not objDetail.ParentCharge Is Nothing Then
                        .ParentCharge = objDetail.ParentCharge
                        ' When the source detail belongs to a charge, a second copy is added under
                        ' that charge's TransactionDetails, keyed by the new detail's Id, so both
                        ' the transaction and the charge hold the detail.
                        objPostDetail = .ParentCharge.TransactionDetails.Add((.Id))
                        objTransaction.Details.Copy((objDetail), (objPostDetail),
                                                    bSystemInfoOnly)
                    End If
                    ' The checkpoint is taken only after all fields and links are set, so it
                    ' records the finished state.
                    .SetCheckPoint()
                End With
            End If
            CreateNewTransDetail = objNewDetail
        End If

        objNewDetail = Nothing
        objPostDetail = Nothing
    End Function

    ''' <summary>
    ''' True only for the six system charge codes listed below; any other code returns the default
    ''' False.
    ''' </summary>
    Public Function SystemGeneratedDetail(ByVal objDetail As MITAREXTransDetail) As Boolean
        With objDetail
            If .SystemChargeCode = mmTransUnappPay _
            Or .SystemChargeCode = mmTransApplAccCredit _
            Or .SystemChargeCode = mmTransApplVisCredit _
            Or .SystemChargeCode = mmTransCredit _
            Or .SystemChargeCode = mmTransDebit _
            Or .SystemChargeCode = mmTransUnappAdj Then
                SystemGeneratedDetail = True
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns 0 when no batch row is found or the batch is neither posted nor deleted, 2 when
    ''' posted_date has a value, and 1 when delete_ind is "Y" and the batch is not posted.
    ''' </summary>
    Public Function BatchStatus(ByVal sBatchDate As String, ByVal sBatchNbr As String) As Short
        Dim lRet As Short
        Dim lStat As Short
        Dim cCur As MITAREXTransType
        Dim sSQLData(,) As String
        Dim lNbrReads As Integer


        cCur = New MITAREXTransType
        With cCur
            .Init()
            .Trans = "Select"
            .Table = "batches"
            .Columns = "posted_date, delete_ind"
            .Where = "Where practice_id = '" & gcMisc.PracticeID & "' and batch_date = '" & Replace(sBatchDate, "'", "''") &
                    "' and batch_nbr = '" & Replace(sBatchNbr, "'", "''") & "'"
        End With
        lStat = gcMisc.Process(gcODBC.DBLoadArray(cCur, sSQLData, lRet, lNbrReads))
        If lNbrReads < 1 Then
            BatchStatus = 0
        ElseIf sSQLData(1, 1) <> vbNullString Then
            BatchStatus = 2
        ElseIf sSQLData(2, 1) = "Y" Then
            BatchStatus = 1
        Else
            BatchStatus = 0
        End If
        Erase sSQLData
        cCur = Nothing
    End Function


End Module
