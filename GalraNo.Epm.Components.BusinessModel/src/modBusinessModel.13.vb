' Three routines run database work by filling a MITAREXTransType descriptor and passing it to
' gcODBC, with gcMisc.Process wrapping each call. One reads service-item details for a CPT4 code
' and service date from the practice's default library. One finds the service-item library for an
' encounter and then a payer's default form for a service item. One checks the inputs for an
' automatic adjustment and inserts a transactions header row and a trans_detail row, handing back
' the SQL text of each. Each descriptor is set up with Init before its fields are filled, and
' results come back as string arrays read as (column, row) starting at 1.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.Crypto
Imports GalraNo.Shared.Licensing.License
Imports adoInt = GalraNo.Epm.Components.Odbc
Imports CommonComponent = GalraNo.Contract.FinancialTransaction.CommonData
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module modBusinessModel

#Region "Public Functions"
    ''' <summary>
    ''' Fills cSIMInfo and returns True only when exactly one row matches. With zero rows or several
    ''' rows it writes a debug log line, returns False and leaves cSIMInfo unchanged. The library
    ''' searched is the one named by the practice preference PP_DEFAULT_SIM_LIBRARY_ID.
    ''' </summary>
    Public Function GetSimInfoFromCPT4(sCPT4CodeID As String, sDOS As String, ByRef cSIMInfo As MITAREXTaxSimInfo) As Boolean
        Dim sSQL As String
        Dim asarray(,) As String
        Dim Success As Int16
        Dim iCount As Int16
        Dim iRows As Int32
        Dim lPracticePref As String
        Dim cTrans As New MITAREXTransType

        ' Gives the result array an initial single-element shape before it is handed to
        ' DBLoadArray.
        ReDim asarray(0, 0)

        GetSimInfoFromCPT4 = False

        lPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.PP_DEFAULT_SIM_LIBRARY_ID, False)

        With cTrans
            .Init()
            .Trans = "SELECT"
            ' Every filter sits in the join condition: library, CPT4 code and date of service.
            ' Single quotes in the code are doubled before the code is embedded. BETWEEN is
            ' inclusive, so a service date equal to eff_date or exp_date still matches.
            .Table = "service_item_mstr s INNER JOIN cpt4_code_mstr c ON s.service_item_lib_id = '" & lPracticePref & "' and s.cpt4_code_id = c.cpt4_code_id and s.cpt4_code_id = '" & Replace(sCPT4CodeID, "'", "''") & "' AND '" & gcODBC.DBFormat(VB6.Format(sDOS, "MM/DD/YYYY"), TransTypeFormat.TString, False) & "' BETWEEN s.eff_date AND s.exp_date "
            .Table = .Table & "LEFT JOIN code_tables ct ON (s.place_of_service = ct.code AND ct.code_type = 'place_serv') "
            ' This column order fixes the array indexes read below: 1 service item id, 2 item
            ' description, 3 place of service, 4 CPT4 description, 5 type of service, 6
            ' place-of-service description, 7 narrative, 8 CPT4 code. Because of the LEFT JOIN, a
            ' missing code_tables entry still returns the row, with column 6 empty.
            .Columns = "s.service_item_id, s.description, s.place_of_service, c.description, c.type_of_service, ct.description, s.narrative, s.cpt4_code_id"
            ' No WHERE clause is needed because the join condition already does all the filtering.
            .Where = Nothing
        End With

        ' Success is not examined; the outcome depends only on the row count.
        Success = gcMisc.Process(gcODBC.DBLoadArray(cTrans, asarray, iCount, iRows, Nothing))

        ' Two overlapping effective ranges for the same code would give two rows and fall to the
        ' failure branch just as no match does.
        If iRows = 1 Then
            cSIMInfo.ServiceItemID = Trim(asarray(1, 1))
            cSIMInfo.ServiceItemDesc = Trim(asarray(2, 1))
            cSIMInfo.PlaceOfService = Trim(asarray(3, 1))
            cSIMInfo.PlaceOfServiceDesc = Trim(asarray(6, 1))
            cSIMInfo.TypeOfService = Trim(asarray(5, 1))
            cSIMInfo.CPT4CodeDesc = Trim(asarray(4, 1))
            cSIMInfo.Narrative = Trim(asarray(7, 1))
            cSIMInfo.CPT4Code = Trim(asarray(8, 1))

            GetSimInfoFromCPT4 = True
        Else
            gcMisc.WriteToDebugLogFile("      In TALBETRABusinessModel::GetSimInfoFromCpt4 -- Passed in cpt4 code did not return only one row in service_item_mstr.")
        End If
    End Function
    ''' <summary>
    ''' Returns the payer's default form for a service item, "PATIENT" when the date of service
    ''' falls outside the matched row's effective range, or an empty string when nothing usable is
    ''' found. sLocationID and sEncounterID are ByRef but are only read here.
    ''' </summary>
    Public Function BizGetCurrentPayerFormDefault(sPayerID As String, sDOS As String, sSIM As String, sProviderID As String, ByRef sLocationID As String, ByRef sEncounterID As String) As String

        Dim sSQL As String
        Dim aTrans As New MITAREXTransType
        Dim Success As Int16
        Dim lRows As Int32
        Dim iCount As Int16
        Dim asArray(,) As String
        Try
            Dim _encounterID = Guid.Empty
            Dim sSIMLibID As String = String.Empty
            Dim sPracticeID As String = String.Empty
            Dim _providerID As Guid = Guid.Empty
            Dim _locationID As Guid = Guid.Empty
            Dim _payerID As Guid = Guid.Empty
            Dim _facilityID = Guid.Empty
            Dim _srcLibrary As CommonComponent.ServiceItemLibrarySource
            Dim dateOnService As Date = Nothing
            Dim _enterpriseId As String = String.Empty

            asArray = Nothing

            ' In VB, comparing a string with Nothing treats Nothing as "", so both a null and an
            ' empty payer leave early.
            If sPayerID = Nothing Then
                BizGetCurrentPayerFormDefault = String.Empty
                Exit Function
            End If

            ' Guid.TryParse sets its output to Guid.Empty on failure, so each missing or malformed
            ' ID becomes Guid.Empty instead of raising an error.
            Guid.TryParse(sEncounterID, _encounterID)
            Guid.TryParse(sProviderID, _providerID)
            Guid.TryParse(sPayerID, _payerID)
            Guid.TryParse(sLocationID, _locationID)

            ' With no date of service, the database's current date is used. Otherwise the
            ' "####/##/##" mask puts slashes after the fourth and sixth digits of an eight-digit
            ' year-first value before it is converted to a Date.
            If String.IsNullOrEmpty(sDOS) Then
                dateOnService = VB6.Format(gcODBC.DBGetDateTime("mm/dd/yyyy"))
            Else
                dateOnService = VB6.Format(sDOS, "####/##/##")
            End If

            ' Without an encounter, the library is chosen from enterprise, practice, provider,
            ' payer, location, facility and date. With an encounter, it is looked up from that
            ' encounter, and explicit credentials are passed only when the user, password and DSN
            ' are all non-blank. Upper-casing makes the comparison with Guid.Empty's text below
            ' match.
            If String.IsNullOrEmpty(sEncounterID) Then
                sSIMLibID = BizGetSimLibIdForEncounter(_encounterID, gcMisc.EnterpriseID, gcMisc.PracticeID, _providerID, _payerID, _locationID, _facilityID, dateOnService, _srcLibrary, "").ToString.ToUpper()
            Else
                If (Not String.IsNullOrWhiteSpace(modODBCLayer.gsDBUser) AndAlso Not String.IsNullOrWhiteSpace(modODBCLayer.gsDBPassword)) AndAlso Not String.IsNullOrWhiteSpace(modODBCLayer.gsDSN) Then
                    sSIMLibID = BizGetSimLibIdByEncounter(_encounterID, _srcLibrary, modODBCLayer.gsDBUser, modODBCLayer.gsDBPassword, modODBCLayer.gsDSN).ToString.ToUpper()
                Else
                    sSIMLibID = BizGetSimLibIdByEncounter(_encounterID, _srcLibrary).ToString.ToUpper()
                End If
            End If

            ' An empty GUID means no library was resolved, so there is nothing to look up.
            If sSIMLibID = Guid.Empty.ToString.ToUpper() Then      'VSTS 45505 need to validate library id
                BizGetCurrentPayerFormDefault = String.Empty
                Exit Function
            End If

            ' A patient payer has no payer form default, so the result is an empty string.
            If sPayerID = Nothing Or UCase(sPayerID) = "PATIENT" Then
                BizGetCurrentPayerFormDefault = String.Empty
                Exit Function
            End If

            '  Note:  Access the service item database file directly 

            With aTrans
                .Init()
                .Trans = "select"
                ' The two tables are joined by conditions in the WHERE clause below.
                .Table = "sim_lib_payer_defaults sp, service_item_mstr sim"
                .Columns = "sp.form, sp.eff_date, sp.exp_date"
                ' This first query has no date filter. It fetches the form together with the
                ' payer-default row's own eff_date and exp_date so the date test can be done in
                ' code. Service items flagged as deleted with 'Y' are excluded.
                .Where = "where (SIM.service_item_id = sp.service_item_id) AND (payer_id = '" & Replace(sPayerID, "'", "''") & "') AND (sim.delete_ind IS NULL OR sim.delete_ind <> 'Y') AND (sp.service_item_lib_id = sim.service_item_lib_id) AND sp.service_item_lib_id = '" & sSIMLibID & "' AND (sim.service_item_id = '" & Replace(sSIM, "'", "''") & "')"
            End With

            Success = gcMisc.Process(gcODBC.DBLoadArray(aTrans, asArray, iCount, lRows, Nothing))

            ' If the first query returns anything other than one row, a second query filters on
            ' the service item's eff_date and exp_date against the date of service text as passed
            ' in, and returns only the form.
            If lRows <> 1 Then
                With aTrans
                    .Init()
                    .Trans = "select"
                    .Table = "sim_lib_payer_defaults sp, service_item_mstr sim"
                    .Columns = "sp.form"
                    .Where = "where (SIM.service_item_id = sp.service_item_id) AND (payer_id = '" & Replace(sPayerID, "'", "''") & "') AND (sim.delete_ind IS NULL OR sim.delete_ind <> 'Y') AND (sp.service_item_lib_id = sim.service_item_lib_id) AND sp.service_item_lib_id = '" & sSIMLibID & "' AND (sim.eff_date <= '" & Replace(sDOS, "'", "''") & "'AND  sim.exp_date >= '" & Replace(sDOS, "'", "''") & "')AND (sim.service_item_id = '" & Replace(sSIM, "'", "''") & "')"
                End With

                Success = gcMisc.Process(gcODBC.DBLoadArray(aTrans, asArray, iCount, lRows, Nothing))

                ' When the narrower query still does not give exactly one row, the result is an
                ' empty string.
                If lRows <> 1 Then
                    BizGetCurrentPayerFormDefault = String.Empty
                Else
                    BizGetCurrentPayerFormDefault = Trim(asArray(1, 1))
                End If
            ElseIf Trim(asArray(1, 1)) <> "" Then
                ' The dates are compared as strings. This follows date order only when both sides
                ' share the same fixed-width year-first digits, as the yyyyMMdd fallback built
                ' from dateOnService does.
                Dim sCompareDOS As String = If(String.IsNullOrEmpty(sDOS), Format(dateOnService, "yyyyMMdd"), sDOS)
                ' A date equal to either bound counts as outside and returns "PATIENT". Both ends
                ' are exclusive here, unlike the inclusive BETWEEN in GetSimInfoFromCPT4.
                If sCompareDOS <= Trim(asArray(2, 1)) Or sCompareDOS >= Trim(asArray(3, 1)) Then
                    BizGetCurrentPayerFormDefault = "PATIENT"
                Else
                    BizGetCurrentPayerFormDefault = Trim(asArray(1, 1))
                End If
            End If
        Finally
            ' The Finally block runs on every exit path, including the early Exit Function
            ' returns.
            aTrans = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Checks the required inputs and shows a message box for the first one that is missing. It
    ''' then inserts a transactions header row (unless an existing header is reused) and a
    ''' trans_detail row, and returns each statement's SQL through the ByRef strings. sTransID is
    ''' written back so a caller can attach further detail rows to the same header.
    ''' </summary>
    Public Sub BizAutoAdjCreateSQL(ByRef sTransactionSQL As String,
                                   ByRef sTransDetailSQL As String,
                                   ByVal sAdjAmt As String,
                                   ByVal sSourceID As String,
                                   ByVal sSourceType As String,
                                   ByVal sPersonID As String,
                                   ByVal sChargeId As String,
                                   ByVal sPayerID As String,
                                   ByVal sInsuredPersonID As String,
                                   ByVal sTranCodeID As String,
                                   ByVal sBilledAmt As String,
                                   ByVal sAllowedAmt As String,
                                   ByVal sClosingDate As String,
                                   ByVal sOverrideClosingDate As String,
                                   ByVal sPersonPayerID As String,
                                   ByVal sBatchNbr As String,
                                   ByVal sBatchDesc As String,
                        Optional ByRef sTransID As String = Nothing,
                        Optional ByVal sTranAdjAmt As String = Nothing,
                        Optional ByVal sDiscSpreadType As TransDiscSpreadTypeConstants = TransDiscSpreadTypeConstants.mmTransDiscSpreadMethodNone,
                        Optional ByVal sDetailPercent As String = Nothing,
                        Optional ByVal sTranPercent As String = Nothing,
                        Optional ByVal iChargeStatus As Integer = 2,
                        Optional ByVal sDiscLevel As TransDiscLevelConstants = TransDiscLevelConstants.mmTransDiscLevelNone)

        Dim sSQL As String
        Dim asArgs(1) As Object
        Dim iRetCode As Integer
        Dim cTrans As MITAREXTransType
        Dim sToday As String

        On Error GoTo PROC_ERR

        ' Clearing both outputs first means every validation exit or error leaves them Nothing,
        ' which the caller can test.
        sTransactionSQL = Nothing
        sTransDetailSQL = Nothing

        If Len(sAdjAmt) = 0 Then
            gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing adjustment amount.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        If Len(sSourceID) = 0 Then
            gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing source ID.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        If Len(sSourceType) = 0 Then
            gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing source type.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        If Len(sChargeId) = 0 Then
            gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing charge ID.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        If Len(sPersonID) = 0 Then
            gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing person ID.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        If Len(sPayerID) = 0 Then
            gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing payer ID.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        ' A SELF payer needs no person payer or insured person; any other payer needs both.
        If sPayerID <> "SELF" Then

            If Len(sPersonPayerID) = 0 Then
                gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing person payer ID.", MsgBoxStyle.Critical, "")
                Exit Sub
            End If

            If Len(sInsuredPersonID) = 0 Then
                gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing insured person ID.", MsgBoxStyle.Critical, "")
                Exit Sub
            End If
        End If

        If Len(sTranCodeID) = 0 Then
            gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing adjustment code.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        ' A closing date may be omitted only for charge status 6 or for the discount batch number.
        If iChargeStatus <> 6 AndAlso Len(sClosingDate) = 0 AndAlso
                sBatchNbr <> mmTransDiscountBatchNbr Then
            gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing closing date.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        ' Discount-batch adjustments must also carry a transaction-level amount.
        If (Len(sTranAdjAmt) = 0 And sBatchNbr = mmTransDiscountBatchNbr) Then
            gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbCrLf & "Missing transaction adjustment amount for Discount Adjustment.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        sToday = gcODBC.DBGetDateTime("YYYYMMDD")

        ' A new header is created when no sTransID is supplied, and also for line-item discounts,
        ' so each line item gets its own header even if the caller passes an ID. The new GUID is
        ' returned through sTransID.
        If Len(sTransID) = 0 Or sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem Then
            sTransID = gcODBC.CreateGUID

            cTrans = New MITAREXTransType

            With cTrans
                .Init()
                .Trans = "insert"
                .Table = "transactions"
                .VarColumns = "trans_id, practice_id, source_id, source_type, " &
                        " batch_nbr, batch_date, batch_item_nbr, person_id, insured_person_id, payer_id, " &
                        " tran_date, type, tran_amt, tran_code_id, billed_amt, approved_amt, source, " &
                        "post_ind, post_date, tracking_desc_40, transfer_id, transfer_type, " &
                        " link_id, closing_date, override_closing_date, person_payer_id, disc_spread_type, disc_spread_percent, disc_level "

                .Vars(TransStructure.trans_id) = sTransID
                .Vars(TransStructure.practice_id) = gcMisc.PracticeID
                .Vars(TransStructure.source_id) = sSourceID
                .VarFormat(TransStructure.source_id) = TransTypeFormat.TNString
                .Vars(TransStructure.source_type) = sSourceType
                .Vars(TransStructure.batch_nbr) = sBatchNbr
                .Vars(TransStructure.batch_date) = sToday
                ' The item number within the batch comes from BizAutoAdjGetBatchItemNbr for this
                ' batch number.
                .Vars(TransStructure.batch_item_nbr) = BizAutoAdjGetBatchItemNbr(sBatchNbr, False, "")
                .Vars(TransStructure.person_id) = sPersonID
                .VarFormat(TransStructure.person_id) = TransTypeFormat.TNString
                .Vars(TransStructure.insured_person_id) = sInsuredPersonID
                .VarFormat(TransStructure.insured_person_id) = TransTypeFormat.TNString
                ' "NULL", "SELF" and an empty payer are all stored as a null payer_id. The same
                ' test below sets source to "P" for these and "T" otherwise.
                If sPayerID = "NULL" Or sPayerID = "SELF" Or sPayerID = Nothing Then
                    .Vars(TransStructure.payer_id) = Nothing
                Else
                    .Vars(TransStructure.payer_id) = sPayerID

                End If
                .VarFormat(TransStructure.payer_id) = TransTypeFormat.TNString
                .Vars(TransStructure.tran_date) = sToday
                .Vars(TransStructure.Type) = "A" ' VSTS34281
                ' VSTS27925
                If sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelEncounter Or sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem Then
                    If Len(sTranAdjAmt) = 0 Then
                        .Vars(TransStructure.tran_amt) = sAdjAmt
                    Else
                        .Vars(TransStructure.tran_amt) = sTranAdjAmt
                    End If
                Else
                    If Len(sTranAdjAmt) = 0 Then
                        .Vars(TransStructure.tran_amt) = sAdjAmt
                    Else
                        .Vars(TransStructure.tran_amt) = sTranAdjAmt

                    End If
                End If
                .VarFormat(TransStructure.tran_amt) = TransTypeFormat.TDNumber
                .Vars(TransStructure.tran_code_id) = sTranCodeID
                .VarFormat(TransStructure.tran_code_id) = TransTypeFormat.TNString
                .Vars(TransStructure.billed_amt) = sBilledAmt
                .VarFormat(TransStructure.billed_amt) = TransTypeFormat.TDNumber
                .Vars(TransStructure.approved_amt) = sAllowedAmt
                .VarFormat(TransStructure.approved_amt) = TransTypeFormat.TDNumber
                If sPayerID = "NULL" Or sPayerID = "SELF" Or sPayerID = Nothing Then
                    .Vars(TransStructure.source) = "P"
                Else
                    .Vars(TransStructure.source) = "T"

                End If
                .Vars(TransStructure.post_ind) = "Y"
                .Vars(TransStructure.post_date) = sToday
                .Vars(TransStructure.tracking_desc_40) = sBatchDesc
                .Vars(TransStructure.transfer_id) = Nothing
                .VarFormat(TransStructure.transfer_id) = TransTypeFormat.TNString
                .Vars(TransStructure.transfer_type) = Nothing
                .Vars(TransStructure.link_id) = Nothing
                .VarFormat(TransStructure.link_id) = TransTypeFormat.TNString
                .Vars(TransStructure.closing_date) = sClosingDate
                .VarFormat(TransStructure.closing_date) = TransTypeFormat.TNString
                .Vars(TransStructure.override_closing_date) = sOverrideClosingDate
                .VarFormat(TransStructure.override_closing_date) = TransTypeFormat.TNString
                .Vars(TransStructure.person_payer_id) = sPersonPayerID
                .VarFormat(TransStructure.person_payer_id) = TransTypeFormat.TNString
                .Vars(TransStructure.disc_spread_type) = CStr(sDiscSpreadType)
                .VarFormat(TransStructure.disc_spread_type) = TransTypeFormat.TNString
                ' A line-item discount with no transaction percent records the detail percent on
                ' the header; every other case records the transaction percent.
                If sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem And sTranPercent = Nothing Then
                    .Vars(TransStructure.disc_spread_percent) = sDetailPercent
                Else
                    .Vars(TransStructure.disc_spread_percent) = sTranPercent
                End If
                .VarFormat(TransStructure.disc_spread_percent) = TransTypeFormat.TNString
                .VarFormat(TransStructure.disc_level) = TransTypeFormat.TNString
                ' disc_level becomes "E" or "L". For any other level it is not assigned after
                ' Init.
                If sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelEncounter Then
                    .Vars(TransStructure.disc_level) = "E"
                ElseIf sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem Then
                    .Vars(TransStructure.disc_level) = "L"
                End If

                ' With GenSQL set, the statement text can be read back from .Sql after execution,
                ' which fills sTransactionSQL.
                .GenSQL = True
                .Signature = SignatureFormat.Auto
            End With

            ' iRetCode is not checked, so the detail insert below runs whatever the header insert
            ' returned.
            iRetCode = gcMisc.Process(gcODBC.DBTransSingle(asArgs, cTrans, Nothing))

            sTransactionSQL = cTrans.Sql

        End If

        ' When the header step was skipped (an existing sTransID at a non-line-item level), no
        ' descriptor exists yet. Otherwise the header's descriptor is reused after Init.
        If cTrans Is Nothing Then
            cTrans = New MITAREXTransType
        End If

        '  Note:  Access the transaction detail database file directly 
        With cTrans
            .Init()
            .Trans = "insert"
            .Table = "trans_detail"
            .VarColumns = "trans_id, charge_id, practice_id, source_id, source_type, description, allowed_amt, adj_amt, trans_status, reason_codes_display_only, post_ind, rebill_ind, disc_percent"

            .Vars(TransDetailStructure.trans_id) = sTransID
            .Vars(TransDetailStructure.charge_id) = sChargeId
            .Vars(TransDetailStructure.practice_id) = gcMisc.PracticeID
            .Vars(TransDetailStructure.source_id) = sSourceID
            .Vars(TransDetailStructure.source_type) = sSourceType
            .Vars(TransDetailStructure.Description) = Nothing
            .Vars(TransDetailStructure.allowed_amt) = sAllowedAmt
            .VarFormat(TransDetailStructure.allowed_amt) = TransTypeFormat.TDNumber
            .Vars(TransDetailStructure.adj_amt) = sAdjAmt
            .VarFormat(TransDetailStructure.adj_amt) = TransTypeFormat.TDNumber
            ' Detail rows are always inserted with status "N", posted "Y" and rebill "N".
            .Vars(TransDetailStructure.trans_status_dtl) = "N"
            .Vars(TransDetailStructure.reason_codes) = Nothing
            .Vars(TransDetailStructure.post_ind) = "Y"
            .Vars(TransDetailStructure.rebill_ind) = "N"
            ' The preference here is the reverse of the header's: the detail percent wins when
            ' present, else the transaction percent.
            If Not sDetailPercent = Nothing Then
                .Vars(TransDetailStructure.disc_percent) = sDetailPercent
            Else
                .Vars(TransDetailStructure.disc_percent) = sTranPercent
            End If
            .VarFormat(TransDetailStructure.disc_percent) = TransTypeFormat.TNString


            .GenSQL = True
            .Signature = SignatureFormat.Auto
        End With

        iRetCode = gcMisc.Process(gcODBC.DBTransSingle(asArgs, cTrans, Nothing))

        sTransDetailSQL = cTrans.Sql

' Both normal completion and the error handler end here, releasing the descriptor and clearing the
' argument array.
PROC_EXIT:
        cTrans = Nothing
        Array.Clear(asArgs, 0, asArgs.Length)
        Exit Sub

' The error is reported through MMErrorMsg and appended to gsErrorMessage. An SQL string already
' produced stays set, so sTransactionSQL can hold a value while sTransDetailSQL is still Nothing.
PROC_ERR:
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizAutoAdjCreateSQL")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  modBusinessModel.BizAutoAdjCreateSQL"
        GoTo PROC_EXIT

    End Sub
#End Region

End Module
