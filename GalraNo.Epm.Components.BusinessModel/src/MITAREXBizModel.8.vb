' Finds which service item library and prices apply to a procedure line, and passes sliding-fee
' and library requests on to their Biz* counterparts in the same class. GetSimData ties the
' lookups together. It reads IDs and the service date from mcPatProc and resolves a library
' through GetSimLibIdForEncounter. It then loads SIM data and encounter pricing through
' EpmFinancialTransactionManager and uses GetPlaceOfServiceFacilityInd to pick facility or
' non-facility prices, which it copies into mcCharge and mcPatProc. The routines that have error
' handlers log through gcMisc.MMErrorMsg and append to the shared gsErrorMessage instead of
' letting the error reach the caller.
Option Strict Off
Option Explicit On

Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images

Imports GalraNo.Data

Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Contract.FinancialTransaction.CommonData
Imports GalraNo.Contract.FinancialTransaction.Models
Imports GalraNo.Manager.EPM.FinancialTransaction
Partial Public Class MITAREXBizModel

#Region "Revenue Cycle Interfaces"

    ''' <summary>
    ''' Reads anes_modifiers_lib_id from practice_payers for the current practice and the given
    ''' payer. It returns Nothing when the payer id has the wrong length, when no row matches, or
    ''' when the query fails before the value is assigned.
    ''' </summary>
    Public Function GetAnesModifierLibId(ByVal sPayerID As String) As String
        Dim lUBound As Short, lRows As Long
        Dim lReturn As Short
        Dim sLibID As String
        Dim aryReturn(,) As String
        Dim mcODBCTrans As New Odbc.MITAREXTransType

        On Error GoTo GetAnesModifierLibId_Error

        ' The result starts as Nothing, so every path that skips the assignment below returns
        ' Nothing.
        GetAnesModifierLibId = Nothing
        sLibID = GetAnesModifierLibId
        aryReturn = Nothing

        ' 36 is the length of a GUID written with hyphens, 8-4-4-4-12 hex digits plus four
        ' hyphens. Any other trimmed length skips the query entirely.
        If Len(Trim(sPayerID)) = 36 Then
            With mcODBCTrans
                .Init()
                .Trans = "select"
                .Table = "practice_payers"
                .Columns = "anes_modifiers_lib_id"
                ' Single quotes in the payer id are doubled so that the value stays inside its
                ' quoted SQL literal.
                .Where = "where practice_id = '" & modPass.gcMisc.PracticeID & "' and payer_id = '" & Trim(sPayerID).Replace("'", "''") & "'"
            End With

            'GetLibraryID
            lReturn = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mcODBCTrans, aryReturn, lUBound, lRows, Nothing))
            ' DBLoadArray fills aryReturn and lRows. Only element (1, 1) is read, so when several
            ' rows match, just that one value is returned.
            If lRows > 0 Then
                GetAnesModifierLibId = Trim(aryReturn(1, 1))
            End If
        End If

        ' The normal path jumps over the handler so the error logging runs only when an error was
        ' raised.
        GoTo GetAnesModifierLibId_Exit

GetAnesModifierLibId_Error:
        ' The error is logged, and its description is appended to gsErrorMessage tagged with class
        ' and method. Execution then falls through to the exit label, and the function returns
        ' whatever value it held.
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "GetAnesModifierLibId")
        gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".GetAnesModifierLibId"

GetAnesModifierLibId_Exit:
        ' The transaction object is released on both the success path and the error path.
        mcODBCTrans = Nothing
    End Function


    ''' <summary>
    ''' Overload used when no database credentials are set. It delegates to
    ''' BizGetSimLibIdForEncounter and passes simLibSource and Errmsg by reference, so the caller
    ''' receives the library source and any message from that call. The resolved id is logged before
    ''' it is returned.
    ''' </summary>
    Public Function GetSimLibIdForEncounter(ByVal encounterId As Guid,
                                               ByVal enterpriseId As String,
                                               ByVal practiceId As String,
                                               ByVal providerId As Guid,
                                               ByVal payerId As Guid,
                                               ByVal locationId As Guid,
                                               ByVal pricingRegionLibraryId As Guid,
                                               ByVal serviceDate As Date,
                                               ByVal placeOfService As String,
                                               ByRef simLibSource As ServiceItemLibrarySource,
                                               Optional ByRef Errmsg As String = "") As Guid
        Dim guidSimLibId As Guid
        guidSimLibId = BizGetSimLibIdForEncounter(encounterId, enterpriseId, practiceId,
                                                   providerId, payerId, locationId, pricingRegionLibraryId,
                                                   serviceDate, simLibSource, Errmsg)

        modPass.gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimLibIdForEncounter: " & "guidSimLibId = " & guidSimLibId.ToString)
        Return guidSimLibId

    End Function


    ''' <summary>
    ''' Same lookup as the overload above, but the DSN, user and password are passed through so the
    ''' Biz layer can use explicit credentials. GetSimData picks this overload when all three
    ''' globals are non-blank.
    ''' </summary>
    Public Function GetSimLibIdForEncounter(ByVal encounterId As Guid,
                                               ByVal enterpriseId As String,
                                               ByVal practiceId As String,
                                               ByVal providerId As Guid,
                                               ByVal payerId As Guid,
                                               ByVal locationId As Guid,
                                               ByVal pricingRegionLibraryId As Guid,
                                               ByVal serviceDate As Date,
                                               ByVal placeOfService As String,
                                               ByRef simLibSource As ServiceItemLibrarySource,
                                               ByVal DBUsername As String, ByVal DBPW As String, ByVal DBDSN As String) As Guid

        Dim guidSimLibId As Guid
        guidSimLibId = BizGetSimLibIdForEncounter(encounterId, enterpriseId, practiceId,
                                                   providerId, payerId, locationId, pricingRegionLibraryId,
                                                   serviceDate, simLibSource, DBUsername, DBPW, DBDSN)

        modPass.gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimLibIdForEncounter: " & "guidSimLibId = " & guidSimLibId.ToString)
        Return guidSimLibId

    End Function

    ''' <summary>
    ''' Resolves the library from the encounter id alone, and the Biz layer reports the source
    ''' through simLibSource.
    ''' </summary>
    Public Function GetSimLibIdByEncounter(ByVal encounterId As Guid,
                                          ByRef simLibSource As ServiceItemLibrarySource) As Guid

        Dim guidSimLibId As Guid
        guidSimLibId = BizGetSimLibIdByEncounter(encounterId, simLibSource)
        Return guidSimLibId
    End Function


    ''' <summary>
    ''' Credentialed form of GetSimLibIdByEncounter, forwarding the DSN, user and password
    ''' unchanged.
    ''' </summary>
    Public Function GetSimLibIdByEncounter(ByVal encounterId As Guid,
                                        ByRef simLibSource As ServiceItemLibrarySource,
                                        ByVal DBUsername As String, ByVal DBPW As String, ByVal DBDSN As String) As Guid

        Dim guidSimLibId As Guid
        guidSimLibId = BizGetSimLibIdByEncounter(encounterId, simLibSource, DBUsername, DBPW, DBDSN)
        Return guidSimLibId

    End Function


    ''' <summary>
    ''' Invoice-level counterpart of the encounter lookup. Its result and simLibSource come straight
    ''' from BizGetSimLibForInvoice.
    ''' </summary>
    Public Function GetSimLibForInvoice(ByVal invoiceId As Guid,
                                           ByVal enterpriseId As String,
                                           ByVal practiceId As String,
                                           ByVal providerId As Guid,
                                           ByVal locationId As Guid,
                                           ByVal serviceDate As Date,
                                           ByRef simLibSource As ServiceItemLibrarySource) As Guid


        Dim guidSimLibId As Guid = BizGetSimLibForInvoice(invoiceId, enterpriseId, practiceId, providerId, locationId, serviceDate, simLibSource)
        Return guidSimLibId

    End Function

    ''' <summary>
    ''' Resolves the library from the invoice id alone through BizGetSimLibByInvoice.
    ''' </summary>
    Public Function GetSimLibByInvoice(ByVal invoiceId As Guid,
                                         ByRef simLibSource As ServiceItemLibrarySource) As Guid

        Dim guidSimLibId As Guid = BizGetSimLibByInvoice(invoiceId, simLibSource)
        Return guidSimLibId
    End Function


    ''' <summary>
    ''' The three sliding-fee entry points below take the encounter id as a string and hand it
    ''' straight to their Biz counterparts.
    ''' </summary>
    Public Sub ApplyEncBasedSlidingFeeReversal(ByVal sEncounterID As String)
        BizApplyEncBasedSlidingFeeReversal(sEncounterID)
    End Sub

    Public Sub ApplyLineItemBasedSlidingFee(ByVal sEncounterID As String)
        BizApplyLineItemBasedSlidingFee(sEncounterID)
    End Sub

    Public Sub ApplyEncBasedSlidingFee(ByVal sEncounterID As String)
        BizApplyEncBasedSlidingFee(sEncounterID)
    End Sub

    ''' <summary>
    ''' Returns the Biz layer's answer. Any alert text it produces comes back through the ByRef
    ''' alert argument.
    ''' </summary>
    Public Function SimExistsInValidAlternateLibrary(serviceItemId As String, enterpriseId As String, practiceId As String, encounterId As Guid, simLibId As Guid, ByRef alert As String) As Boolean
        Dim result As Boolean = BizSimExistsInValidAlternateLibrary(serviceItemId, enterpriseId, practiceId, encounterId, simLibId, alert)

        Return result
    End Function
#End Region

    ''' <summary>
    ''' Fills pricing and descriptive fields on mcCharge and mcPatProc from the service item
    ''' library. The ARCommandCenter source exits before any lookup. In insert mode the line is
    ''' populated; otherwise only prices are refreshed for comparison. Failures from the pricing
    ''' call are recorded in gsErrorMessage, and this routine does not rethrow them.
    ''' </summary>
    Private Sub GetSimData()
        Dim simLibSource As ServiceItemLibrarySource
        modPass.gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData -- Begin")

        Dim aryReturn(,) As String
        Dim mcODBCTrans As New Odbc.MITAREXTransType
        Dim decModifier1UnitPrice, decModifier2UnitPrice As Decimal
        Dim guidEncounterID, guidLocationID, guidPayerID, guidProviderID As Guid
        Dim lRows As Integer
        Dim guidBaseEncounterId As Guid
        Dim sMWSIMLibID As String
        Dim guidSimLibId As Guid

        Dim sServiceDate As String = String.Empty
        Dim sUnitPrice As String = String.Empty
        ' guidBaseEncounterId is never assigned again in this routine, so the library lookup
        ' always receives Guid.Empty as its pricing region library id.
        guidBaseEncounterId = Guid.Empty
        guidEncounterID = Guid.Empty
        guidProviderID = Guid.Empty
        guidPayerID = Guid.Empty
        guidLocationID = Guid.Empty
        Dim sUserDefinedPrice1 As String = String.Empty
        Dim sUserDefinedPrice2 As String = String.Empty
        decModifier1UnitPrice = 0
        decModifier2UnitPrice = 0

        Try
            modPass.gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData -- Before Guid Parsing: LocationID = " _
                                                & mcPatProc.LocationID & " PayerID = " _
                                                & mcPatProc.PayerID & " ProviderID = " _
                                                & mcPatProc.ProviderID & " EncounterID = " _
                                                & mcPatProc.EncID)

            ' Guid.TryParse leaves the target as Guid.Empty when the text is not a GUID, so a
            ' blank or malformed ID reaches the lookups as an empty GUID instead of raising.
            Guid.TryParse(mcPatProc.EncID, guidEncounterID)
            Guid.TryParse(mcPatProc.ProviderID, guidProviderID)
            Guid.TryParse(mcPatProc.PayerID, guidPayerID)
            Guid.TryParse(mcPatProc.LocationID, guidLocationID)

            modPass.gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData -- After Guid Parsing: LocationID = " _
                                                & guidLocationID.ToString & " PayerID = " _
                                                & guidPayerID.ToString & " ProviderID = " _
                                                & guidProviderID.ToString & " EncounterID = " _
                                                & guidEncounterID.ToString)

            aryReturn = Nothing

            ' For the AR command center source, nothing is looked up or changed, and the Finally
            ' block still logs and releases the transaction object.
            If geSource = Misc.SourceApplication.eARCommandCenter Then
                Return
            Else
                sServiceDate = mcPatProc.ServiceDate
                ' A 10-character date is reformatted by DBFormat to YYYYMMDD; any other length is
                ' used unchanged. Each Mid call below rebuilds MM/DD/YYYY from that layout, taking
                ' characters 5-6 as month, 7-8 as day and 1-4 as year, before CDate converts it.
                If Len(sServiceDate) = 10 Then
                    sServiceDate = modPass.gcODBC.DBFormat(sServiceDate, Odbc.TransTypeFormat.Date_YYYYMMDD, False)
                End If

                'GetBaseSimLibrary
                If String.IsNullOrWhiteSpace(gsDBUser) OrElse String.IsNullOrWhiteSpace(gsDBPassword) OrElse String.IsNullOrWhiteSpace(gsDSN) Then
                    ' If any of gsDBUser, gsDBPassword or gsDSN is blank, the overload without
                    ' credentials is used. Otherwise the three globals are passed explicitly in
                    ' the branch below.
                    guidSimLibId = GetSimLibIdForEncounter(guidEncounterID,
                                                modPass.gcMisc.EnterpriseID,
                                                modPass.gcMisc.PracticeID,
                                                guidProviderID, guidPayerID, guidLocationID, guidBaseEncounterId,
                                               CDate(Mid(sServiceDate, 5, 2) & "/" & Mid(sServiceDate, 7, 2) & "/" & Mid(sServiceDate, 1, 4)),
                                                mcPatProc.PlaceOfService, simLibSource)
                    ' The library id is kept as an uppercase string and turned back into a Guid
                    ' for the SIM data call.
                    sMWSIMLibID = guidSimLibId.ToString.ToUpper()

                Else
                    guidSimLibId = GetSimLibIdForEncounter(guidEncounterID,
                                                modPass.gcMisc.EnterpriseID,
                                                modPass.gcMisc.PracticeID,
                                                guidProviderID, guidPayerID, guidLocationID, guidBaseEncounterId,
                                               CDate(Mid(sServiceDate, 5, 2) & "/" & Mid(sServiceDate, 7, 2) & "/" & Mid(sServiceDate, 1, 4)),
                                                mcPatProc.PlaceOfService, simLibSource,
                                                gsDBUser, gsDBPassword, gsDSN)
                    sMWSIMLibID = guidSimLibId.ToString.ToUpper()
                End If
            End If

            '*******************************************************************
            'Now we need to retrieve the SIM UNIT PRICE for the preferred library
            '*******************************************************************
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData --" & "before dimming of financial assemblies.")
            ' The same blank-credential test chooses the manager constructor, so library lookup
            ' and pricing use the same connection settings.
            Dim em As EpmFinancialTransactionManager
            If String.IsNullOrWhiteSpace(gsDBUser) OrElse String.IsNullOrWhiteSpace(gsDBPassword) OrElse String.IsNullOrWhiteSpace(gsDSN) Then
                em = New EpmFinancialTransactionManager()
            Else
                em = New EpmFinancialTransactionManager(gsDSN, gsDBUser, gsDBPassword, Nothing)
            End If

            Dim sd As New ServiceItemData
            Dim [return] As New ServiceItemData
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData --" & "after dimming of financial assemblies.")
            Try
                ' Loads SIM data for the service item, date and resolved library, then replaces
                ' sMWSIMLibID with the library the data actually came from. If this throws, the
                ' failure is only logged: sd keeps the empty object created above, sMWSIMLibID
                ' keeps the resolved id, and the Finally block clears the error state so it does
                ' not reach gsErrorMessage.
                sd = em.GetSIMDataAndLibIdByServiceItemId(mcPatProc.ServiceItemID, CDate(Mid(sServiceDate, 5, 2) & "/" & Mid(sServiceDate, 7, 2) & "/" & Mid(sServiceDate, 1, 4)), New Guid(sMWSIMLibID), mcPatProc.EnterpriseID, mcPatProc.PracticeID, guidEncounterID)
                sMWSIMLibID = sd.SimLibraryId.ToString

            Catch ex As System.Exception
                gcMisc.WriteToDebugLogFile("Exception after GetSIMDataByServiceItemIdWithoutDeleteIndicator = '" & ex.Message & "'")
            Finally
                gcMisc.ClearError()
                gsErrorMessage = Nothing
            End Try
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData --Return from GetSIMDataByServiceItemIdWithoutDeleteIndicator: " & _
                "service item id = " & mcPatProc.ServiceItemID & "; service date = " & sServiceDate & _
                "; prac sime libid = " & sMWSIMLibID)

            Try
                ' The SIM data from the first call is combined with location, encounter, payer,
                ' provider and library source to get the prices used below.
                [return] = em.GetServiceItemDataByEncounterWith(sd, guidLocationID, guidEncounterID, modPass.gcMisc.PracticeID, CDate(Mid(sServiceDate, 5, 2) & "/" & Mid(sServiceDate, 7, 2) & "/" & Mid(sServiceDate, 1, 4)), guidPayerID, guidProviderID, simLibSource)

            Catch x As ArgumentException
                gcMisc.WriteToDebugLogFile("Argument Exception after GetServiceItemDataByEncounterWith = '" & x.Message & "'")
                gcMisc.MMErrorMsg(Err, TypeName(Me), "GetSimData")
                gsErrorMessage &= vbCrLf & x.Message & " Argument Exception:  " & TypeName(Me) & ".GetSimData"
                Throw
            Catch ex As System.Exception
                gcMisc.WriteToDebugLogFile("Normal Exception after GetServiceItemDataByEncounterWith = '" & ex.Message & "'")
                gcMisc.MMErrorMsg(Err, TypeName(Me), "GetSimData")
                gsErrorMessage &= vbCrLf & ex.Message & " General Exception:  " & TypeName(Me) & ".GetSimData"
                Throw

            Finally
                gcMisc.WriteToDebugLogFile("      In NGEPMEncounter::GetSimData -- " & "gsErrorMessage = " & gsErrorMessage)
                gcMisc.ClearError()
                ' Errors from GetServiceItemDataByEncounterWith are appended to gsErrorMessage and
                ' then cleared here. On failure the exception is thrown on to the outer Catch,
                ' which records it for the caller, and the price fill below does not run.
                gsErrorMessage = Nothing
            End Try

            ' A Nothing result is only logged here; the If below then skips all price filling.
            If sd Is Nothing Then gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData --" & "simData is nothing ")

            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData --" & "after format: sPracSIMLibID = " & sMWSIMLibID)
            ' The existing line library id is logged before it is overwritten, so the log shows
            ' both the old and the new value.
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData --" & "after format: mcPatProc.ServiceItemLibID = " & mcPatProc.ServiceItemLibID)

            'Do we set the actual line item SIM libid???
            mcPatProc.ServiceItemLibID = sMWSIMLibID

            ' lRows only records whether SIM data exists (1) or not (0) for the log line.
            lRows = IIf(sd IsNot Nothing, 1, 0)
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData --" & "lNumRows = " & lRows)
            If sd IsNot Nothing Then
                If mcCharge IsNot Nothing Then
                    With mcCharge
                        ' The same LocationID is passed as both the encounter location and the
                        ' facility location. A True result selects the facility price set;
                        ' otherwise the non-facility set is used.
                        If GetPlaceOfServiceFacilityInd([return].PlaceOfService, .LocationID, .LocationID) Then 'name temp as lLocProviderID for time being
                            sUnitPrice = [return].FacilityPrice.ToString
                            sUserDefinedPrice1 = [return].UserDefinedFacilityPrice1.ToString
                            sUserDefinedPrice2 = [return].UserDefinedFacilityPrice2.ToString
                            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData --" & "POS Fac True sUnitPrice = " & sUnitPrice)
                        Else
                            sUnitPrice = [return].NonFacilityPrice.ToString
                            sUserDefinedPrice1 = [return].UserDefinedNonFacilityPrice1.ToString
                            sUserDefinedPrice2 = [return].UserDefinedNonFacilityPrice2.ToString
                            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData --" & "POS Fac False sUnitPrice = " & sUnitPrice)
                        End If

                        ' On insert, the charge's descriptive fields are all overwritten from the
                        ' SIM data. User-defined prices that do not parse as Decimal become 0.
                        If meAction = ActionModes.ngActionInsert Then
                            .SIMDescription = [return].ServiceItemDescription
                            .CPT4 = [return].CPT4Code
                            .PlaceOfServiceCode = [return].PlaceOfService
                            .PlaceOfService = [return].PlaceOfServiceDescription
                            .UnitPrice = sUnitPrice
                            .CPT4Description = [return].CPT4Description
                            .ServiceType = [return].TypeOfService
                            .Narrative = [return].Narrative
                            .SIMForm = [return].SIMForm
                            .RentalInd = [return].RentalIndicator
                            .RentalDurationPerUnit = [return].RentalDurationPerUnit
                            If Decimal.TryParse(sUserDefinedPrice1, decModifier1UnitPrice) = False Then
                                decModifier1UnitPrice = 0
                            End If
                            If Decimal.TryParse(sUserDefinedPrice2, decModifier2UnitPrice) = False Then
                                decModifier2UnitPrice = 0
                            End If
                            .UserDefined1UnitPrice = decModifier1UnitPrice
                            .UserDefined2UnitPrice = decModifier2UnitPrice
                        Else
                            ' Outside insert mode, only the charge's unit price is refreshed.
                            .UnitPrice = sUnitPrice
                            'don't need to fill in any other values here... at this point we're just bringing in the current
                            'SIM price for comparison and possible update
                        End If
                    End With   ' mcCharge
                End If

                If mcPatProc IsNot Nothing Then
                    With mcPatProc
                        ' Prices are selected again here so that mcPatProc is filled even when
                        ' mcCharge is Nothing.
                        If GetPlaceOfServiceFacilityInd([return].PlaceOfService, .LocationID, .LocationID) Then 'name temp as lLocProviderID for time being
                            sUnitPrice = [return].FacilityPrice.ToString
                            sUserDefinedPrice1 = [return].UserDefinedFacilityPrice1.ToString
                            sUserDefinedPrice2 = [return].UserDefinedFacilityPrice2.ToString
                        Else
                            sUnitPrice = [return].NonFacilityPrice.ToString
                            sUserDefinedPrice1 = [return].UserDefinedNonFacilityPrice1.ToString
                            sUserDefinedPrice2 = [return].UserDefinedNonFacilityPrice2.ToString
                        End If

                        ' On insert, most fields are filled only when they are still empty, so
                        ' values the caller already set survive. Narrative and SuppressBilling
                        ' also treat "~" as empty. PatRespInd, BaseUnit, AnesthesiaBillingInd and
                        ' BHBillingInd are always overwritten.
                        If meAction = ActionModes.ngActionInsert Then
                            If .ServiceItemDesc = Nothing Then .ServiceItemDesc = [return].ServiceItemDescription
                            If .CPT4CodeID = Nothing Then .CPT4CodeID = [return].CPT4Code
                            If .PlaceOfService = Nothing Then .PlaceOfService = [return].PlaceOfService
                            If .UnitPrice = Nothing Then .UnitPrice = CDec(sUnitPrice)
                            ' A user-defined price is filled only when none is set yet, and text
                            ' that is not a Decimal becomes 0.
                            If String.IsNullOrEmpty(.UserDefined1UnitPrice) Then

                                If Decimal.TryParse(sUserDefinedPrice1, decModifier1UnitPrice) = False Then
                                    decModifier1UnitPrice = 0
                                End If
                                .UserDefined1UnitPrice = decModifier1UnitPrice
                            End If

                            If String.IsNullOrEmpty(.UserDefined2UnitPrice) Then
                                If Decimal.TryParse(sUserDefinedPrice2, decModifier2UnitPrice) = False Then
                                    decModifier2UnitPrice = 0
                                End If
                                .UserDefined2UnitPrice = decModifier2UnitPrice
                            End If

                            If .ModifierID1 = Nothing Then .ModifierID1 = [return].ModifierId1
                            If .ModifierID2 = Nothing Then .ModifierID2 = [return].ModifierId2
                            ' The Boolean from the SIM data is stored as "Y" or "N".
                            .PatRespInd = IIf([return].PatientResponsibilityInd, "Y", "N")
                            If .Narrative = Nothing Or .Narrative = "~" Then .Narrative = [return].Narrative
                            .BaseUnit = [return].BaseUnit.ToString
                            .AnesthesiaBillingInd = [return].AnesthesiaBillingInd
                            .BHBillingInd = [return].BehavioralBillingInd
                            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::GetSimData -- " & ".AnesthesiaBillingInd = " & .AnesthesiaBillingInd & " .BaseUnit = " & .BaseUnit)
                            If .SuppressBilling = Nothing Or .SuppressBilling = "~" Then .SuppressBilling = IIf([return].DefSuppressBillingInd, "Y", "N")
                        Else
                            ' Outside insert mode, the unit price and both user-defined prices on
                            ' the procedure are all replaced, unlike the charge, where only
                            ' UnitPrice changes.
                            .UnitPrice = CDec(sUnitPrice)
                            'don't need to fill in any other values here... at this point we're just bringing in the current
                            'SIM price for comparison and possible update
                            If Decimal.TryParse(sUserDefinedPrice1, decModifier1UnitPrice) = False Then
                                decModifier1UnitPrice = 0
                            End If
                            If Decimal.TryParse(sUserDefinedPrice2, decModifier2UnitPrice) = False Then
                                decModifier2UnitPrice = 0
                            End If
                            .UserDefined1UnitPrice = decModifier1UnitPrice
                            .UserDefined2UnitPrice = decModifier2UnitPrice
                        End If
                    End With   'mcPatProc
                End If
            End If

        Catch ex As System.Exception
            ' Errors that reach this point, including those rethrown from the pricing call, are
            ' logged and appended to gsErrorMessage. The routine then returns normally, so callers
            ' detect the failure through gsErrorMessage.
            gcMisc.MMErrorMsg(Err, TypeName(Me), "GetSimData")
            gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".GetSimData"
        Finally
            ' The final gsErrorMessage is logged on every exit path, including the early return.
            modPass.gcMisc.WriteToDebugLogFile("      In NGEPMEncounter::GetSimData -- " & "On exit - gsErrorMessage = " & gsErrorMessage)
            mcODBCTrans = Nothing

        End Try

    End Sub


    Public Function IsPlaceOfServiceFacility(ByVal sSimPlaceOfService As String, ByVal sLocationID As String) As Boolean


    End Function

    ''' <summary>
    ''' Returns False when VerifyObjects fails or an error occurs. Otherwise it returns
    ''' BizGetPOSFacilityInd's answer for the SIM place of service and the two location ids.
    ''' </summary>
    Public Function GetPlaceOfServiceFacilityInd(ByVal sSimPlaceOfService As String, ByVal sEncLocationID As String, ByVal sEncFacilityLocID As String) As Boolean
        Dim sFacilityInd As String = String.Empty

        On Error GoTo GetPlaceOfServiceFacilityInd_Error

        If VerifyObjects() Then
            GetPlaceOfServiceFacilityInd = BizGetPOSFacilityInd(sSimPlaceOfService, sEncLocationID, sEncFacilityLocID, sFacilityInd)
        End If

        GoTo GetPlaceOfServiceFacilityInd_Exit

GetPlaceOfServiceFacilityInd_Error:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "GetPlaceOfServiceFacilityInd")
        gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".GetPlaceOfServiceFacilityInd"

        ' Resume clears the pending error and continues at the exit label, so the function returns
        ' its default False unless a value had already been assigned.
        Resume GetPlaceOfServiceFacilityInd_Exit

GetPlaceOfServiceFacilityInd_Exit:

    End Function


End Class
