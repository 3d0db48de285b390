' Supports charge posting by setting tax-rate indicators on an invoice or encounter row, expanding
' a service item or service item group into member rows, pricing one member with SIM exception
' overrides, and routing new charges into the pending_charge holding table. State is shared
' through the class fields mcPatProc, mcException, mcEMRPatProcSQL and meReturn, and through
' globals such as gsErrorMessage and gbHoldCharge. ProcessSimGroup fills asSQLData with rows of
' item ID, quantity and group name. PopulateSIMInfoForSIMGroup then reads one of those rows,
' chosen by index, into mcPatProc. HoldingTankCharge decides whether the hold applies and calls
' InsertHoldingTankCharge, which stores a charge only when mcEMRPatProcSQL has already been built.
' Failures are added to gsErrorMessage instead of being raised.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Contract.FinancialTransaction.CommonData
Imports ServiceItemLibrarySource = GalraNo.Contract.FinancialTransaction.CommonData.ServiceItemLibrarySource
Imports FinTransCD = GalraNo.Contract.FinancialTransaction

Partial Public Class MITAREXBizModel

#Region "Private Variables"

	#End Region

#Region "Private Functions"

	''' <summary>
	''' Sets a tax-rate indicator to "Y" on one row. bEncounterMode chooses patient_encounter or
	''' invoices, and bLineItemMode chooses the line-item column or the header column. The result is
	''' True once the update call returns without a runtime error. Any error jumps to L1 and leaves
	''' the default False, and the status returned by gcMisc.Process does not change the result.
	''' </summary>
	Private Function SetTaxRateInd(ByVal bEncounterMode As Boolean, ByVal bLineItemMode As Boolean, ByVal sPracticeID As String, ByVal sSourceid As String) As Boolean
		'--------------------------------------------------------------------------------
		' created part f multi-tax process
		'--------------------------------------------------------------------------------
		Dim lNumRows As Integer
		Dim cEPMDB As MITAREXTransType = New MITAREXTransType
		Dim lRows As Integer
		Dim lCols As Integer
		Dim lStatus As Short
		Dim alParms() As Object
		Dim iStatus As Short
		Dim lTSRows As Integer
        Dim lNowReference As Integer  'ICA-93100

        On Error GoTo L1

        '101941 '98229 Global Date Changes
        ''SFARM - 170727
        If gsDSN = vbNullString Then
            ' Without a DSN the shared time zone helper is queried; with one, a helper is built
            ' from the DSN and credentials. In either case lNowReference stays 0 when time zones
            ' are disabled.
            If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
                Dim cdbtime As New GalraNo.Data.ServerDateTime
                lNowReference = cdbtime.ReferenceId
                cdbtime = Nothing
            End If
        Else
            Dim oTzDbHelper As GalraNo.Data.TimeZoneDbHelper.Instance = GalraNo.Data.TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim cdbtime As New GalraNo.Data.ServerDateTime(oTzDbHelper)
            If oTzDbHelper.TimeZonesEnabled Then
                lNowReference = cdbtime.ReferenceId
                cdbtime = Nothing
            End If
        End If

        With cEPMDB
            ' initialize the transaction object
            .Init()

            ' set the transaction type (insert, update, delete)
            .Trans = "UPDATE"
            ' Vars values match the VarColumns names by position. The invoice branch lists one
            ' column and fills only Vars(1); the encounter branch lists two, so Vars(2) carries
            ' the timestamp reference.
            If bEncounterMode = False Then
                .Table = "invoices"
                If bLineItemMode = True Then
                    .VarColumns = "tax_rate_ind"
                Else
                    .VarColumns = "inv_tax_rate_ind"
                End If

                ' set the where clause
                .Where = " WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND invoice_id = '" & Replace(sSourceid, "'", "''") & "'"

                ' create the columns
                .Vars(1) = "Y"
            Else
                .Table = "patient_encounter"
                If bLineItemMode = True Then
                    .VarColumns = "tax_rate_ind, modify_timestamp_tz"
                Else
                    .VarColumns = "enc_tax_rate_ind, modify_timestamp_tz"
                End If

                ' set the where clause
                .Where = " WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND enc_id = '" & Replace(sSourceid, "'", "''") & "'"

                ' create the columns
                .Vars(1) = "Y"
                ' Is 0 unless time zones are enabled and a reference ID was read above.
                .Vars(2) = lNowReference
            End If

            ' set the SQL query for execution. (Remember to enclose values in char() if needed.)
            lStatus = gcMisc.Process(CShort(gcODBC.DBTransSingle(alParms, cEPMDB, Nothing)))

        End With

        SetTaxRateInd = True

        cEPMDB = Nothing
        alParms = Nothing

L0:
        Exit Function
L1:
        ' Reports the error, appends the description with class and method name to gsErrorMessage,
        ' then returns through L0 with the function still False.
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "SetTaxRateInd")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".SetTaxRateInd"
        GoTo L0
    End Function

    ''' <summary>
    ''' Loads row lRow of asSQLData (column 1 item ID, 2 units, 3 group name) into mcPatProc and
    ''' prices it. Under pay posting the procedure object is released and nothing is priced.
    ''' Otherwise fields are cleared, the row is applied, and a SIM exception matched on location,
    ''' payer, provider, item and service date can override price, place of service, modifiers and
    ''' revenue code.
    ''' </summary>
    Private Sub PopulateSIMInfoForSIMGroup(ByVal lRow As Integer, ByVal asSQLData(,) As String)

        Dim bSIMException As Boolean
        Dim sSIMAmount As String = String.Empty
        Dim sSIMException As String
        Dim sSIMFacilityAmount As String = String.Empty
        Dim sSIMPOS As String = String.Empty
        Dim sSIMException1 As String = String.Empty
        Dim sSIMModifier1 As String
        Dim sSIMModifier2 As String
        Dim sSIMRevCd As String
        sSIMException = String.Empty
        sSIMModifier1 = String.Empty
        sSIMModifier2 = String.Empty
        sSIMRevCd = String.Empty

        ' get SIM pricing
        If geSource = SourceApplication.epmPayPost Then
            ' Drops the whole procedure object instead of clearing its fields, so pay posting
            ' leaves mcPatProc as Nothing after this call.
            mcPatProc = Nothing
        Else
            ' initialize object
            mcPatProc.ServiceItemID = Nothing
            mcPatProc.PlaceOfService = Nothing
            mcPatProc.UnitPrice = Nothing
            mcPatProc.CPT4CodeID = Nothing
            mcPatProc.ServiceItemDesc = Nothing
            mcPatProc.Units = Nothing
            mcPatProc.ModifierID1 = Nothing
            mcPatProc.ModifierID2 = Nothing
            mcPatProc.ModifierID3 = Nothing
            mcPatProc.ModifierID4 = Nothing
            mcPatProc.UniqID = Nothing
            mcPatProc.Amount = Nothing
            mcPatProc.SIMException = Nothing
            mcPatProc.RevenueCode = Nothing
            mcPatProc.NationalDrugCode = Nothing
            mcPatProc.SuppressBilling = Nothing
            ' The pending charge object is cleared as well, so no earlier charge carries over into
            ' this member.
            mcCharge = Nothing


            mcPatProc.ServiceItemID = asSQLData(1, lRow)
            mcPatProc.Units = asSQLData(2, lRow)
            mcPatProc.ServiceItemGroupName = asSQLData(3, lRow)
            ' The group sequence is the row index, so the first member loaded is 1, in the row
            ' order ProcessSimGroup returned.
            mcPatProc.ServiceItemGroupSeqNbr = lRow

            Call GetSimData()

            mcException = New MITAREXException

            ' The exception key fields are set before GetSimExc is called. Its values are read
            ' back only when it returns True, so with no exception all the sSIM strings stay
            ' empty.
            With mcException
                .LocationID = mcPatProc.LocationID
                .PayerID = mcPatProc.PayerID
                .ProviderID = mcPatProc.ProviderID
                .ServiceItemID = mcPatProc.ServiceItemID
                .BeginServiceDate = mcPatProc.ServiceDate

                ' initialize the class object variables
                bSIMException = GetSimExc()
                If bSIMException = True Then
                    sSIMAmount = .Amount
                    sSIMFacilityAmount = .FacilityAmount
                    sSIMPOS = .PlaceOfService
                    sSIMException = .ExceptionID
                    sSIMModifier1 = .Modifier1
                    sSIMModifier2 = .Modifier2
                    sSIMRevCd = .RevenueCode
                End If
            End With

            If bSIMException Then
                mcPatProc.SIMException = sSIMException
            End If


            ' With Option Strict Off, And works bitwise on True (-1) and the length. For example,
            ' True And 3 = 3 (non-zero) and False And 3 = 0, so the override applies only for an
            ' exception with a non-empty place of service. It runs before the facility check
            ' below, so the exception's place of service drives that choice.
            If bSIMException = True And Len(sSIMPOS) Then
                mcPatProc.PlaceOfService = sSIMPOS
            End If

            If bSIMException = True Then
                ' After a successful refresh, attribute1 of the place-of-service code decides the
                ' price: "Y" takes the facility amount and anything else takes the standard
                ' amount. An empty amount leaves UnitPrice as it was.
                If RefreshODBCMasters() Then

                    If gcODBC.DBGetCodeTableAttribute1("place_serv", mcPatProc.PlaceOfService) = "Y" Then
                        If Len(sSIMFacilityAmount) Then
                            mcPatProc.UnitPrice = CDec(sSIMFacilityAmount)
                        End If
                    Else
                        If Len(sSIMAmount) Then
                            mcPatProc.UnitPrice = CDec(sSIMAmount)
                        End If
                    End If
                Else
                    ' Without refreshed masters, the standard amount is used whatever the place of
                    ' service.
                    If Len(sSIMAmount) Then
                        mcPatProc.UnitPrice = CDbl(sSIMAmount)
                    End If
                End If
            End If

            ' Extended amount is units times unit price, for example Units "2" at 12.50 gives 25.
            mcPatProc.Amount = CDbl(mcPatProc.Units) * CDbl(mcPatProc.UnitPrice)

            ' check for modifiers
            If bSIMException = True And Len(sSIMModifier1) Then
                mcPatProc.ModifierID1 = sSIMModifier1
            End If

            If bSIMException = True And Len(sSIMModifier2) Then
                mcPatProc.ModifierID2 = sSIMModifier2
            End If

            If bSIMException = True And Len(sSIMRevCd) Then
                mcPatProc.RevenueCode = sSIMRevCd
            End If
        End If
    End Sub


    ''' <summary>
    ''' Resolves the service item library for mcPatProc and loads the rows for ServiceItemID into
    ''' the ByRef asSQLData and lNumRows. If the group has location/payer rows, members are filtered
    ''' by payer and location; if none match, the ID is loaded as a single service item. If the
    ''' group has no such rows, all its members load unfiltered. Returns False when mcPatProc is
    ''' Nothing or no library is resolved.
    ''' </summary>
    Private Function ProcessSimGroup(ByRef lNumRows As Integer, ByRef asSQLData(,) As String) As Boolean
        Dim cEPMDB As MITAREXTransType = New MITAREXTransType
        Dim sEncId As Guid = Guid.Empty
        Dim sPayerID As String = String.Empty
        Dim sDefaulSimLibId As Guid = Guid.Empty
        Dim sPrimaryPayer As String = String.Empty
        Dim sServiceItemLibId As String = String.Empty
        Dim sProviderId As Guid = Guid.Empty
        Dim sLocationId As Guid = Guid.Empty
        Dim sEnterPriseId As Guid = Guid.Empty
        Dim sPracticeId As Guid = Guid.Empty
        Dim sServiceDate As DateTime = DateTime.MinValue
        Dim sServiceItemId As String = String.Empty
        Dim bIsSimExists As Boolean = False
        Dim cdbtime As GalraNo.Data.ServerDateTime
        Dim lStatus As Short
        Dim alParms() As Object
        Dim iStatus As Short
        Dim lTSRows As Integer
        Dim lCols As Integer
        Dim lRows As Integer
        Dim objSimLibrarySource As ServiceItemLibrarySource
        If Not (mcPatProc Is Nothing) Then

            ' A 36-character payer ID is taken as a hyphenated GUID string. Any other value is
            ' replaced by the encounter's primary payer.
            If Len(mcPatProc.PayerID) = 36 Then
                sPayerID = mcPatProc.PayerID
            Else
                sPayerID = GetPrimaryPayer(mcPatProc.EncID)
            End If

            ' A library ID that is already set is kept. TryParse leaves Guid.Empty for any value
            ' that does not parse, and the payer ID is what fills sDefaulSimLibId.
            If mcPatProc.ServiceItemLibID = Nothing Then

                Guid.TryParse(mcPatProc.EncID, sEncId)
                Guid.TryParse(mcPatProc.ProviderID, sProviderId)
                Guid.TryParse(sPayerID, sDefaulSimLibId)
                Guid.TryParse(mcPatProc.LocationID, sLocationId)

                ' With no service date the database's current date is used. Otherwise the stored
                ' value is passed through the ####/##/## mask before being converted to DateTime.
                If String.IsNullOrEmpty(mcPatProc.ServiceDate) Then
                    sServiceDate = VB6.Format(gcODBC.DBGetDateTime("mm/dd/yyyy"), "")
                Else
                    sServiceDate = VB6.Format(mcPatProc.ServiceDate, "####/##/##")
                End If

                ' Without an encounter ID the library is derived from enterprise, practice,
                ' provider, payer, location and date. With one, it is looked up by encounter,
                ' passing user, password and DSN only when all three are non-blank. Results are
                ' uppercased so they compare with the uppercased empty GUID below.
                If String.IsNullOrEmpty(mcPatProc.EncID) Then
                    mcPatProc.ServiceItemLibID = BizGetSimLibIdForEncounter(sEncId, mcPatProc.EnterpriseID, mcPatProc.PracticeID, sProviderId, sDefaulSimLibId, sLocationId, sEnterPriseId, sServiceDate, objSimLibrarySource, "").ToString.ToUpper()
                Else
                    If String.IsNullOrWhiteSpace(gsDBUser) OrElse String.IsNullOrWhiteSpace(gsDBPassword) Then
                        mcPatProc.ServiceItemLibID = BizGetSimLibIdByEncounter(sEncId, objSimLibrarySource).ToString.ToUpper()
                    Else
                        If Not String.IsNullOrWhiteSpace(gsDSN) Then
                            mcPatProc.ServiceItemLibID = BizGetSimLibIdByEncounter(sEncId, objSimLibrarySource, gsDBUser, gsDBPassword, gsDSN).ToString.ToUpper()
                        Else
                            mcPatProc.ServiceItemLibID = BizGetSimLibIdByEncounter(sEncId, objSimLibrarySource).ToString.ToUpper()
                        End If
                    End If
                End If

            End If
            ' An empty-GUID library means nothing was resolved, so no query runs and the function
            ' returns False.
            If mcPatProc.ServiceItemLibID <> Guid.Empty.ToString.ToUpper Then ' check if SimLibId exists based on empty
                With cEPMDB
                    .Init()
                    .Trans = "SELECT"
                    .Table = "sim_group_location_payer"
                    .Columns = "service_item_lib_id"
                    .Where = "WHERE service_item_lib_id = '" & Replace(mcPatProc.ServiceItemLibID, "'", "''") & "' and service_item_group_name = '" & Replace(mcPatProc.ServiceItemID, "'", "''") & "'"
                End With
                ' This load only tests whether location/payer rows exist; its rows are overwritten
                ' by the next load into the same array.
                lStatus = gcMisc.Process(CShort(gcODBC.DBLoadArray(cEPMDB, asSQLData, iStatus, lNumRows, Nothing)))
                If lNumRows > 0 Then
                    'Get the Sim_group_members based on the Simlibid  and servicegroup period
                    With cEPMDB
                        .Init()
                        .Trans = "SELECT"
                        .Columns = "sgm.service_item_id, sgm.quantity, sgm.service_item_group_name"
                        .Table = "sim_group_members sgm, sim_group_location_payer sglp"
                        .Where = "WHERE sgm.service_item_lib_id = sglp.service_item_lib_id " &
                                    "AND sgm.service_item_lib_id = '" & Replace(mcPatProc.ServiceItemLibID, "'", "''") & "' " &
                                    "AND sgm.service_item_group_name = sglp.service_item_group_name " &
                                    "AND sgm.service_item_group_name = '" & Replace(mcPatProc.ServiceItemID, "'", "''") & "' "

                        ' A known payer matches its own rows or all-payer rows; without a GUID
                        ' payer only all-payer rows qualify. Location is filtered the same way.
                        If Len(sPayerID) = 36 Then
                            .Where = .Where & "AND (sglp.all_payer_ind = 'Y' or sglp.payer_id = '" & Replace(sPayerID, "'", "''") & "') "
                        Else
                            .Where = .Where & "AND sglp.all_payer_ind = 'Y'"
                        End If
                        If Len(mcPatProc.LocationID) = 36 Then
                            .Where = .Where & "AND (sglp.all_loc_ind = 'Y' or sglp.location_id = '" & Replace(mcPatProc.LocationID, "'", "''") & "') "
                        Else
                            .Where = .Where & "AND sglp.all_loc_ind = 'Y'"
                        End If
                        ' Ordering by seq_nbr fixes member order, and PopulateSIMInfoForSIMGroup
                        ' turns that order into ServiceItemGroupSeqNbr.
                        .OrderBy = "Order by seq_nbr"
                    End With
                    lStatus = gcMisc.Process(CShort(gcODBC.DBLoadArray(cEPMDB, asSQLData, iStatus, lNumRows, Nothing)))

                    If lNumRows > 0 Then
                        bIsSimExists = True
                    Else
                        ' No member matched this payer and location, so ServiceItemID is treated
                        ' as a single service item in the same library.
                        With cEPMDB
                            .Init()
                            .Trans = "SELECT"
                            .Table = "service_item_mstr"
                            ' A plain service item comes back in the same three-column shape as
                            ' a group member: item, quantity, and the item ID again in the
                            ' group-name slot. The quantity slot is filled with Units after the
                            ' load, so the value never goes into the SQL text.
                            .Columns = "service_item_id, service_item_id, service_item_id"
                            .Where = "WHERE service_item_lib_id = '" & Replace(mcPatProc.ServiceItemLibID, "'", "''") & "' and service_item_id = '" & Replace(mcPatProc.ServiceItemID, "'", "''") & "'"
                            ' The effective and expiry range is applied inclusively, and only when
                            ' a service date is present.
                            If mcPatProc.ServiceDate <> vbNullString Then
                                .Where = .Where & " AND (eff_date <= '" & Replace(mcPatProc.ServiceDate, "'", "''") & "' AND exp_date >= '" & Replace(mcPatProc.ServiceDate, "'", "''") & "')"
                            End If
                        End With
                        lStatus = gcMisc.Process(CShort(gcODBC.DBLoadArray(cEPMDB, asSQLData, iStatus, lNumRows, Nothing)))
                        ' Fills the quantity column with the procedure's own units, since the
                        ' query put the item ID in every column.
                        For lRows = 1 To lNumRows
                            asSQLData(2, lRows) = mcPatProc.Units
                        Next lRows

                        ' Set whatever this load returned, so lNumRows is the real row count and a
                        ' caller loop over 1 To lNumRows does nothing at zero.
                        bIsSimExists = True
                    End If
                Else
                    ' The group has no location/payer rows in this library, so every member is
                    ' loaded unfiltered, in sequence order.
                    With cEPMDB
                        .Init()
                        .Trans = "SELECT"
                        .Table = "sim_group_members sgm"
                        .Columns = "sgm.service_item_id, sgm.quantity, sgm.service_item_group_name"
                        .Where = "WHERE sgm.service_item_lib_id = '" & Replace(mcPatProc.ServiceItemLibID, "'", "''") & "' and sgm.service_item_group_name = '" & Replace(mcPatProc.ServiceItemID, "'", "''") & "'"
                        .OrderBy = "Order by sgm.seq_nbr"
                    End With
                    lStatus = gcMisc.Process(CShort(gcODBC.DBLoadArray(cEPMDB, asSQLData, iStatus, lNumRows, Nothing)))
                    If (lNumRows > 0) Then
                        bIsSimExists = True
                    End If
                End If
            End If
        End If
        cEPMDB = Nothing
        alParms = Nothing
        ProcessSimGroup = bIsSimExists

    End Function

    ''' <summary>
    ''' Applies only to charge posting and EOB posting in insert mode. gbHoldCharge is reset, then
    ''' set True when both the enterprise and practice hold preferences are on. A suppressed-billing
    ''' charge sets the flag but returns False and is not stored. bInsert False returns True without
    ''' writing, which tells the caller the hold applies. Every other path returns False.
    ''' </summary>
    Private Function HoldingTankCharge(ByVal bInsert As Boolean) As Boolean
        '--------------------------------------------------------------------------------
        ' designed for:  GalraNo Specific Processing
        '--------------------------------------------------------------------------------

        HoldingTankCharge = False
        If geSource = SourceApplication.epmPostngChrg Or geSource = SourceApplication.epmPostingEOB Then
            If meAction = ActionModes.ngActionInsert Then

                ' initialize the flag
                gbHoldCharge = False

                ' Non-short-circuit And, so both preferences are read before the test.
                If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Charge_Posting_Hold_Enabled, False) And gcODBC.GetPracticePref(PreferenceKeyID.Enable_Hold_Posted_Charges, False)) Then

                    gbHoldCharge = True

                    ' store the pattern
                    If mcPatProc.SuppressBilling = "Y" Then
                    Else
                        If bInsert = True Then

                            HoldingTankCharge = InsertHoldingTankCharge()

                        Else
                            HoldingTankCharge = True
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns enc_nbr for the encounter in the current practice, or -1 when no row is found.
    ''' </summary>
    Private Function GetEncNbr(ByVal sEncID As String) As Integer

        'Only called from GalraNo code.  If we don't make it go through
        '   this code when the product is not GalraNo, we can chage this
        '   to make the EPM call the EHR to get the encounter number.

        Dim alEnc(,) As String
		Dim cEPMDB As MITAREXTransType = New MITAREXTransType
		Dim lStatus As Short
		Dim iStatus As Short
		Dim lNumRows As Integer
		alEnc = Nothing
		GetEncNbr = -1

		With cEPMDB
			' initialize the transaction object
			.Init()

			' set the transaction type (insert, update, delete)
			.Trans = "select"

			' set the db table identifier
			.Table = "patient_encounter"

			' set the column selects
			.Columns = "enc_nbr"

			' set the where clause
			.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & Replace(sEncID, "'", "''") & "'"
		End With

		' set the SQL query for execution. (Remember to enclose values in char() if needed.)
		lStatus = gcMisc.Process(gcODBC.DBLoadArray(cEPMDB, alEnc, iStatus, lNumRows, Nothing))

		' initialize the class object variables
		If lNumRows > 0 Then
			' The first row and column of the result, converted to Integer.
			GetEncNbr = CInt(alEnc(1, 1))
		End If

L0:
		cEPMDB = Nothing
		alEnc = Nothing
		Exit Function
    End Function

    ''' <summary>
    ''' Returns enc_status for the encounter in the current practice. With no row, the -1 default is
    ''' converted under Option Strict Off and the function returns the string "-1".
    ''' </summary>
    Private Function GetEncStatus(ByVal sEncID As String) As String

        'Only called from GalraNo code.  If we don't make it go through
        '   this code when the product is not GalraNo, we can chage this
        '   to make the EPM call the EHR to get the encounter status.

        Dim alEnc(,) As String
        Dim cEPMDB As MITAREXTransType = New MITAREXTransType
        Dim lStatus As Short
        Dim iStatus As Short
        Dim lNumRows As Integer
        alEnc = Nothing
        GetEncStatus = -1

        With cEPMDB
            ' initialize the transaction object
            .Init()

            ' set the transaction type (insert, update, delete)
            .Trans = "select"

            ' set the db table identifier
            .Table = "patient_encounter"

            ' set the column selects
            .Columns = "enc_status"

            ' set the where clause
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & Replace(sEncID, "'", "''") & "'"
        End With

        ' set the SQL query for execution. (Remember to enclose values in char() if needed.)
        lStatus = gcMisc.Process(gcODBC.DBLoadArray(cEPMDB, alEnc, iStatus, lNumRows, Nothing))

        ' initialize the class object variables
        If lNumRows > 0 Then
            GetEncStatus = alEnc(1, 1)
        End If

L0:
        cEPMDB = Nothing
        alEnc = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Writes a pending_charge row (practice, encounter, procedure uniq_id) in one DBExecManyTS
    ''' batch with the prebuilt procedure statement in mcEMRPatProcSQL. Without that statement
    ''' nothing is written and a message explains why. meReturn and the result show success only
    ''' when the batch status is -1.
    ''' </summary>
    Private Function InsertHoldingTankCharge() As Boolean

        '----------------------------------------------------------------------------------------------
        ' called from InsertCharge to store the charges in the holding pending_tank
        '----------------------------------------------------------------------------------------------
        Dim cSTMS() As MITAREXTransTSType
        Dim bValid As Boolean
        Dim cEPMDB As MITAREXTransType = New MITAREXTransType
        Dim lStatus As Short
        Dim alParms() As Object
        Dim iStatus As Short
        Dim lTSRows As Integer

        On Error GoTo L6

        ' initialize
        InsertHoldingTankCharge = False
        ' Failure is preset so every early exit and the error path report failure.
        meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure


        If mcEMRPatProcSQL Is Nothing Then
            bValid = False
            If Not (mcPatProc Is Nothing) Then
                bValid = EncounterLocked(mcPatProc.EncID)
            End If

            ' The locked-encounter message is used only when the encounter is locked and the
            ' preference for the current source is on: EOB-to-locked for pay posting,
            ' charge-to-locked for charge or EOB posting. Every other case gets the generic
            ' message.
            If bValid AndAlso ((gcODBC.GetPracticePref(PreferenceKeyID.Post_EOB_To_Locked_Encounter, False) AndAlso (geSource = SourceApplication.epmPayPost OrElse geSource = SourceApplication.epmPayPostX)) OrElse
                               (gcODBC.GetPracticePref(PreferenceKeyID.Allow_posting_charge_to_locked_enc, False) AndAlso (geSource = SourceApplication.epmPostngChrg OrElse geSource = SourceApplication.epmPostingEOB))) Then
                gsErrorMessage = gsErrorMessage & vbCrLf & "This encounter is locked.  The procedure cannot be inserted.  The current encounter is number " & CStr(GetEncNbr(mcPatProc.EncID))
            Else
                gsErrorMessage = gsErrorMessage & vbCrLf & "The EPM charge was not put into the holding tank because a procedure was not created."
            End If
        Else
            ' The bounds 0 to 2 give three slots; slot 1 holds the procedure statement, slot 2 the
            ' pending charge insert, and slot 0 is left unset.
            ReDim cSTMS(2)

            'This is galrano trans.
            cSTMS(1) = New MITAREXTransTSType
            cSTMS(1) = mcEMRPatProcSQL

            'Insert Patproc data into pending_tank table
            With cEPMDB
                ' initialize the transaction object
                .Init()

                ' set the transaction type (insert, update, delete)
                .Trans = "INSERT"

                ' set the db table identifier
                .Table = "pending_charge"

                ' set the column selects
                .VarColumns = "practice_id, enc_id, uniq_id "

                .Vars(1) = gcMisc.PracticeID
                .Vars(2) = mcPatProc.EncID
                .Vars(3) = mcPatProc.UniqID
                .Signature = SignatureFormat.None

                ' The text built here is read back from cEPMDB.Sql below and runs inside the batch
                ' with the procedure statement.
                .GenSQL = -1 'generate SQL in the act.

            End With

            ' call the DBTransSingle routine to merge the parameters and column variables together
            lStatus = gcMisc.Process(gcODBC.DBTransSingle(alParms, cEPMDB, Nothing))

            'Save Sql for later use.
            cSTMS(2) = New MITAREXTransTSType
            cSTMS(2).Sql = cEPMDB.Sql

            lStatus = gcMisc.Process(gcODBC.DBExecManyTS(cSTMS, False, False))

            ' The locked-encounter event is logged only after the batch succeeds, under the same
            ' lock and preference test used for the message above.
            If lStatus = -1 Then 'Execute Successfully 
                meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
                InsertHoldingTankCharge = True

                'BUG#4641 -- log an event for encounter locked.
                If EncounterLocked(mcPatProc.EncID) AndAlso ((gcODBC.GetPracticePref(PreferenceKeyID.Post_EOB_To_Locked_Encounter, False) AndAlso (geSource = SourceApplication.epmPayPost OrElse geSource = SourceApplication.epmPayPostX)) OrElse
                   (gcODBC.GetPracticePref(PreferenceKeyID.Allow_posting_charge_to_locked_enc, False) AndAlso (geSource = SourceApplication.epmPostngChrg OrElse geSource = SourceApplication.epmPostingEOB))) Then
                    ' Logged whenever the preference for the current source is on and the
                    ' encounter is locked.
                    Call LogLockedEncSigEvent(mcPatProc.EncID, mcPatProc.PersonID, mcPatProc.ServiceItemID, mcPatProc.ServiceDate, CStr(GetEncNbr(mcPatProc.EncID)), ActionModes.ngActionInsert)
                End If
            End If

            'Write error into Debug.log.
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::InsertHoldingTankCharge -- Return status was " & CStr(lStatus))
        End If
L5:

        cEPMDB = Nothing
        alParms = Nothing

        Exit Function

' Logs lStatus, which is 0 if the error came before any call, then reports the error and returns
' through L5 with the result False and meReturn still failure.
L6:
        'Write error into Debug.log.
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::InsertHoldingTankCharge -- On error routine -- Return status was " & CStr(lStatus))

        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "InsertHoldingTankCharge")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".InsertHoldingTankCharge"
        GoTo L5

    End Function

#End Region

End Class
