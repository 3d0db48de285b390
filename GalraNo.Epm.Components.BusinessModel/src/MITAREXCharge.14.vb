' Compiled only when TARGET_DB is not "INFORMIX"; otherwise none of these MITAREXCharge members
' exist. The file adds single-value lookups against the location, payer and service item masters,
' each built as a MITAREXTransType select run through gcODBC.DBLoadArray. It adds link-id tests
' that decide whether a charge or tax charge is viewable or voided. It also adds a change audit
' that must run in order: SaveOriginalChargeFieldValues snapshots the charge fields,
' TrackChargeFields compares the current values with that snapshot, and CheckChargeFieldForChange
' passes each difference to LogChargeSigEvents, which writes it as a significant event.
#If TARGET_DB <> "INFORMIX" Then
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility

Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Manager.EPM.FinancialTransaction

Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Contract.FinancialTransaction.Constants.SignificantEvents

Partial Public Class MITAREXCharge


    ''' <summary>
    ''' Reads tax_rate_library_id for one location. A value comes back only when the select returns
    ''' exactly one row; for zero or several rows the initial value is kept.
    ''' </summary>
    Public Function GetLocationTaxRate(sLocationID As String) As String
        '******************************************************
        'Description: Returns the tax rate library id off of the location master.
        '
        'Parameters: Location Id
        'Returns: Location Tax Rate Library Id
        '
        'Modification history:
        ' 09/22/2008 Update
        ' 09/30/2008 Changed from Payer tax rate to location tax rate. 
        '******************************************************
        Dim sSql As String
        Dim vData As String
        Dim lRows As Integer
        Dim iRtn As Short
        Dim trans As New MITAREXTransType
        Dim aData As String(,)
        '*********************************
        'Initialize
        aData = Nothing
        ' Assigning the Boolean False to a String stores the text "False". That text is what
        ' callers get for an empty id or a lookup that does not return exactly one row.
        vData = False
        '*********************************
        'Make sure there is something to check
        If sLocationID = Nothing Then Return vData
        '*********************************
        'build SQL
        With trans
            .Trans = "select"
            .Table = "location_mstr"
            .Columns = "tax_rate_library_id"
            ' Single quotes in the id are doubled so the value stays inside the quoted SQL
            ' literal.
            .Where = "where location_id = '" & Replace(sLocationID, "'", "''") & "'"
        End With
        '************************************
        'Execute
        iRtn = gcMisc.Process(gcODBC.DBLoadArray(trans, aData, 0, lRows, Nothing))
        '************************************
        'Parse
        If lRows = 1 Then
            ' The code reads the first column of the first row at (1,1) and trims surrounding
            ' spaces from it.
            vData = Trim(aData(1, 1))
        End If
        '********************************
        'ready to leave
        trans = Nothing
        Return vData
    End Function

    ''' <summary>
    ''' Same select-and-parse pattern as GetLocationTaxRate, but it reads tax_rate_line_item_ind
    ''' from payer_mstr. It returns "False" when the id is empty or the row count is not exactly
    ''' one.
    ''' </summary>
    Public Function GetPayerTaxRateMode(ByVal sPayerID As String) As String
        '******************************************************
        'Description: Returns the applicable tax rate type from payer master.
        '
        'Parameters: Payer Id
        'Returns: Payer tax rate type
        '
        'Modification history:
        ' 09/30/2008 Added new function for Tax Rate Line Item Ind
        '******************************************************
        Dim sSql As String
        Dim vData As String
        Dim lRows As Integer
        Dim iRtn As Short
        Dim trans As New MITAREXTransType
        Dim aData As String(,)
        '*********************************
        'Initialize
        aData = Nothing
        vData = False
        '*********************************
        'Make sure there is something to check
        If sPayerID = Nothing Then Return vData
        '*********************************
        'build SQL
        With trans
            .Trans = "select"
            .Table = "payer_mstr"
            .Columns = "tax_rate_line_item_ind "
            .Where = "where payer_id = '" & Replace(sPayerID, "'", "''") & "'"
        End With
        '************************************
        'Execute
        iRtn = gcMisc.Process(gcODBC.DBLoadArray(trans, aData, 0, lRows, Nothing))
        '************************************
        'Parse
        If lRows = 1 Then
            vData = Trim(aData(1, 1))
        End If
        '********************************
        'ready to leave
        trans = Nothing
        Return vData
    End Function

    ''' <summary>
    ''' Looks up prevent_sim_price_override_ind for one service item in one SIM library, choosing
    ''' the row whose effective range covers the service date.
    ''' </summary>
    Public Function GetPreventSIMOverride(ByVal ServiceItemId As [String], ByVal SIMLibraryID As [String], ByVal BeginServiceDate As [String]) As [String]
        '******************************************************
        'Description: Returns the applicable prevent_sim_price_override_ind from service_item_mstr.
        '
        'Parameters: Service_item_id, SIM library id, begin_service_date
        'Returns: prevent_sim_price_override_ind
        '******************************************************
        Dim sSql As String
        Dim vData As String
        Dim lRows As Integer
        Dim iRtn As Short
        Dim trans As New MITAREXTransType
        Dim aData As String(,)
        Dim serviceDateFrom As [String]

        '*********************************
        'Initialize
        aData = Nothing
        ' "N" is returned whenever either id is empty or the lookup does not find exactly one
        ' matching row.
        vData = "N"

        '*********************************
        'Make sure there is something to check
        If ServiceItemId = Nothing Or SIMLibraryID = Nothing Then Return vData
        '*********************************
        'build SQL
        If BeginServiceDate = Nothing Then
            serviceDateFrom = gcODBC.DBGetDateTime("YYYYMMDD")
        ElseIf BeginServiceDate <> mmEmptyDate Then
            serviceDateFrom = VB6.Format(BeginServiceDate, "YYYYMMDD")
        Else
            serviceDateFrom = gcODBC.DBGetDateTime("YYYYMMDD")
        End If
        With trans
            .Trans = "select "
            .Table = "service_item_mstr sim"
            .Columns = "prevent_sim_price_override_ind "
            ' eff_date and exp_date are compared as strings. With fixed-width YYYYMMDD text,
            ' string order matches date order, so the row must satisfy eff_date <= service date <=
            ' exp_date.
            .Where = "where sim.eff_date <= '" & serviceDateFrom & "' AND sim.exp_date >= '" & serviceDateFrom & "' AND sim.service_item_lib_id = '" & Replace(SIMLibraryID, "'", "''") & "' AND sim.service_item_id = '" & Replace(ServiceItemId, "'", "''") & "'"
        End With
        '************************************
        'Execute
        iRtn = gcMisc.Process(gcODBC.DBLoadArray(trans, aData, 0, lRows, Nothing))
        '************************************
        'Parse
        If lRows = 1 Then
            vData = Trim(aData(1, 1))
        End If
        '********************************
        'ready to leave
        trans = Nothing
        Return vData
    End Function

    ''' <summary>
    ''' Clears all four diagnosis id and description columns on every charge row in the current
    ''' practice that shares the given link_id. It does this in one UPDATE run through
    ''' gcODBC.DBExecManyTS.
    ''' </summary>
    Public Sub RemoveChargeDiagnoses(sLinkID As String)
        '******************************************************
        'Calls:          gcODBC.DBExecManyTS
        '******************************************************
        Dim aType() As MITAREXTransTSType,
            lRow As Integer,
            iRtn As Short

        ' ReDim aType(1) creates slots 0 and 1. Only slot 1 is filled and passed in the array.
        ReDim aType(1)
        aType(1) = New MITAREXTransTSType

        With aType(1)
            .Sql = "UPDATE charges SET icd9cm_code_desc = NULL, icd9cm_code_desc_2 = NULL," &
                " icd9cm_code_desc_3 = NULL, icd9cm_code_desc_4 = NULL, icd9cm_code_id = NULL," &
                " icd9cm_code_id_2 = NULL, icd9cm_code_id_3 = NULL, icd9cm_code_id_4 = NULL" &
                " WHERE practice_id = '" & gcMisc.PracticeID & "' AND link_id = '" & Replace(sLinkID, "'", "''") & "'"
            .Signature = -1
        End With

        iRtn = gcMisc.Process(gcODBC.DBExecManyTS(aType, False, False))
        aType = Nothing
    End Sub

    ''' <summary>
    ''' True for a charge with no link id, or for the charge whose own Id equals its LinkID. For
    ''' example, LinkID "A" with Id "A" is viewable, but LinkID "A" with Id "B" is not.
    ''' </summary>
    Public Function ChargeViewable() As Boolean
        Dim bRtn As Boolean

        bRtn = False
        'New charge record?
        If Len(LinkID) = 0 Then
            bRtn = True
            'Original charge in void chain or void charge in void chain
        ElseIf Id = LinkID Then
            bRtn = True
        End If

        Return bRtn

    End Function

    ''' <summary>
    ''' True only when ParentTaxLinkID is empty; any tax charge that carries a parent tax link is
    ''' not viewable.
    ''' </summary>
    Public Function TaxChargeViewable() As Boolean
        Dim bRtn As Boolean

        bRtn = False
        'New tax charge 
        If Len(ParentTaxLinkID) = 0 Then
            bRtn = True
        End If

        Return bRtn

    End Function

    ''' <summary>
    ''' Any non-empty LinkID counts as voided. A charge with Id equal to LinkID therefore reports
    ''' both ChargeViewable and ChargeVoided as True.
    ''' </summary>
    Public Function ChargeVoided() As Boolean
        Dim bRtn As Boolean

        bRtn = False

        If Len(LinkID) > 0 Then
            bRtn = True
        End If
        Return bRtn
    End Function


    ''' <summary>
    ''' Snapshots the auditable charge fields into masChargeOriginalValues as strings, for
    ''' TrackChargeFields to compare later. Errors are reported through gcMisc.MMErrorMsg and the
    ''' Sub then exits.
    ''' </summary>
    Public Sub SaveOriginalChargeFieldValues()
        On Error GoTo ErrHandler

        Dim asServices(4) As String,
            iCount As Integer

        ' Slots 1 to 26 are used and slot 0 is left empty. Layout: 1-2 service dates, 3 SIM, 4
        ' quantity, 5 unit price, 6-8 provider descriptions, 9 place of service, 10 status, 11
        ' location name, 12 closing date, 13 narrative, 14 note, 15 batch info, 16-17
        ' descriptions, 18-21 diagnoses, 22 amount, 23 Rx indicator, 24-25 user-defined amounts,
        ' 26 surgical CPT.
        ReDim masChargeOriginalValues(26)
        ' Dates are stored as MM/dd/yyyy text, and TrackChargeFields formats the current dates the
        ' same way. If either format changes, every date compare reports a change.
        masChargeOriginalValues(1) = mdtBeginServiceDate.ToString("MM/dd/yyyy")
        masChargeOriginalValues(2) = mdtEndServiceDate.ToString("MM/dd/yyyy")
        masChargeOriginalValues(3) = msSIM
        masChargeOriginalValues(4) = mvQuantity.ToString()
        ' A missing unit price or amount is stored as an empty string, matching the If(... Is
        ' Nothing, String.Empty, ...) used when comparing.
        If mvUnitPrice Is Nothing Then
            masChargeOriginalValues(5) = String.Empty
        Else
            masChargeOriginalValues(5) = mvUnitPrice.ToString()
        End If
        If mvAmount Is Nothing Then
            masChargeOriginalValues(22) = String.Empty
        Else
            masChargeOriginalValues(22) = mvAmount.ToString()
        End If
        ' Diagnosis slot n is filled when Diagnoses.Count >= n. With two diagnoses, slots 18 and
        ' 19 hold ICD9 codes and slots 20 and 21 are empty.
        For iCount = 1 To 4
            If Diagnoses.Count > iCount - 1 Then
                asServices(iCount) = Diagnoses.Item(iCount).ICD9
            Else
                asServices(iCount) = String.Empty
            End If
        Next iCount

        masChargeOriginalValues(18) = asServices(1)
        masChargeOriginalValues(19) = asServices(2)
        masChargeOriginalValues(20) = asServices(3)
        masChargeOriginalValues(21) = asServices(4)

        ' Providers and location are saved as the descriptions looked up from their code files,
        ' not as ids. A change of id is detected only when the description text differs.
        masChargeOriginalValues(6) = gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msRenderingID, 0, Nothing)
        masChargeOriginalValues(7) = gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msReferringID, 0, Nothing)
        masChargeOriginalValues(8) = gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msMidLevelID, 0, Nothing)

        masChargeOriginalValues(9) = msPlaceOfService
        masChargeOriginalValues(10) = menumStatus
        masChargeOriginalValues(11) = gcODBC.DBGetCodeFileDesc("mf_location_mstr,location_name, location_id", msLocationID, 0, Nothing)
        masChargeOriginalValues(12) = mdtClosingDate.ToString("MM/dd/yyyy")

        masChargeOriginalValues(13) = msNarrative
        masChargeOriginalValues(14) = msNote
        masChargeOriginalValues(15) = msBatchInfo
        masChargeOriginalValues(16) = msDescription1
        masChargeOriginalValues(17) = msDescription2
        masChargeOriginalValues(23) = msRxOnFileInd
        ' This flag lets TrackChargeFields run; TrackChargeFields clears it again when it
        ' finishes.
        mbOrigChargeValuesSaved = True
        masChargeOriginalValues(24) = mcUserDefined1Amt
        masChargeOriginalValues(25) = mcUserDefined2Amt
        '3M
        masChargeOriginalValues(26) = msSurgicalCPT4Cd

ProcExit:
        Exit Sub
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SaveOriginalChargeFieldValues")
        GoTo ProcExit

    End Sub

    ''' <summary>
    ''' Compares the current field values with the snapshot and logs one significant event per
    ''' differing field. It does nothing unless SaveOriginalChargeFieldValues has run since the last
    ''' tracking pass.
    ''' </summary>
    Private Sub TrackChargeFields()
        On Error GoTo ErrHandler

        Dim asServices() As String,
        iCount As Integer

        If Not mbOrigChargeValuesSaved Then Exit Sub
        If Not mobjParent Is Nothing Then
            ' The fields checked depend on the parent type. Encounter charges check diagnoses,
            ' extended amount, place of service and narrative. Invoice charges check description 1
            ' and 2 instead. Any other parent type, or no parent, logs nothing.
            If TypeOf mobjParent Is MITAREXEncounter Then
                ' Begin and end dates share one message, so a change to both dates writes two
                ' events with the same text.
                CheckChargeFieldForChange(masChargeOriginalValues(1), mdtBeginServiceDate.ToString("MM/dd/yyyy"), "Charge Service Dates Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(2), mdtEndServiceDate.ToString("MM/dd/yyyy"), "Charge Service Dates Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(3), msSIM, "Charge SIM Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(4), mvQuantity.ToString, "Charge Quantity Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(5), If(mvUnitPrice Is Nothing, String.Empty, mvUnitPrice.ToString), "Charge Unit Price Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(22), If(mvAmount Is Nothing, String.Empty, mvAmount.ToString), "Charge Extended Price Changed")

                ReDim asServices(4)
                For iCount = 1 To 4
                    If Diagnoses.Count > iCount - 1 Then
                        asServices(iCount) = Diagnoses.Item(iCount).ICD9
                    Else
                        asServices(iCount) = String.Empty
                    End If
                Next iCount

                CheckChargeFieldForChange(masChargeOriginalValues(18), asServices(1), "Charge Diagnosis Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(19), asServices(2), "Charge Diagnosis Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(20), asServices(3), "Charge Diagnosis Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(21), asServices(4), "Charge Diagnosis Changed")

                ' The provider and location descriptions are looked up again here so that they
                ' compare against the description text saved in the snapshot.
                CheckChargeFieldForChange(masChargeOriginalValues(6), gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msRenderingID, 0, Nothing), "Charge Rendering Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(7), gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msReferringID, 0, Nothing), "Charge Referring Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(8), gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msMidLevelID, 0, Nothing), "Charge Provider User Defined Field")
                CheckChargeFieldForChange(masChargeOriginalValues(9), msPlaceOfService, "Charge Place of Service Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(10), menumStatus, "Charge Status Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(11), gcODBC.DBGetCodeFileDesc("mf_location_mstr,location_name,location_id", msLocationID, 0, Nothing), "Charge Location Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(12), mdtClosingDate.ToString("MM/dd/yyyy"), "Charge Process Date Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(13), msNarrative, "Charge Narrative Changed")

                CheckChargeFieldForChange(masChargeOriginalValues(14), msNote, "Charge Notes Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(15), msBatchInfo, "Charge Batch Note Changed")

                CheckChargeFieldForChange(masChargeOriginalValues(23), msRxOnFileInd, "Charge Rx Indicator Changed")

                CheckChargeFieldForChange(masChargeOriginalValues(24), mcUserDefined1Amt, "User Defined Price1 Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(25), mcUserDefined2Amt, "User Defined Price2 Changed")

            ElseIf TypeOf mobjParent Is MITAREXInvoice Then
                'Invoice
                CheckChargeFieldForChange(masChargeOriginalValues(1), mdtBeginServiceDate.ToString("MM/dd/yyyy"), "Charge Service Dates Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(2), mdtEndServiceDate.ToString("MM/dd/yyyy"), "Charge Service Dates Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(3), msSIM, "Charge SIM Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(4), mvQuantity.ToString, "Charge Quantity Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(5), If(mvUnitPrice Is Nothing, String.Empty, mvUnitPrice.ToString), "Charge Unit Price Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(6), gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msRenderingID, 0, Nothing), "Charge Rendering Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(7), gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msReferringID, 0, Nothing), "Charge Referring Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(8), gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msMidLevelID, 0, Nothing), "Charge Provider User Defined Field")
                CheckChargeFieldForChange(masChargeOriginalValues(10), menumStatus, "Charge Status Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(11), gcODBC.DBGetCodeFileDesc("mf_location_mstr,location_name,location_id", msLocationID, 0, Nothing), "Charge Location Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(12), mdtClosingDate.ToString("MM/dd/yyyy"), "Charge Process Date Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(14), msNote, "Charge Notes Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(15), msBatchInfo, "Charge Batch Note Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(16), msDescription1, "Charge Desc 1 Field Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(17), msDescription2, "Charge Desc 2 Field Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(23), msRxOnFileInd, "Charge Rx Indicator Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(24), mcUserDefined1Amt, "User Defined Price1 Changed")
                CheckChargeFieldForChange(masChargeOriginalValues(25), mcUserDefined2Amt, "User Defined Price2 Changed")

            End If
        End If

ProcExit:
        ' ProcExit runs on both the normal path and the error path, so each snapshot is compared
        ' at most once. Another save is needed before the next tracking pass.
        mbOrigChargeValuesSaved = False
        Exit Sub
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "TrackChargeFields")
        GoTo ProcExit

    End Sub

    ''' <summary>
    ''' Writes one change event through a temporary layer added to gcSigEvents.MMLayers. The layer
    ''' is removed again once the event is saved.
    ''' </summary>
    Private Sub LogChargeSigEvents(ByRef sOldValue As String, ByRef sNewValue As String, ByRef sMessage As String)
        Dim oEvent As MITAREXEvent,
            oEvents As MITAREXEvents,
            oLayer As MITAREXLayer

        ' Encounter charges record both the patient and the encounter source ids. Other parents
        ' record only the patient id, taken from Parent.Parent.ID.
        With gcSigEvents.MMLayers
            oLayer = .Add(Nothing)
            oEvents = oLayer.MMEvents
            With oEvents.MMSourceIDs
                If TypeOf Parent Is MITAREXEncounter Then
                    .Item(SourceIDConstants.PatientIDSource).ID = mobjParent.PersonID
                    .Item(SourceIDConstants.EncounterIDSource).ID = mobjParent.EncounterID
                Else
                    .Item(SourceIDConstants.PatientIDSource).ID = Parent.Parent.ID
                End If

            End With

            If Len(sOldValue) = 0 Then sOldValue = "<none>"
            If Len(sNewValue) = 0 Then sNewValue = "<none>"

            ' Add a new event to the database
            oEvent = oEvents.Add(Nothing)
            With oEvent
                ' The event id depends on the exact message text: the two user-defined price
                ' messages go to PAYMENTPROCESSINGEVENTSETTINGS and every other message goes to
                ' CHARGEFIELDCHANGE. Renaming those messages in TrackChargeFields changes the
                ' routing.
                If sMessage = "User Defined Price1 Changed" Or sMessage = "User Defined Price2 Changed" Then
                    .ID = EventIDConstants.PAYMENTPROCESSINGEVENTSETTINGS
                Else
                    .ID = EventIDConstants.CHARGEFIELDCHANGE
                End If
                If TypeOf Parent Is MITAREXEncounter Then
                    ' The message ends with the encounter number for encounter parents and with
                    ' the invoice number for any other parent.
                    .Message = sMessage & " - Encounter: " & Parent.EncounterNbr
                Else
                    .Message = sMessage & " - Invoice: " & Parent.InvoiceNbr
                End If

                .OldData = sOldValue
                .NewData = sNewValue
            End With
            ' Save writes the event, and Clear empties the collection so the event is not saved
            ' again.
            With oEvents
                .Save()
                .Clear()
            End With
        End With
        ' The layer is removed by its index, so each call leaves MMLayers as it found it.
        gcSigEvents.MMLayers.Remove(oLayer.Index)
        oEvent = Nothing : oEvents = Nothing : oLayer = Nothing

    End Sub

    ''' <summary>
    ''' Logs only when the trimmed new value differs from the stored old value. The old value is not
    ''' trimmed, so an old value of "ABC " against a new "ABC" is still logged as a change.
    ''' </summary>
    Private Sub CheckChargeFieldForChange(ByRef sOldValue As String, ByRef sNewValue As String, ByRef sMessage As String)

        If Not Trim(sNewValue) = sOldValue Then
            LogChargeSigEvents(sOldValue, Trim(sNewValue), sMessage)
        End If

    End Sub
End Class
#End If
