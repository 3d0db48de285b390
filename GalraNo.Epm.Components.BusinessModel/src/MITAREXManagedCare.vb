' Holds the managed-care contract state for one charge or encounter, covering payer, contract, fee
' schedule, copay and amount fields, and exposes it through properties that callers set before
' running contract checks. Three amount properties (allowed, paid and adjusted) store
' -99999999999.9999 as a "not set" marker: empty input stores it, and reading it back returns
' Nothing. The private helpers decide whether a contract value means an amount or a percent, and
' ParticipatingPhysician looks up contract_links to classify the rendering provider.
' CheckPersonPayerInfo reads person payer flags and raises contract edits. Both edit-raising
' methods pass meContractEditMod to ProcessContEdit, so ContractEditModule should be set before
' either is called.
#Region " Option Statements "
#End Region

#Region " Imports "
Imports GalraNo.Epm.Components.AppHelper.MITAREXAppHelper
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc.MITAREXTransType
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBizModel
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.AuditEnums

#End Region

Partial Public Class MITAREXManagedCare

#Region " Class Variable Declarations "
    ' *****************************************************************************
    ' Class variable declarations
    ' *****************************************************************************

    Private meMCSourceType As eMCSourceType
    Private miCount As Integer
    Private mbReportMode As Boolean
    Private msContractID As String
    Private mbProrateInd As Boolean
    Private msPayerID As String
    Private mbSecondaryInsurance As Boolean
    Private mbSecondaryCoPayResponsibility As Boolean
    Private msChargeID As String
    Private msSourceType As String
    Private mbPatientResponsible As Boolean
    Private mbContractDefReferInd As Boolean
    Private mbContractDefAuthInd As Boolean
    Private mbContractDefCapitationInd As Boolean
    Private mbContractDefHcfaInd As Boolean
    Private mbContractDefCoPayInd As Boolean
    Private mbContractDefDeductibleInd As Boolean
    Private mbContractAutoAdjInd As Boolean
    Private mbContractPosAdjInd As Boolean
    Private msContractDesc As String
    Private msSlidingFeeDesc As String
    Private msTaxRateDesc As String
    Private msContractEffDate As String
    Private msContractExpDate As String
    Private msContractDefPercentPar As String
    Private msContractDefPercentNonpar As String
    Private msContractDefAutoAdjTransID As String
    Private msContractBlankRenderingAsPar As String
    Private mbContractCreateZeroClaimInd As Boolean
    Private msCopayOrigin As String
    Private mbCopayAllLineItems As Boolean
    Private mbAdjustAllowed As Boolean
    Private msTransferNonParBalToPatInd As String
    Private mbMultiplyCoPayByQuantity As Boolean
    Private mbAutoAdjFlag As Boolean
    Private msAutoAdjInsuredPersonID As String
    Private msAutoBatchNbr As String
    Private msAutoBatchDate As String
    Private mcAutoAdjAmt As Decimal
    Private mcAutoAdjAllowed As Decimal
    Private mbAutoAdjusted As Boolean
    Private mbAutoSlidingFee As Boolean
    Private msAutoAdjPersonPayerID As String
    Private mbAutoPatResp As Boolean
    Private mbNCAutoAdjFlag As Boolean
    Private msNCAutoAdjTransID As String
    Private mbNCBalMoved As Boolean
    Private mbNCFlagBalMovedForBilling As Boolean
    Private mbAuthorization As Boolean
    Private mbAltCPT4s As Boolean
    Private mbDefaultedDiags As Boolean
    ''' <summary>
    ''' Two-dimensional string table, indexed the same way as the other arrays loaded through
    ''' DBLoadArray.
    ''' </summary>
    Private masAltCPT4s(,) As String
    Private mbFeeScheduleCapitationInd As Boolean
    Private mbFeeScheduleHcfaInd As Boolean
    Private mbFeeScheduleReferInd As Boolean
    Private mbFeeScheduleAuthInd As Boolean
    Private msFeeScheduleEffDate As String
    Private msFeeScheduleExpDate As String
    ''' <summary>
    ''' Object-typed so that a fee schedule value can be held as Nothing when it is absent, rather
    ''' than as a number.
    ''' </summary>
    Private mvFeeScheduleAllowedAmtPar As Object
    Private mvFeeScheduleReimbursedAmtPar As Object
    Private mvFeeScheduleReimbursedAmtNonpar As Object
    Private mvFeeSchedulePercentNonpar As Object
    Private mvFeeScheduleCoPayAmt As Object
    Private myContractLineItemCopay As Byte
    Private msFeeSchedulePercentOfChargeInd As Boolean
    Private mvFeeSchedulePercentpar As String
    Private msCPT4Modifiers As String
    Private msParsedCPT4 As String
    Private msFeeScheduleBaseCPT4 As String
    Private msContractExcID As String
    Private mcTotalPatAmt As Decimal
    Private mcCoPayAmt As Decimal
    ''' <summary>
    ''' Together with mcPaidAmount and mcAdjustedAmount, this holds -99999999999.9999 when no value
    ''' is set. mcTotalPatAmt and mcCoPayAmt have no such marker and default to 0.
    ''' </summary>
    Private mcAllowedAmount As Decimal
    Private mcPaidAmount As Decimal
    Private mcAdjustedAmount As Decimal
    Private msPersonID As String
    ''' <summary>
    ''' Only ever assigned through AllowedPercent, which accepts whole values from 0 to 100 and
    ''' ignores anything else.
    ''' </summary>
    Private mvAllowedPercent As Object
    ''' <summary>
    ''' Set by ParticipatingPhysician to 8 (no contract link), 9 (exactly one link) or 0 (duplicate
    ''' links). It is left unchanged if that method fails before storing a result.
    ''' </summary>
    Private miParticipatingProvider As Short
    Private mbOverrideChargeEntryContractEdits As Boolean
    Private mbInitializeObjects As Boolean
    Private mbSuppressAlerts As Boolean
    Private mbEncounterStatus As Boolean
    Private msPracticeID As String
    Private msDefCOB1PayerID As String
    Private masErrors(,) As String
    Private miNumErrors As Short
    Private msEnableBuildLevelEdits As String
    ''' <summary>
    ''' Passed to every ProcessContEdit call in this class, so it selects which module's edit
    ''' settings apply.
    ''' </summary>
    Private meContractEditMod As ContractEditModuleConstants
    Private mbFlagSecondaryToBill As Boolean
    Private mbFlagTertiaryToBill As Boolean
    Private mbProrateEncChgMode As Boolean
    Private mobjEncounter As MITAREXEncounter
    Private mobjCharge As MITAREXCharge
    Private mobjEMRPatProcSQL As MITAREXTransTSType

    ''' <summary>
    ''' Public field rather than a property, so callers can replace it directly.
    ''' </summary>
    Public gcEventsSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings

#End Region


#Region " Properties "

    Public Property asSQLData() As String(,)
        Get
            asSQLData = masSQLData

        End Get
        Set(ByVal Value As String(,))
            masSQLData = Value
        End Set
    End Property

    Public Property iCount() As Integer
        Get
            iCount = miCount

        End Get
        Set(ByVal Value As Integer)
            miCount = Value
        End Set
    End Property

    Public Property bReportMode() As Boolean
        Get
            bReportMode = mbReportMode

        End Get
        Set(ByVal Value As Boolean)
            mbReportMode = Value
        End Set
    End Property

    Public Property EMRPatProcSQL() As MITAREXTransTSType
        Get
            EMRPatProcSQL = mobjEMRPatProcSQL

        End Get
        Set(ByVal Value As MITAREXTransTSType)
            mobjEMRPatProcSQL = Value
        End Set
    End Property


    Public Property ContractEditModule() As ContractEditModuleConstants
        Get
            ContractEditModule = meContractEditMod

        End Get
        Set(ByVal Value As ContractEditModuleConstants)
            meContractEditMod = Value
        End Set
    End Property

    Public Property ProrateEncChgMode() As Boolean
        Get
            ProrateEncChgMode = mbProrateEncChgMode
        End Get
        Set(ByVal value As Boolean)
            mbProrateEncChgMode = value
        End Set
    End Property
    Private Property PracticeID() As String
        Get
            PracticeID = msPracticeID

        End Get
        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property

    Public WriteOnly Property ChargeID() As String
        Set(ByVal Value As String)
            msChargeID = Value
        End Set
    End Property

    Public Property AdjustedAmount() As Object
        Get
            ' The getter turns the marker value back into Nothing so callers can tell "not set"
            ' apart from a real zero.
            If mcAdjustedAmount = -99999999999.9999D Then
                AdjustedAmount = Nothing
            Else
                AdjustedAmount = mcAdjustedAmount
            End If

        End Get
        Set(ByVal Value As Object)
            ' Len of Nothing or "" is 0, which stores the marker. For example, "12.50" stores
            ' 12.50, while "" clears the amount so the getter returns Nothing. Non-numeric text
            ' makes CDec throw, and the setter does not catch it.
            If Len(Value) > 0 Then
                mcAdjustedAmount = CDec(Value)
            Else
                mcAdjustedAmount = -99999999999.9999D
            End If
        End Set
    End Property

    Public Property AllowedAmount() As Object
        Get
            If mcAllowedAmount = -99999999999.9999D Then
                AllowedAmount = Nothing
            Else
                AllowedAmount = mcAllowedAmount
            End If

        End Get
        Set(ByVal Value As Object)
            ' Follows the same rules as AdjustedAmount: blank input stores the marker value, and
            ' anything else must convert to Decimal.
            If Len(Value) > 0 Then
                mcAllowedAmount = CDec(Value)
            Else
                mcAllowedAmount = -99999999999.9999D
            End If
        End Set
    End Property

    Public ReadOnly Property ContractExcID() As String
        Get
            ContractExcID = msContractExcID

        End Get
    End Property

    Public Property AllowedPercent() As Object
        Get
            ' Returns Nothing until a valid percent has been stored, because the backing field
            ' starts as Nothing.
            If Len(mvAllowedPercent) > 0 Then
                AllowedPercent = CShort(mvAllowedPercent)
            Else
                AllowedPercent = Nothing
            End If

        End Get
        Set(ByVal Value As Object)
            If Len(Value) > 0 Then
                ' Values outside 0 to 100 are dropped silently and the previous percent is kept.
                ' For example, 150 leaves the old value in place. CShort rounds fractions, so 12.5
                ' is stored as 12.
                If (CShort(Value) >= 0 And CShort(Value) <= 100) Then
                    mvAllowedPercent = CShort(Value)
                End If
            End If
        End Set
    End Property

    Public Property Charge() As MITAREXCharge
        Get
            Charge = mobjCharge

        End Get
        Set(ByVal Value As MITAREXCharge)
            ' Releasing the old reference before assigning gives the same end result as a direct
            ' assignment: the field ends up holding Value, even when Value is Nothing.
            If mobjCharge Is Nothing = False Then 'HACKISH
                mobjCharge = Nothing
            End If
            mobjCharge = Value
        End Set
    End Property

    Public Property Encounter() As MITAREXEncounter
        Get
            Encounter = mobjEncounter

        End Get
        Set(ByVal Value As MITAREXEncounter)
            ' Same replacement pattern as Charge: the old encounter reference is dropped and Value
            ' is stored.
            If mobjEncounter Is Nothing = False Then 'HACKISH
                mobjEncounter = Nothing
            End If
            mobjEncounter = Value
        End Set
    End Property

    Public Property ContractID() As String
        Get
            ContractID = msContractID

        End Get
        Set(ByVal Value As String)
            msContractID = Value
        End Set
    End Property

    Public Property CoPayAmt() As Decimal
        Get
            CoPayAmt = mcCoPayAmt

        End Get
        Set(ByVal Value As Decimal)
            mcCoPayAmt = Value
        End Set
    End Property

    Public Property PersonID() As String
        Get
            PersonID = msPersonID

        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    Public Property PaidAmount() As Object
        Get
            If mcPaidAmount = -99999999999.9999D Then
                PaidAmount = Nothing
            Else
                PaidAmount = mcPaidAmount
            End If

        End Get
        Set(ByVal Value As Object)
            ' Follows the same blank-to-marker rule as AdjustedAmount and AllowedAmount.
            If Len(Value) > 0 Then
                mcPaidAmount = CDec(Value)
            Else
                mcPaidAmount = -99999999999.9999D
            End If
        End Set
    End Property

    Public Property PayerID() As String
        Get
            PayerID = msPayerID

        End Get
        Set(ByVal Value As String)
            msPayerID = Value
        End Set
    End Property

    Public Property SourceType() As String
        Get
            SourceType = msSourceType

        End Get
        Set(ByVal Value As String)
            msSourceType = Value
        End Set
    End Property

    Public Property SuppressAlerts() As Boolean
        Get
            SuppressAlerts = mbSuppressAlerts

        End Get
        Set(ByVal Value As Boolean)
            mbSuppressAlerts = Value
        End Set
    End Property

    Public Property TotalPatAmt() As Decimal
        Get
            TotalPatAmt = mcTotalPatAmt

        End Get
        Set(ByVal Value As Decimal)
            mcTotalPatAmt = Value
        End Set
    End Property

    Public Property MCSourceType() As eMCSourceType
        Get
            MCSourceType = meMCSourceType
        End Get
        Set(ByVal Value As eMCSourceType)
            meMCSourceType = Value
        End Set
    End Property

    Public Property EnableBuildLevelEdits() As String
        Get
            EnableBuildLevelEdits = msEnableBuildLevelEdits
        End Get
        Set(ByVal Value As String)
            msEnableBuildLevelEdits = Value
        End Set
    End Property

    Public WriteOnly Property AutoSlidingFee() As Boolean
        Set(ByVal Value As Boolean)
            mbAutoSlidingFee = Value
        End Set
    End Property


    Public WriteOnly Property SlidingFeeDesc() As String
        Set(ByVal Value As String)
            msSlidingFeeDesc = Value
        End Set
    End Property

    Public WriteOnly Property TaxRateDesc() As String
        Set(ByVal Value As String)
            msTaxRateDesc = Value
        End Set
    End Property


    Public WriteOnly Property RunInitializeObjects() As Boolean
        Set(ByVal Value As Boolean)
            mbInitializeObjects = Value
        End Set
    End Property

    Private Property ParticipatingProvider() As Short
        Get
            ParticipatingProvider = miParticipatingProvider
        End Get
        Set(ByVal Value As Short)
            miParticipatingProvider = Value
        End Set
    End Property


    Public Property OverrideChargeEntryContractEdits() As Boolean
        Get
            OverrideChargeEntryContractEdits = mbOverrideChargeEntryContractEdits

        End Get
        Set(ByVal Value As Boolean)
            mbOverrideChargeEntryContractEdits = Value
        End Set
    End Property

    Public Property TransferNonParBalance() As String
        Get
            TransferNonParBalance = msTransferNonParBalToPatInd

        End Get
        Set(ByVal Value As String)
            ' Trim(Value) compared with Nothing is true for Nothing, "" and whitespace-only input,
            ' and all of these store "N". Any other input is stored untrimmed, so " Y" is kept as
            ' " Y". IIf evaluates both branches before choosing one.
            msTransferNonParBalToPatInd = IIf(Trim(Value) <> Nothing, Value, "N")
        End Set
    End Property

    Public Property EncChgMode() As Boolean
        Get
            EncChgMode = mbEncChgMode

        End Get
        Set(ByVal Value As Boolean)
            mbEncChgMode = Value
        End Set
    End Property

    Public Property EncChgModeCopay() As Boolean
        Get
            EncChgModeCopay = mbEncChgModeCopay

        End Get
        Set(ByVal Value As Boolean)
            mbEncChgModeCopay = Value
        End Set
    End Property

#End Region


#Region " Private Methods "
    ' *****************************************************************************
    ' Subroutine:	DetermineNewReimbursed ()
    '
    ' Description:	Determine the Value of the new Reimbursed field, given the 
    '               nature of the contract's reimbursed field.
    '
    ' Parms:		sContractReimbursed - Current Reimbursed Value taken from the 
    '                           contract.
    '
    ' Returns:	    bDetermineNewReimbursed - Boolean Yes/No value indicating
    '                           whether the new reimbursed field should be 
    '                           calculated using the Percent or the Amount 
    '                           field ( false for percent, true for amount)
    ' Revisions:	
    '
    ' *****************************************************************************
    Private Function DetermineNewReimbursed(ByVal sContractReimbursed As String) As Boolean

        ' Any error, such as CDec failing on non-numeric text, jumps to L1. The error is logged
        ' there and the function returns its default of False, which means "use percent".
        On Error GoTo L1

        ' A Nothing or empty string compares equal to Nothing here, so a missing contract value
        ' means the percent field is used.
        If sContractReimbursed = Nothing Then
            DetermineNewReimbursed = False
            Exit Function
        Else
            If sContractReimbursed <> Nothing Then
                ' A zero amount also means the percent field is used. For example, "0.00" gives
                ' False and "25" gives True, meaning the amount field is used.
                If CDec(sContractReimbursed) = 0 Then
                    DetermineNewReimbursed = False
                Else
                    DetermineNewReimbursed = True
                End If
            End If
        End If


L0:
        Exit Function

L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DetermineNewReimbursed")
        ' Appends to the shared gsErrorMessage text so that callers can show every accumulated
        ' failure together.
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".DetermineNewReimbursed"

        GoTo L0

    End Function

    ' *****************************************************************************
    ' Subroutine:	DetermineExceptionField ()
    '
    ' Description:	Find out whether the Exception amount or percent was used.
    '			
    ' Parms:		vExcAmt - Exception Amount		- Variant value
    '				vExcPercent - Exception percent - variant value
    ' Returns:		bDetermineExceptionField - Boolean value indicating whether the exception
    '				percent or amount field is populated.
    ' Revisions:	
    ' *****************************************************************************
    Private Function DetermineExceptionField(ByVal vExcAmt As Object, ByVal vExcPercent As Object) As Boolean

        On Error GoTo L1

        ' The blank-amount check comes first, so when both values are blank the result is False
        ' (percent).
        If Trim(vExcAmt) = Nothing Then
            DetermineExceptionField = False
            Exit Function
        ElseIf Trim(vExcPercent) = Nothing Then
            DetermineExceptionField = True
            Exit Function
        End If

        ' These checks compare Object values at run time. An amount of 0 with a positive percent
        ' selects the percent, and a percent of 0 with a positive amount selects the amount.
        If (vExcAmt = 0 And vExcPercent > 0) Then
            DetermineExceptionField = False
            Exit Function
        End If

        If (vExcPercent = 0 And vExcAmt > 0) Then
            DetermineExceptionField = True
            Exit Function
        End If

        ' Every remaining case falls back to the amount. For example, amount 10 with percent 5
        ' gives True, and so do both values being zero.
        DetermineExceptionField = True



L0:
        Exit Function

L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DetermineExceptionField")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".DetermineExceptionField"
        GoTo L0

    End Function

    ' *****************************************************************************
    ' Subroutine:	ParticipatingPhysician ()
    '
    ' Description:	Check to see that the given physician is a participating physician with the org.
    '
    ' Parms:		RenderingID - RendrngID
    '
    ' Returns:		ParticipatingPhysician - int value
    ' Revisions:	
    ' *****************************************************************************
    Private Function ParticipatingPhysician(ByVal sRenderingID As String) As Short
        ' On failure the method skips storing ParticipatingProvider and returns whatever iRetVal
        ' holds at that point, which is -1 if the failure came before any row-count branch.
        On Error GoTo L1

        Dim asContractLinks(,) As String = Nothing

        Dim iRetVal As Short = -1

        Dim objTrans As New MITAREXTransType
        With objTrans
            .Trans = "SELECT"
            .Table = "contract_links"
            .Columns = "contract_id"
            ' Single quotes in each ID are doubled so that the value stays inside its SQL string
            ' literal.
            .Where = "WHERE practice_id = '" & Replace(PracticeID, "'", "''") & "' "
            .Where = .Where & "AND contract_id = '" & Replace(msContractID, "'", "''") & "' "
            .Where = .Where & "AND payer_id = '" & Replace(msPayerID, "'", "''") & "' "
            ' A blank rendering ID matches only links whose provider_id is NULL, so a
            ' contract-level link without a provider can count as participation.
            If Len(Trim(sRenderingID)) > 0 Then
                .Where = .Where & "AND provider_id = '" & Replace(sRenderingID, "'", "''") & "' "
            Else
                .Where = .Where & "AND provider_id IS NULL "
            End If
        End With
        Dim lRows As Integer
        Dim iRes As Short

        Dim iRetValue As Short
        Dim iProcessRet As Short
        ' DBLoadArray fills asContractLinks and sets lRows to the number of matching links, and
        ' that count alone decides the outcome.
        iProcessRet = gcMisc.Process(gcODBC.DBLoadArray(objTrans, asContractLinks, iRes, lRows, Nothing))
        If lRows = 0 Then
            ' iRetVal is the value returned and iRetValue is the value stored. They differ only
            ' when the non-participating edit is flagged as a contract error: the method then
            ' returns 0 while ParticipatingProvider still records 8.
            iRetVal = 8
            iRetValue = 8
            Dim bIsContractError, bSuppressMode As Boolean
            Dim icontracteditid As Integer
            ProcessContEdit(ContractEditIDConstants.mmContractEditIDNonParProv, meContractEditMod, icontracteditid, bIsContractError, bSuppressMode)
            ' The appointment error is added only when ProcessContEdit reports suppress mode.
            ' Whether this also blocks processing depends on bIsContractError.
            If bSuppressMode Then
                Call AddApptError(1, "The rendering physician is not a participating provider of this contract.", "Non-Participating Provider", icontracteditid)
            End If
            If bIsContractError Then
                iRetVal = 0
            End If
        ElseIf lRows = 1 Then
            ' The provider must be a participating physician, continue
            ' Nothing necessary
            iRetVal = 9
            iRetValue = 9
        ElseIf lRows > 1 Then
            ' Duplicate links are reported through AddError and also appended to gsErrorMessage,
            ' and the method returns 0.
            AddError(0, "Database issue: " & lRows & " duplicate entries exist in contract_links for ContractID:" & msContractID & ", PayerID:" & msPayerID & ", and RenderingID:" & sRenderingID & "!!!  Please contact Technical Support.", 0)
            gsErrorMessage = gsErrorMessage & vbCrLf & "Database issue: " & lRows & " duplicate entries exist in contract_links for ContractID:" & msContractID & ", PayerID:" & msPayerID & ", and RenderingID:" & sRenderingID & "!!!  Please contact Technical Support."
            iRetVal = 0
            iRetValue = 0
        End If
        ' The stored code lets other members read the outcome without running the query again.
        ParticipatingProvider = iRetValue
L0:
        ' The success path falls through to L0 as well, so this cleanup and the return run on both
        ' the normal path and the error path.
        objTrans = Nothing
        asContractLinks = Nothing
        Return iRetVal
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ParticipatingPhysician")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".ParticipatingPhysician"
        GoTo L0
    End Function

#End Region

#Region " Public Methods "

#Region " IsExempt "


#End Region
    Public Function CheckPersonPayerInfo(ByVal sPayerID As String, ByVal sPersonID As String, ByRef bAuth As Boolean, ByVal sPersonPayerID As String) As Boolean
        ' *****************************************************************************
        ' Subroutine:		CheckPersonPayerInfo ()

        ' Description:	Checks the person payer record for the notify, verify and precertify
        '					flags
        ' Parms:		sPayerID - String Value
        '				sPersonID - String Value
        ' Returns:		Boolean - True if exactly one active person payer record was found
        ' *****************************************************************************

        Dim asPayer(,) As String = Nothing 'Array of person payer data
        ' Reset at the start so the caller's variable is always overwritten. It becomes True only
        ' when the single matching record has precert_ind set to 'Y'.
        bAuth = False
        Dim iRes As Short
        Dim lRowCount As Integer
        Dim iRetVal As Short

        Dim bIsContractError, bSuppressMode As Boolean
        Dim iContractEditID As Integer

        'Build the SQL Expression 
        Dim tSQLQueryType As New MITAREXTransType
        ' The practice preference chooses between joining practice_payers_person and reading
        ' person_payer alone. The join filters by gcMisc.PracticeID, not by this object's
        ' PracticeID.
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.AddPayersToPerson, False)) Then
            With tSQLQueryType
                .Trans = "SELECT"
                .Table = "practice_payers_person ppp, person_payer pp"
                ' Both queries select columns in the same order (notify, verify, precert, payer
                ' name), so asPayer(1..4, 1) means the same thing whichever branch ran.
                .Columns = "ppp.notify_ind, ppp.verify_ind, ppp.precert_ind, pp.payer_name"
                .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & _
                                    "AND ppp.person_payer_id = '" & Replace(sPersonPayerID, "'", "''") & "' " & _
                                    "AND ppp.person_payer_id = pp.person_payer_id " & _
                                    "AND pp.active_ind = 'Y' " & _
                                    "AND (pp.policy_eff_date IS NULL OR pp.policy_eff_date = '' OR pp.policy_eff_date <= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "') " & _
                                    "AND (pp.policy_exp_date IS NULL OR pp.policy_exp_date = '' OR pp.policy_exp_date >= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "') "
            End With
        Else
            With tSQLQueryType
                .Trans = "SELECT"
                .Table = "person_payer"
                .Columns = "notify_ind, verify_ind, precert_ind, payer_name"
                .Where = "WHERE person_payer_id = '" & Replace(sPersonPayerID, "'", "''") & "' " & _
                                                       "AND active_ind = 'Y' " & _
                                                       "AND (policy_eff_date IS NULL OR policy_eff_date = '' OR policy_eff_date <= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "') " & _
                                                       "AND (policy_exp_date IS NULL OR policy_exp_date = '' OR policy_exp_date >= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "') "
            End With
        End If
        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(tSQLQueryType, asPayer, iRes, lRowCount, Nothing))
        ' No active record gives False and raises no edits.
        If lRowCount = 0 Then
            CheckPersonPayerInfo = False
        ElseIf lRowCount = 1 Then
            CheckPersonPayerInfo = True
            ' The person payer record is loaded correctly and has one record
            If asPayer(1, 1) = "Y" Then 'notify
                ' iContractEditID, bIsContractError and bSuppressMode are reused across the three
                ' flag checks, and each ProcessContEdit call overwrites them. Here only
                ' bSuppressMode decides whether an appointment error is added.
                ProcessContEdit(ContractEditIDConstants.mmContractEditIDPayReqNotif, meContractEditMod, iContractEditID, bIsContractError, bSuppressMode)
                If bSuppressMode Then
                    Call AddApptError(1, "The payer " & Trim(asPayer(4, 1)) & " requires notification.", "Notification Required", iContractEditID)
                End If
            End If
            If asPayer(2, 1) = "Y" Then 'verification required
                ProcessContEdit(ContractEditIDConstants.mmContractEditIDPayReqVerif, meContractEditMod, iContractEditID, bIsContractError, bSuppressMode)
                If bSuppressMode Then
                    Call AddApptError(1, "The payer " & Trim(asPayer(4, 1)) & " requires verification.", "Verification Required", iContractEditID)
                End If
            End If
            If asPayer(3, 1) = "Y" Then 'precert
                ' bAuth is set from the precert flag alone, whether or not the authorization edit
                ' adds an error.
                bAuth = True

                ProcessContEdit(ContractEditIDConstants.mmContractEditIDPayReqAuth, meContractEditMod, iContractEditID, bIsContractError, bSuppressMode)
                If bSuppressMode Then
                    Call AddApptError(1, "The payer " & Trim(asPayer(4, 1)) & " requires authorization.", "Authorization Required", iContractEditID)
                End If
            End If
        ElseIf lRowCount > 1 Then
            ' More than one active record counts as a failure. sPayerID and sPersonID are used
            ' only in this message, because the query filters on sPersonPayerID.
            CheckPersonPayerInfo = False
            ' The person payer query returned more than one record
            Call AddApptError(0, "Database issue: " & lRowCount & " duplicate entries exist in person_payer for person_id:" & sPersonID & " and PayerID:" & sPayerID & "!!!  Please contact Technical Support.", "Appointment Scheduling", 0)

        End If 'If lRowCount = 0
        ' The method has no error handler, so a database or indexing failure propagates to the
        ' caller and these lines are skipped.
        tSQLQueryType = Nothing
        asPayer = Nothing
    End Function

#End Region

End Class
