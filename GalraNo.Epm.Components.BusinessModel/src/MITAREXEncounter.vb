' Holds one patient encounter in memory and links it to its charges, diagnoses, payers,
' transactions and the pending charges that come from appointments, EHR procedures or an external
' interface. Scalar properties mostly trim and store values, while several child collections are
' created on first read and released through Destroy, which Clear and the constructor run before
' resetting defaults. Read-only totals walk Charges or Transactions, and other properties query
' the database through the global gcODBC and gcMisc helpers, caching the unapplied amount and
' three pending-approval flags in fields. The pending-charge routines prompt the user unless
' gcMisc.SilentMode is on, post charges through MITAREXManagedCare, flag patient_encounter and
' restore the session closing date saved on entry.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Shared.Licensing.License
Imports System.Linq
Imports System.Data
Imports GalraNo.Data
Imports GalraNo.Core

''' <summary>
''' An encounter keeps its state in the private fields below. Destroy is the routine that calls
''' Destroy on each child collection before dropping it, so callers tear an encounter down with
''' Destroy or Clear. Parent is typed Object and read late-bound, for example Parent.PersonID in
''' EditDefaultedCharges, which Option Strict Off permits.
''' </summary>
Public Class MITAREXEncounter
    ''' <summary>
    ''' Declared WithEvents so the Change and Refresh events of the diagnoses collection reach the
    ''' two handlers near the end of the class, which re-raise them as DiagnosisChange and
    ''' DiagnosisRefresh; assigning a new collection through the Diagnoses setter moves the
    ''' subscription to that collection.
    ''' </summary>
    Private WithEvents mobjDiagnoses As MITAREXDiagnoses
    ''' <summary>
    ''' Carries the ICD9 code and index exactly as the diagnoses collection reported them.
    ''' </summary>
    Public Event DiagnosisChange(ByVal ICD9Code As String, ByVal iIndex As Short)
    Public Event DiagnosisRefresh()

    Private mbPreListed As Boolean
    Private mbProrate As Boolean
    Private msID As String
    Private msEncounterNbr As String
    Private msExternalID As String
    Private msPersonID As String
    Private msRenderingID As String
    Private msRenderingName As String
    Private msReferringID As String
    Private msReferringName As String
    Private msLocationID As String
    Private msLocationName As String
    Private msLocationPOS As String
    Private msAuthorization As String
    Private msTimeStamp As String
    Private miIndex As Short
    Private mdtDateTime As Date
    Private mdtPreListDate As Date
    ''' <summary>
    ''' The Status setter stores only its six listed statuses here; DBStatus and StatusDescription
    ''' translate this value into a one-letter database code and a display label.
    ''' </summary>
    Private menumStatus As MITAREXBusinessEnums.EncounterStatusConstants
    Private mbReinstate As Boolean
    ''' <summary>
    ''' Stays Nothing until UnappliedAmount runs its query or a caller assigns a value; being an
    ''' Object lets an absent sum stay distinct from zero.
    ''' </summary>
    Private mvUnappliedAmount As Object
    Private mbBudgeted As Boolean
    Private mbDefaultChargesPrompted As Boolean
    ''' <summary>
    ''' When True, the next read of UnappliedAmount queries the database and then clears this flag;
    ''' InitializeProperties sets it, so the first read after construction or Clear always queries.
    ''' </summary>
    Private mbForceUnappAmtSql As Boolean
    Private mbUB92Encounter As Boolean
    Private mbEMRChargesPrompted As Boolean
    Private mbExtChargeConflict As Boolean
    Private mbExtChargesPrompted As Boolean
    Private msCaseMgtCaseID As String
    Private msPatRespDate As String
    Private msCaseMgtCaseNum As String
    Private msCaseMgtCaseDesc As String
    Private msFacLocID As String
    Private msFacLocPOS As String
    Private msCurrentBatchDate As String
    Private msCurrentBatchNbr As String
    Private mbTaxRateInd As Boolean
    Private mbSourceTaxRateInd As Boolean
    Private mbRentalInd As Boolean
    ''' <summary>
    ''' The approval fields come in three sets (any, encounter, transaction), each with a cached
    ''' indicator, a loaded flag and the encounter ID the cached value was read for; the three
    ''' pending-approval properties fill and read them.
    ''' </summary>
    Private mbAnyApprovalInd As Boolean
    Private mbEncChgApprovalInd As Boolean
    Private mbEncApprovalLoad As Boolean
    Private mbAnyApprovalLoad As Boolean
    Private mbAnyApprovalEncID As String
    Private mbEncApprovalEncID As String
    Private mbTransApprovalLoad As Boolean
    Private mbTransApprovalEncID As String
    Private mbTransApprovalInd As Boolean
    Private msMDAProviderID As String
    ''' <summary>
    ''' Plain stores for receivable amounts assigned by callers; this class does not compute them.
    ''' </summary>
    Private msARLoad As Decimal
    Private msARSave As Decimal
    Private msARNetChange As Decimal

    Public Property FacilityLocationID() As String
        Get
            FacilityLocationID = msFacLocID
        End Get
        Set(ByVal Value As String)
            msFacLocID = Value
        End Set
    End Property

    Public Property FacilityLocationPOS() As String
        Get
            FacilityLocationPOS = msFacLocPOS
        End Get
        Set(ByVal Value As String)
            msFacLocPOS = Value
        End Set
    End Property

    Private mbReapplyDiscount As Boolean = False
    Public Property ReapplyDiscount() As Boolean
        Get
            ReapplyDiscount = mbReapplyDiscount
        End Get
        Set(ByVal Value As Boolean)
            mbReapplyDiscount = Value
        End Set
    End Property

    ''' <summary>
    ''' Anesthesia code values; each setter trims the text before storing it.
    ''' </summary>
    Private mbAnesTypesCd As String
    Private mbAnesPhysicalStatusCd As String
    Private mbAnesMedicalDirCd As String
    Private mbAnesExemptEnc As String
    Private mbAnesPresentInduction As String

    ''' <summary>
    ''' Set True at the end of Destroy and False at the end of Clear, so Class_Terminate_Renamed
    ''' skips a second Destroy once the encounter has already been torn down.
    ''' </summary>
    Private mbDestroy As Boolean

    ''' <summary>
    ''' Reads the practice preference for future charges with False as fallback; when gcODBC is
    ''' Nothing it reports through gcMisc.MMErrorMsg and the property returns the Boolean default,
    ''' False.
    ''' </summary>
    Public ReadOnly Property AllowFutureCharge() As Boolean
        Get
            If gcODBC IsNot Nothing Then
                AllowFutureCharge = gcODBC.GetPracticePref(PreferenceKeyID.NGPreferenceIDTaskAllowFutureCharges, False)
            Else
                gcMisc.MMErrorMsg(Err, TypeName(Me), ".AllowFutureCharge")
            End If
        End Get
    End Property

    Public Property Authorization() As String
        Get
            Authorization = msAuthorization
        End Get
        Set(ByVal Value As String)
            msAuthorization = Trim(Value)
        End Set
    End Property

    Private mobjBudget As MITAREXBudget
    Public Property Budget() As MITAREXBudget
        Get
            Budget = mobjBudget
        End Get
        Set(ByVal Value As MITAREXBudget)
            mobjBudget = Value
        End Set
    End Property


    Public Property Budgeted() As Boolean
        Get
            Budgeted = mbBudgeted
        End Get
        Set(ByVal Value As Boolean)
            mbBudgeted = Value
        End Set
    End Property

    ''' <summary>
    ''' Created on the first read of Charges with its Parent pointing back at this encounter, so the
    ''' totals below can loop over Charges without a Nothing check unless a caller has explicitly
    ''' assigned Nothing.
    ''' </summary>
    Private mobjCharges As MITAREXCharges
    Public Property Charges() As MITAREXCharges
        Get
            If mobjCharges Is Nothing Then
                mobjCharges = New MITAREXCharges
                mobjCharges.Parent = Me
            End If
            Charges = mobjCharges
        End Get
        Set(ByVal Value As MITAREXCharges)
            mobjCharges = Value
        End Set
    End Property

    Private mobjCurrentPayer As MITAREXPayer
    Public Property CurrentPayer() As MITAREXPayer
        Get
            CurrentPayer = mobjCurrentPayer
        End Get
        Set(ByVal Value As MITAREXPayer)
            ' A current payer may be chosen only once Payers holds at least one payer; otherwise
            ' run-time error 380 is raised with this class name as source and the previous current
            ' payer stays in place. The value is not checked for membership in Payers.
            If Payers IsNot Nothing Then
                If Payers.Count > 0 Then
                    mobjCurrentPayer = Value
                Else
                    Err.Raise(380, TypeName(Me), ".CurrentPayer")
                End If
            Else
                Err.Raise(380, TypeName(Me), ".CurrentPayer")
            End If
        End Set
    End Property

    Private mobjCurrentCharge As MITAREXCharge
    Public Property CurrentCharge() As MITAREXCharge
        Get
            CurrentCharge = mobjCurrentCharge
        End Get
        Set(ByVal Value As MITAREXCharge)
            ' Same rule as CurrentPayer: error 380 when there are no charges. Because the Charges
            ' getter creates an empty collection on demand, the zero-count branch is the one that
            ' normally fires.
            If Charges IsNot Nothing Then
                If Charges.Count > 0 Then
                    mobjCurrentCharge = Value
                Else
                    Err.Raise(380, TypeName(Me), ".CurrentCharge")
                End If
            Else
                Err.Raise(380, TypeName(Me), ".CurrentCharge")
            End If
        End Set
    End Property

    Private mobjCurrentTransaction As MITAREXTransaction
    Public Property CurrentTransaction() As MITAREXTransaction
        Get
            CurrentTransaction = mobjCurrentTransaction
        End Get
        Set(ByVal Value As MITAREXTransaction)
            ' Same rule again for transactions, relying on the Transactions getter creating an
            ' empty collection on demand.
            If Transactions IsNot Nothing Then
                If Transactions.Count > 0 Then
                    mobjCurrentTransaction = Value
                Else
                    Err.Raise(380, TypeName(Me), ".CurrentTransaction")
                End If
            Else
                Err.Raise(380, TypeName(Me), ".CurrentTransaction")
            End If
        End Set
    End Property

    Public Property CurrentBatchDate() As String
        Get
            CurrentBatchDate = msCurrentBatchDate
        End Get
        Set(ByVal Value As String)
            ' Normalises any date text to the eight-character yyyymmdd form through VB6.Format;
            ' the getter returns that stored text unchanged.
            msCurrentBatchDate = VB6.Format(Value, "yyyymmdd")
        End Set
    End Property

    Public Property CurrentBatchNbr() As String
        Get
            CurrentBatchNbr = msCurrentBatchNbr
        End Get
        Set(ByVal Value As String)
            ' Left-pads the batch number with zeros to four characters: "7" becomes "0007", "42"
            ' becomes "0042", "315" becomes "0315"; an empty value or one of four or more
            ' characters is stored as given.
            If Len(Value) = 1 Then
                msCurrentBatchNbr = "000" & Value
            ElseIf Len(Value) = 2 Then
                msCurrentBatchNbr = "00" & Value
            ElseIf Len(Value) = 3 Then
                msCurrentBatchNbr = "0" & Value
            Else
                msCurrentBatchNbr = Value
            End If
        End Set
    End Property

    Public Property DateTime() As Date
        Get
            DateTime = mdtDateTime
        End Get
        Set(ByVal Value As Date)
            ' Errors go to ErrorHandler, which logs through MMErrorMsg, appends the description to
            ' the global gsErrorMessage and jumps back; both the normal and the error path end at
            ' Proc_Exit, which calls gcMisc.ReRaiseError before leaving.
            On Error GoTo ErrorHandler
            mdtDateTime = Value

Proc_Exit:
            gcMisc.ReRaiseError()
            Exit Property

ErrorHandler:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "DateTime")
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":" & "  " & TypeName(Me) & ".DateTime"
            GoTo Proc_Exit
        End Set
    End Property

    Public ReadOnly Property DBSourceKeyType() As String
        Get
            ' The "V" source type matches the source_type = 'V' filters in the queries this class
            ' builds against the transactions and charges tables.
            DBSourceKeyType = "V"
        End Get
    End Property

    Private mobjDefaultedCharges As MITAREXCharges
    Public Property DefaultedCharges() As MITAREXCharges
        Get
            DefaultedCharges = mobjDefaultedCharges
        End Get
        Set(ByVal Value As MITAREXCharges)
            ' An existing defaulted-charges collection is destroyed before the new value is
            ' stored.
            If mobjDefaultedCharges IsNot Nothing Then
                Call DefaultedCharges.Destroy()
            Else
                mobjDefaultedCharges = New MITAREXCharges
            End If
            mobjDefaultedCharges = Value
        End Set
    End Property

    Public Property Diagnoses() As MITAREXDiagnoses
        Get
            ' Created on first read, so callers always get a collection back unless Nothing was
            ' assigned.
            If mobjDiagnoses Is Nothing Then
                mobjDiagnoses = New MITAREXDiagnoses
            End If
            Diagnoses = mobjDiagnoses
        End Get
        Set(ByVal Value As MITAREXDiagnoses)
            ' Stamps this encounter as the Parent of every diagnosis in the new collection so each
            ' diagnosis can reach back to it.
            mobjDiagnoses = Value
            Dim objDiagnosis As MITAREXDiagnosis
            For Each objDiagnosis In mobjDiagnoses
                objDiagnosis.Parent = Me
            Next
            objDiagnosis = Nothing
        End Set
    End Property

    ''' <summary>
    ''' The backing field is an Object while the property is typed _IGuarantor; Option Strict Off
    ''' lets the getter convert it implicitly.
    ''' </summary>
    Private mobjGuarantor As Object
    Public Property Guarantor() As _IGuarantor
        Get
            Guarantor = mobjGuarantor
        End Get
        Set(ByVal Value As _IGuarantor)
            mobjGuarantor = Value
        End Set
    End Property

    Public Property EncounterID() As String
        Get
            EncounterID = msID
        End Get
        Set(ByVal Value As String)
            msID = Trim(Value)
        End Set
    End Property

    Public Property EncounterNbr() As String
        Get
            EncounterNbr = msEncounterNbr
        End Get
        Set(ByVal Value As String)
            msEncounterNbr = Trim(Value)
        End Set
    End Property

    Public Property ExternalID() As String
        Get
            ExternalID = msExternalID
        End Get
        Set(ByVal Value As String)
            msExternalID = Trim(Value)
        End Set
    End Property

    Public Property Index() As Short
        Get
            Index = miIndex
        End Get
        Set(ByVal Value As Short)
            miIndex = Value
        End Set
    End Property

    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Trim(Value)
        End Set
    End Property

    Public Property LocationID() As String
        Get
            LocationID = msLocationID
        End Get
        Set(ByVal Value As String)
            msLocationID = Trim(Value)
        End Set
    End Property

    Public Property LocationPOS() As String
        Get
            LocationPOS = msLocationPOS
        End Get
        Set(ByVal Value As String)
            msLocationPOS = Value
        End Set
    End Property

    Public Property LocationName() As String
        Get
            LocationName = msLocationName
        End Get
        Set(ByVal Value As String)
            msLocationName = Trim(Value)
        End Set
    End Property

    Public ReadOnly Property MaxDiagnoses() As Short
        Get
            ' A fixed bound reported to callers; nothing in this class enforces it when diagnoses
            ' are added.
            MaxDiagnoses = 99
        End Get
    End Property

    Public ReadOnly Property PracticeID() As String
        Get
            ' Returns an empty string instead of failing when the global gcMisc helper has not
            ' been set up.
            If gcMisc IsNot Nothing Then
                PracticeID = gcMisc.PracticeID
            Else
                PracticeID = String.Empty
            End If
        End Get
    End Property

    Public Property PreListDate() As String
        Get
            ' Returns yyyymmdd text for a set date and an empty string when the field holds the
            ' mmEmptyDate sentinel that InitializeProperties stores.
            If mdtPreListDate <> mmEmptyDate Then
                PreListDate = VB6.Format(mdtPreListDate, "yyyymmdd")
            Else
                PreListDate = String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrorHandler
            ' The string is converted to Date implicitly under Option Strict Off; text that cannot
            ' be read as a date raises a conversion error that ErrorHandler logs, leaving the
            ' previous date in place.
            mdtPreListDate = Value

Proc_Exit:
            gcMisc.ReRaiseError()
            Exit Property

ErrorHandler:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "PreListDate")
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":" & "  " & TypeName(Me) & ".PreListDate"
            GoTo Proc_Exit
        End Set
    End Property

    Public Property Prorate() As Boolean
        Get
            Prorate = mbProrate
        End Get
        Set(ByVal Value As Boolean)
            mbProrate = Value
        End Set
    End Property

    Public Property PreListed() As Boolean
        Get
            PreListed = mbPreListed
        End Get
        Set(ByVal Value As Boolean)
            mbPreListed = Value
        End Set
    End Property

    ''' <summary>
    ''' Created by InstantiateObjects on construction and on every Clear, and released at
    ''' termination; being read-only, callers add items to it rather than replace it.
    ''' </summary>
    Private mcolProperties As Collection
    Public ReadOnly Property Properties() As Collection
        Get
            Properties = mcolProperties
        End Get
    End Property

    Private mobjAccount As MITAREXAccount
    Public Property Account() As MITAREXAccount
        Get
            Account = mobjAccount
        End Get
        Set(ByVal Value As MITAREXAccount)
            mobjAccount = Value
        End Set
    End Property

    Private mobjParent As Object
    ''' <summary>
    ''' Late-bound reference to the owning object; the pending-charge routines read PersonID from
    ''' it.
    ''' </summary>
    Public Property Parent() As Object
        Get
            Parent = mobjParent
        End Get
        Set(ByVal Value As Object)
            mobjParent = Value
        End Set
    End Property

    Private mobjPayers As MITAREXPayers
    Public Property Payers() As MITAREXPayers
        Get
            ' Created on first read; the setter below destroys any existing payers collection
            ' before storing the new one.
            If mobjPayers Is Nothing Then
                mobjPayers = New MITAREXPayers
            End If
            Payers = mobjPayers
        End Get
        Set(ByVal Value As MITAREXPayers)
            If mobjPayers IsNot Nothing Then
                Call Payers.Destroy()
            Else
                mobjPayers = New MITAREXPayers
            End If
            mobjPayers = Value
        End Set
    End Property

    Public Property RenderingID() As String
        Get
            RenderingID = msRenderingID
        End Get
        Set(ByVal Value As String)
            msRenderingID = Trim(Value)
        End Set
    End Property

    Public Property RenderingName() As String
        Get
            RenderingName = msRenderingName
        End Get
        Set(ByVal Value As String)
            msRenderingName = Trim(Value)
        End Set
    End Property

    Public Property ReferringID() As String
        Get
            ReferringID = msReferringID
        End Get
        Set(ByVal Value As String)
            msReferringID = Trim(Value)
        End Set
    End Property

    Public Property ReferringName() As String
        Get
            ReferringName = msReferringName
        End Get
        Set(ByVal Value As String)
            msReferringName = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Same "V" key type as DBSourceKeyType.
    ''' </summary>
    Public ReadOnly Property SQLKeyType() As String
        Get
            SQLKeyType = "V"
        End Get
    End Property

    Public Property MDAProviderId() As String
        Get
            MDAProviderId = msMDAProviderID
        End Get
        Set(ByVal Value As String)
            msMDAProviderID = Trim(Value)
        End Set
    End Property

    Public ReadOnly Property DBStatus() As String
        Get
            ' Maps statuses to one-letter codes: Billed "B", Unbilled "U", Rebilled "R", Bad Debt
            ' "A", History "H", In Progress "I"; any other value yields an empty string.
            Select Case menumStatus
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBilled
                    DBStatus = "B"
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusUnbilled
                    DBStatus = "U"
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusRebilled
                    DBStatus = "R"
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBadDebt
                    DBStatus = "A"
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusHistory
                    DBStatus = "H"
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress
                    DBStatus = "I"
                Case Else
                    DBStatus = String.Empty
            End Select
        End Get
    End Property

    Public ReadOnly Property StatusDescription() As String
        Get
            ' Display labels for the same six statuses; Rebilled is shown as "Rebill".
            Select Case menumStatus
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBilled
                    StatusDescription = "Billed"
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusUnbilled
                    StatusDescription = "Unbilled"
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusRebilled
                    StatusDescription = "Rebill"
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBadDebt
                    StatusDescription = "Bad Debt"
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusHistory
                    StatusDescription = "History"
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress
                    StatusDescription = "In Progress"
                Case Else
                    StatusDescription = String.Empty
            End Select
        End Get
    End Property

    Public Property Status() As MITAREXBusinessEnums.EncounterStatusConstants
        Get
            Status = menumStatus
        End Get
        Set(ByVal Value As MITAREXBusinessEnums.EncounterStatusConstants)
            ' Stores only the six known statuses. Any other value is not stored: the current Err
            ' object is reported via MMErrorMsg and the text appended to gsErrorMessage, with no
            ' error raised to the caller.
            Select Case Value
                Case MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBilled, MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusUnbilled, MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusRebilled, MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBadDebt, MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusHistory, MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress
                    menumStatus = Value
                Case Else
                    gcMisc.MMErrorMsg(Err, TypeName(Me), "Status")
                    gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":" & "  " & TypeName(Me) & ".Status"
            End Select
        End Set
    End Property

    Public Property PatientResponsibilityDate() As String
        Get
            PatientResponsibilityDate = msPatRespDate
        End Get
        Set(ByVal Value As String)
            ' Stored as given, without trimming or date formatting.
            msPatRespDate = Value
        End Set
    End Property

    Public Property TimeStamp() As String
        Get
            TimeStamp = msTimeStamp
        End Get
        Set(ByVal Value As String)
            msTimeStamp = Value
        End Set
    End Property

    Public ReadOnly Property AllowBalanceControlEditing() As Boolean
        Get
            ' Starts False and leaves at the first failed test, so the result is True only when
            ' the user has update access to the balance-control module, every transaction is
            ' posted and at least one payer exists. An encounter with no transactions passes the
            ' posting test.
            AllowBalanceControlEditing = False

            If Not gcSecurity.CheckModuleUpdateAccess(PermPosModule.ModuleBalanceControl) Then
                Exit Property
            End If

            Dim objTransaction As MITAREXTransaction
            ' The Transactions getter creates an empty collection when none exists, so this loop
            ' runs zero times rather than failing.
            For Each objTransaction In Transactions
                If Not objTransaction.Posted Then Exit Property
            Next objTransaction

            If Payers IsNot Nothing Then
                If Payers.Count = 0 Then Exit Property
            Else
                Exit Property
            End If

            AllowBalanceControlEditing = True
        End Get
    End Property

    Public Property DefaultChargesPrompted() As Boolean
        Get
            DefaultChargesPrompted = mbDefaultChargesPrompted
        End Get
        Set(ByVal Value As Boolean)
            mbDefaultChargesPrompted = Value
        End Set
    End Property

    Private mobjTransactions As MITAREXTransactions
    Public Property Transactions() As MITAREXTransactions
        Get
            ' Created on first read; the setter destroys any existing transactions collection
            ' before storing the new one.
            If mobjTransactions Is Nothing Then
                mobjTransactions = New MITAREXTransactions
            End If
            Transactions = mobjTransactions
        End Get
        Set(ByVal Value As MITAREXTransactions)
            If mobjTransactions IsNot Nothing Then
                Call Transactions.Destroy()
            Else
                mobjTransactions = New MITAREXTransactions
            End If

            mobjTransactions = Value
        End Set
    End Property

    Private mobjUnappliedTransactions As MITAREXTransactions
    ''' <summary>
    ''' Unlike Transactions, this collection is not created on demand and reads as Nothing until
    ''' assigned.
    ''' </summary>
    Public Property UnappliedTransactions() As MITAREXTransactions
        Get
            UnappliedTransactions = mobjUnappliedTransactions
        End Get
        Set(ByVal Value As MITAREXTransactions)
            mobjUnappliedTransactions = Value
        End Set
    End Property

    Public Property AnesTypesCd() As String
        Get
            AnesTypesCd = mbAnesTypesCd
        End Get
        Set(ByVal Value As String)
            mbAnesTypesCd = Trim(Value)
        End Set
    End Property
    Public Property AnesMedDirCd() As String
        Get
            AnesMedDirCd = mbAnesMedicalDirCd
        End Get
        Set(ByVal Value As String)
            mbAnesMedicalDirCd = Trim(Value)
        End Set
    End Property
    Public Property AnesPhyStatusCd() As String
        Get
            AnesPhyStatusCd = mbAnesPhysicalStatusCd
        End Get
        Set(ByVal Value As String)
            mbAnesPhysicalStatusCd = Trim(Value)
        End Set
    End Property
    Public Property AnesExemptEnc() As String
        Get
            AnesExemptEnc = mbAnesExemptEnc
        End Get
        Set(ByVal Value As String)
            mbAnesExemptEnc = Trim(Value)
        End Set
    End Property

    Public Property AnesPresentInduction() As String
        Get
            AnesPresentInduction = mbAnesPresentInduction
        End Get
        Set(ByVal Value As String)
            mbAnesPresentInduction = Trim(Value)
        End Set
    End Property



    Public Property UnappliedAmount() As Object
        Get
            Dim astrSQLResults(,) As String = Nothing
            Dim iMMR As Short
            Dim iNumCols As Short
            Dim iNumRows As Integer
            Dim objTransType As MITAREXTransType

            ' Queries only when forced; otherwise returns the cached value, which is Nothing if
            ' nothing has been computed or assigned since the last reset.
            If mbForceUnappAmtSql Then
                mvUnappliedAmount = Nothing

                objTransType = New MITAREXTransType
                With objTransType
                    .Init()
                    .Trans = "select"
                    ' Sums adjustment plus paid amount per detail row, nulls counted as zero, over
                    ' the unapplied, debit and credit system charge codes of this encounter. For
                    ' example rows with paid -50 and adj -10 give -60. Single quotes in the
                    ' practice and encounter IDs are doubled so the values sit inside SQL string
                    ' literals.
                    .Columns = "sum(isnull(adj_amt, 0) + isnull(paid_amt, 0))"
                    .Table = "transactions t, trans_detail td"
                    .Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and td.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and t.trans_id = td.trans_id  " & " and system_charge_code in ('UNAPPPAY', 'UNAPPADJ', 'DEBIT', 'CREDIT', 'APVCREDIT') " & " and t.source_id = '" & Replace(EncounterID, "'", "''") & "' " & " and t.source_type = 'V'"
                End With
                ' DBLoadArray fills a 1-based results array, so (1, 1) is the first column of the
                ' first row, the single aggregated sum.
                iMMR = gcMisc.Process(gcODBC.DBLoadArray(objTransType, astrSQLResults, iNumCols, iNumRows, Nothing))
                ' Empty or non-numeric results, such as a sum over no rows, leave
                ' mvUnappliedAmount as Nothing. A positive sum is still stored and returned, but
                ' the user also sees a critical message naming the encounter number.
                If Len(astrSQLResults(1, 1)) > 0 Then
                    If IsNumeric(astrSQLResults(1, 1)) Then
                        mvUnappliedAmount = CDec(astrSQLResults(1, 1))
                        If mvUnappliedAmount > 0 Then
                            gcMisc.ShowMessageBox("Internal error: Positive unapplied amount found for Encounter " & EncounterNbr & ".", vbCritical, "")
                        End If
                    End If
                End If
                ' Cleared after the query so later reads reuse the cached amount until
                ' ForceUnappliedAmountSql is set True again.
                mbForceUnappAmtSql = False
            End If

            UnappliedAmount = mvUnappliedAmount
            astrSQLResults = Nothing
            objTransType = Nothing
        End Get
        Set(ByVal Value As Object)
            mvUnappliedAmount = Value
        End Set
    End Property

    Public Property Reinstate() As Boolean
        Get
            Reinstate = mbReinstate
        End Get
        Set(ByVal Value As Boolean)
            mbReinstate = Value
        End Set
    End Property

    Public ReadOnly Property TotalAdjustments() As Decimal
        Get
            ' Sums Amount over adjustment transactions only; adjustments of -5 and -15 alongside a
            ' payment of -40 give -20. Returns 0 when there are no transactions.
            Dim decTotal As Decimal = 0

            Dim objTransaction As MITAREXTransaction
            For Each objTransaction In Transactions
                If objTransaction.TransactionType = TransactionTypeConstants.mmTransTypeAdjustment Then
                    decTotal = decTotal + objTransaction.Amount
                End If
            Next

            TotalAdjustments = decTotal
            objTransaction = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalPayments() As Decimal
        Get
            ' Sums Amount over payment transactions only; with the same three transactions as
            ' TotalAdjustments this gives -40.
            Dim decTotal As Decimal = 0

            Dim objTransaction As MITAREXTransaction
            For Each objTransaction In Transactions
                If objTransaction.TransactionType = TransactionTypeConstants.mmTransTypePayment Then
                    decTotal = decTotal + objTransaction.Amount
                End If
            Next

            TotalPayments = decTotal
            objTransaction = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalCOB1() As Decimal
        Get
            ' Adds COB1Amount across all charges; TotalCOB2 and TotalCOB3 do the same for their
            ' columns. Returns 0 for an encounter without charges, since Charges is created empty
            ' on demand.
            Dim decTotal As Decimal = 0

            Dim objCharge As MITAREXCharge
            For Each objCharge In Charges
                decTotal = decTotal + objCharge.COB1Amount
            Next

            TotalCOB1 = decTotal
            objCharge = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalCOB2() As Decimal
        Get
            Dim decTotal As Decimal = 0

            Dim objCharge As MITAREXCharge
            For Each objCharge In Charges
                decTotal = decTotal + objCharge.COB2Amount
            Next

            TotalCOB2 = decTotal
            objCharge = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalCOB3() As Decimal
        Get
            Dim decTotal As Decimal = 0

            Dim objCharge As MITAREXCharge
            For Each objCharge In Charges
                decTotal = decTotal + objCharge.COB3Amount
            Next

            TotalCOB3 = decTotal
            objCharge = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalPatientAmount() As Decimal
        Get
            ' Sums the patient share of every charge, 0 when there are none.
            Dim decTotal As Decimal = 0

            Dim objCharge As MITAREXCharge
            For Each objCharge In Charges
                decTotal = decTotal + objCharge.PatientAmount
            Next

            TotalPatientAmount = decTotal
            objCharge = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalCharges() As Decimal
        Get
            ' Sums Amount over all charges; charges of 100 and 25.50 give 125.50.
            Dim decTotal As Decimal = 0

            Dim objCharge As MITAREXCharge
            For Each objCharge In Charges
                decTotal = decTotal + objCharge.Amount
            Next

            TotalCharges = decTotal
            objCharge = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalLineItemBalance() As Decimal
        Get
            ' Sums LineItemBalance(False, False) of each charge; what the two flags select is
            ' decided inside the charge class.
            Dim decTotal As Decimal = 0
            Dim objCharge As MITAREXCharge
            For Each objCharge In Charges
                decTotal = decTotal + objCharge.LineItemBalance(False, False)
            Next
            TotalLineItemBalance = decTotal
            objCharge = Nothing
        End Get
    End Property

    Public Property ForceUnappliedAmountSql() As Boolean
        Get
            ForceUnappliedAmountSql = mbForceUnappAmtSql
        End Get
        Set(ByVal Value As Boolean)
            ' Set True to make the next UnappliedAmount read re-query the database.
            mbForceUnappAmtSql = Value
        End Set
    End Property

    Public Property UB92Encounter() As Boolean
        Get
            UB92Encounter = mbUB92Encounter
        End Get
        Set(ByVal Value As Boolean)
            mbUB92Encounter = Value
        End Set
    End Property

    Public Property EMRChargesPrompted() As Boolean
        Get
            EMRChargesPrompted = mbEMRChargesPrompted
        End Get
        Set(ByVal Value As Boolean)
            mbEMRChargesPrompted = Value
        End Set
    End Property


    Public Property TaxRate() As Boolean
        Get
            TaxRate = mbTaxRateInd
        End Get
        Set(ByVal Value As Boolean)
            mbTaxRateInd = Value
        End Set
    End Property

    Public Property SourceTaxRate() As Boolean
        Get
            SourceTaxRate = mbSourceTaxRateInd
        End Get
        Set(ByVal Value As Boolean)
            mbSourceTaxRateInd = Value
        End Set
    End Property

    Public Property RentalInd() As Boolean
        Get
            RentalInd = mbRentalInd
        End Get
        Set(ByVal Value As Boolean)
            mbRentalInd = Value
        End Set
    End Property

    Public Property AnyPendingApprovalInd() As Boolean
        Get
            ' The stored procedure runs only when the loaded flag is False and the cached
            ' encounter ID differs from EncounterID; otherwise the cached indicator is returned.
            ' For a fresh encounter "E1" the cached ID is unset, so the first read queries and
            ' stores the result with "E1". If EncounterID is empty it compares equal to the unset
            ' cached ID, so no query runs and False is returned.
            If mbAnyApprovalLoad = False _
                And mbAnyApprovalEncID <> EncounterID Then
                Dim sEncApprInd As String = String.Empty
                Dim aMMSqlQuery() As MITAREXTransTSType
                Dim iMMR As Short
                ' ReDim (1) gives indexes 0 and 1; only index 1 is filled and read back.
                ReDim aMMSqlQuery(1)
                aMMSqlQuery(1) = New MITAREXTransTSType

                With aMMSqlQuery(1).Procedure
                    ' Calls ng_check_enc_pending_appr with approval type "A"; the output parameter
                    ' po_enc_appr_ind is read after DBExecManyTS, and only "Y" counts as pending.
                    .ProcedureName = "ng_check_enc_pending_appr"
                    .AddParmVar("pi_enc_id", EncounterID, TransTypeFormat.TransTypeFormatString)
                    .AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.TransTypeFormatString)
                    .AddParmVar("pi_appr_type", "A", TransTypeFormat.TransTypeFormatString)
                End With
                iMMR = gcODBC.DBExecManyTS(aMMSqlQuery, False, False)
                sEncApprInd = aMMSqlQuery(1).Procedure.Parm("po_enc_appr_ind").ParmValue
                If sEncApprInd = "Y" Then
                    mbAnyApprovalInd = True
                Else
                    mbAnyApprovalInd = False
                End If
                AnyPendingApprovalInd = mbAnyApprovalInd
                mbAnyApprovalLoad = True
                mbAnyApprovalEncID = EncounterID
            Else
                AnyPendingApprovalInd = mbAnyApprovalInd
            End If
        End Get
        Set(ByVal Value As Boolean)
            mbAnyApprovalInd = Value
        End Set
    End Property

    Public Property EncPendingApprovalInd() As Boolean
        Get

            ' When GetSysInfoHideValues returns True the indicator reads False without touching
            ' the database or the cache; otherwise the same caching rule as AnyPendingApprovalInd
            ' applies, with approval type "E".
            If GetSysInfoHideValues() Then
                EncPendingApprovalInd = False
            Else
                If mbEncApprovalLoad = False _
                   And mbEncApprovalEncID <> EncounterID Then
                    Dim sEncApprInd As String = String.Empty
                    Dim aMMSqlQuery() As MITAREXTransTSType
                    Dim iMMR As Short
                    ReDim aMMSqlQuery(1)
                    aMMSqlQuery(1) = New MITAREXTransTSType

                    With aMMSqlQuery(1).Procedure
                        .ProcedureName = "ng_check_enc_pending_appr"
                        .AddParmVar("pi_enc_id", EncounterID, TransTypeFormat.TransTypeFormatString)
                        .AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.TransTypeFormatString)
                        .AddParmVar("pi_appr_type", "E", TransTypeFormat.TransTypeFormatString)
                    End With
                    iMMR = gcODBC.DBExecManyTS(aMMSqlQuery, False, False)
                    sEncApprInd = aMMSqlQuery(1).Procedure.Parm("po_enc_appr_ind").ParmValue
                    If sEncApprInd = "Y" Then
                        mbEncChgApprovalInd = True
                    Else
                        mbEncChgApprovalInd = False
                    End If
                    EncPendingApprovalInd = mbEncChgApprovalInd
                    mbEncApprovalLoad = True
                    mbEncApprovalEncID = EncounterID
                Else
                    EncPendingApprovalInd = mbEncChgApprovalInd
                End If
            End If
        End Get
        Set(ByVal Value As Boolean)
            mbEncChgApprovalInd = Value
        End Set
    End Property

    Public Property TransPendingApprovalInd() As Boolean
        Get
            ' Same caching and query as the other two indicators with approval type "T"; its
            ' loaded flag is not among those Clear resets, so once loaded the cached value is
            ' returned until the setter overwrites it.
            If mbTransApprovalLoad = False _
               And mbTransApprovalEncID <> EncounterID Then
                Dim sEncApprInd As String = String.Empty
                Dim aMMSqlQuery() As MITAREXTransTSType
                Dim iMMR As Short
                ReDim aMMSqlQuery(1)
                aMMSqlQuery(1) = New MITAREXTransTSType

                With aMMSqlQuery(1).Procedure
                    .ProcedureName = "ng_check_enc_pending_appr"
                    .AddParmVar("pi_enc_id", EncounterID, TransTypeFormat.TransTypeFormatString)
                    .AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.TransTypeFormatString)
                    .AddParmVar("pi_appr_type", "T", TransTypeFormat.TransTypeFormatString)
                End With
                iMMR = gcODBC.DBExecManyTS(aMMSqlQuery, False, False)
                sEncApprInd = aMMSqlQuery(1).Procedure.Parm("po_enc_appr_ind").ParmValue
                If sEncApprInd = "Y" Then
                    mbTransApprovalInd = True
                Else
                    mbTransApprovalInd = False
                End If
                TransPendingApprovalInd = mbTransApprovalInd
                mbTransApprovalLoad = True
                mbTransApprovalEncID = EncounterID
            Else
                TransPendingApprovalInd = mbTransApprovalInd
            End If
        End Get
        Set(ByVal Value As Boolean)
            mbTransApprovalInd = Value
        End Set
    End Property

    ''' <summary>
    ''' Asks about the pending external charges of the encounter passed in and returns True only
    ''' when the answer is Yes. No marks every external charge with EMRStatus "R" and archives them
    ''' through ExtArchive; Cancel records gbCancelExtChargesPrompt. With no external charges it
    ''' returns False without prompting.
    ''' </summary>
    Public Function EditExtCharges(ByVal objEncounter As MITAREXEncounter) As Boolean
        On Error GoTo ErrorHandler

        Dim bCancelAction As Boolean
        Dim i As Integer
        Dim iAnswer As Integer
        Dim lChargeCount As Long
        Dim lPending As Long
        Dim sPrompt As String
        Dim aMMSqlQuery() As MITAREXTransTSType = Nothing

        bCancelAction = False

        If objEncounter.ExtCharges Is Nothing Then
            Exit Function
        End If

        If objEncounter.ExtCharges.Count = 0 Then
            Exit Function
        End If

        lChargeCount = objEncounter.ExtCharges.Count
        ' lPending is the count MMGetExtRejectedCount returns for the collection; the prompt calls
        ' those charges ones needing manual reconciliation and the rest pre-loaded.
        lPending = MMGetExtRejectedCount(objEncounter.ExtCharges)
        ' Example: 3 charges with 1 pending gives "2 charges were pre-loaded...", then "1 charge
        ' will require manual reconciliation.", then "Do you accept the 1 pending charges for
        ' reconciliation?". One charge that is pending skips the pre-loaded line and asks "Do you
        ' want to reconcile the pending charge?". When every charge is pending, no pre-loaded line
        ' is written.
        If lChargeCount > 1 Then
            If lPending = 0 Then
                sPrompt = CStr(lChargeCount) & " charges were pre-loaded as a result of the External Interface Program." & vbCrLf
            Else
                If lChargeCount <> lPending Then
                    sPrompt = CStr(lChargeCount - lPending) & " charges were pre-loaded as a result of the External Interface Program." & vbCrLf
                End If
            End If
        Else
            If lChargeCount <> lPending Then
                sPrompt = "1 charge was pre-loaded as a result of the External Interface Program." & vbCrLf
            End If
        End If

        If lPending > 1 Then
            sPrompt = sPrompt & Format(lPending, "0") & " charges will require manual reconciliation." & vbCrLf
        ElseIf lPending = 1 Then
            sPrompt = sPrompt & "1 charge will require manual reconciliation." & vbCrLf
        End If
        If lChargeCount > 1 Then
            If lPending > 0 Then
                sPrompt = sPrompt & vbCrLf & "Do you accept the " & Format(lPending, "0") & " pending charges for reconciliation?"
            Else
                sPrompt = sPrompt & vbCrLf & "Do you accept the " & Format(lChargeCount, "0") & " pre-loaded charges?"
            End If
        Else
            If lPending > 0 Then
                sPrompt = sPrompt & vbCrLf & "Do you want to reconcile the pending charge?"
            Else
                sPrompt = sPrompt & vbCrLf & "Do you accept the 1 pre-loaded charge?"
            End If
        End If
        iAnswer = gcMisc.ShowMessageBox(sPrompt, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "")

        ' Cancel leaves the charges untouched and only records the choice in
        ' gbCancelExtChargesPrompt; Yes and No clear that flag.
        If iAnswer = CInt(MsgBoxResult.Cancel) Then
            gbCancelExtChargesPrompt = True
        Else
            gbCancelExtChargesPrompt = False
            If iAnswer = CInt(MsgBoxResult.No) Then
                ' ExtCharges is indexed from 0 here, unlike the 1-based query arrays elsewhere in
                ' the class.
                For i = 0 To objEncounter.ExtCharges.Count - 1
                    objEncounter.ExtCharges.Item(i).EMRStatus = "R"
                Next i
                Call ExtArchive(objEncounter)
            Else
                bCancelAction = True
            End If
        End If

ErrorHandlerExit:
        aMMSqlQuery = Nothing
        EditExtCharges = bCancelAction

        Exit Function

ErrorHandler:
        ' In silent mode the error is raised again as 30003 from inside the handler, so it
        ' propagates to the caller and the exit code is not reached; otherwise it is shown and the
        ' function returns the current bCancelAction.
        If gcMisc.SilentMode Then
            Err.Raise(30003, "modGalraNoMisc.EditExtCharges", Err.Description)
        Else
            Call gcMisc.MMErrorMsg(Err, "modMisc", "EditExtCharges")
        End If
        Resume ErrorHandlerExit

    End Function

    ''' <summary>
    ''' Posts each external charge of the given encounter whose EMRStatus is "A", skipping all
    ''' others, then archives the whole external set through ExtArchive. Alerts raised while posting
    ''' are held back by SuppressAlerts and shown once after the loop. The session closing date
    ''' saved on entry is written back at the end, whatever posting did to it.
    ''' </summary>
    Public Sub SaveExtCharge(ByVal objEncounter As MITAREXEncounter)
        Dim lReturnCode As Integer
        Dim objCharge As MITAREXCharge
        Dim objBizModel As MITAREXBizModel
        Dim objManagedCare As MITAREXManagedCare
        Dim retCode As MITAREXBusinessEnums.ReturnCodeConstants
        Dim sClosingDate As String = Nothing

        sClosingDate = gsSessionSettingsClosingDate

        objManagedCare = New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
        With objManagedCare
            .ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModChgEntry
            .SuppressAlerts = True
            For Each objCharge In objEncounter.ExtCharges
                If objCharge.EMRStatus <> "A" Then
                    Continue For
                End If
                ' Initialize runs for every charge so state from the previous charge is reset in
                ' MITAREXManagedCare before the new charge is attached.
                Call .Initialize()
                .Charge = objCharge
                .PersonID = CStr(objEncounter.Parent.PersonID)
                With .Charge
                    ' COB and patient amounts and the COB claim flags are reset before posting, so
                    ' the charge goes through processing without preset splits. Batch info is
                    ' copied only when the batch-management preference is on and gcTransMisc
                    ' exists.
                    .COB1Amount = 0D
                    .COB2Amount = 0D
                    .COB3Amount = 0D
                    .PatientAmount = 0D
                    .ProcClaimCOB1 = False
                    .ProcClaimCOB2 = False
                    .ProcClaimCOB3 = False
                    If gcODBC.GetPracticePref(PreferenceKeyID.NGPreferenceIDBatchMgmt, False) Then
                        If gcTransMisc IsNot Nothing Then
                            .BatchInfo = gcTransMisc.BatchInfo
                        End If
                    End If
                End With

                ' A fresh MITAREXBizModel per charge; the charge is flagged NewCharge and posted
                ' through ProcessEPMEMRProcedure with prompts and alerts off.
                objBizModel = New MITAREXBizModel
                With objBizModel
                    objManagedCare.Charge.NewCharge = True
                    .CurrentCharge = objManagedCare.Charge
                    .Prompt = False
                    .SuppressAlerts = True
                    lReturnCode = .ProcessEPMEMRProcedure()
                End With

                ' Only a successful posting triggers credit use, skipped in silent mode, and an
                ' invoice-status update for the encounter that owns the charge.
                If lReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                    If Not gcMisc.SilentMode Then
                        retCode = AutoUtilizeCredit(.Charge.Parent, .Charge)
                    End If
                    BizUpdateEncounterInvoiceStatus(CStr(objCharge.Parent.EncounterID), CStr(objCharge.Parent.DBSourceKeyType), "Charge", objCharge.Id, Nothing, False)
                End If
            Next
            objCharge = Nothing
            .SuppressAlerts = False
            Call .ShowAlerts()
        End With
        Call ExtArchive(objEncounter)

        objManagedCare = Nothing
        objCharge = Nothing
        objBizModel = Nothing

        gsSessionSettingsClosingDate = sClosingDate     'TTP 2797 - GalraNo GUI | Making entries as of a closing date deletes the processed pending charge
    End Sub

    Public Property ExtChargesPrompted() As Boolean
        Get
            ExtChargesPrompted = mbExtChargesPrompted
        End Get
        Set(ByVal Value As Boolean)
            mbExtChargesPrompted = Value
        End Set
    End Property

    Private mobjEMRCharges As MITAREXCharges
    Public Property EMRCharges() As MITAREXCharges
        Get
            EMRCharges = mobjEMRCharges
        End Get
        Set(ByVal Value As MITAREXCharges)
            ' Any existing EMR collection is destroyed before the new one is stored.
            If mobjEMRCharges IsNot Nothing Then
                Call EMRCharges.Destroy()
            Else
                mobjEMRCharges = New MITAREXCharges
            End If
            mobjEMRCharges = Value
        End Set
    End Property

    Private mobjExtCharges As MITAREXCharges
    Public Property ExtCharges() As MITAREXCharges
        Get
            ExtCharges = mobjExtCharges
        End Get
        Set(ByVal Value As MITAREXCharges)
            ' Any existing external collection is destroyed before the new one is stored.
            If mobjExtCharges IsNot Nothing Then
                Call ExtCharges.Destroy()
            Else
                mobjExtCharges = New MITAREXCharges
            End If
            mobjExtCharges = Value
        End Set
    End Property

    Public Property EMRChargeConflict() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Property ExtChargeConflict() As Boolean
        Get
            ExtChargeConflict = mbExtChargeConflict
        End Get
        Set(ByVal Value As Boolean)
            mbExtChargeConflict = Value
        End Set
    End Property

    Public Property CaseMgtCaseID() As String
        Get
            CaseMgtCaseID = msCaseMgtCaseID
        End Get
        Set(ByVal Value As String)
            msCaseMgtCaseID = Trim(Value)
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()
        ' The constructor runs this, so every new encounter starts from the same state Clear
        ' produces.
        Call Clear()
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        ' Drops the properties collection, then runs Destroy only if it has not already run.
        mcolProperties = Nothing
        If Not mbDestroy Then
            Call Destroy()
        End If
    End Sub

    Private Sub InitializeProperties()
        ' Setters are used instead of fields, so PreListDate passes through its date conversion
        ' and Status through its validation. Any exception is written to the debug log and
        ' swallowed, which leaves the remaining defaults unset.
        Try
            PreListed = False
            Prorate = False
            PreListDate = mmEmptyDate
            Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusUnbilled
            LocationID = Nothing
            PersonID = Nothing
            LocationName = Nothing
            ' Makes the first UnappliedAmount read after construction or Clear query the database.
            mbForceUnappAmtSql = True
        Catch ex As Exception
            gcMisc.WriteToDebugLogFile("error inside Initialize Properties ex = '" & ex.Message & "'")
        End Try
    End Sub

    Private Sub InstantiateObjects()
        mcolProperties = New Collection
    End Sub

    Public Sub Clear()
        ' Order matters: Destroy releases the child collections first, then defaults are reset, a
        ' new Properties collection is created and mbDestroy is cleared so termination will
        ' destroy again. Fields outside InitializeProperties, such as EncounterID, RenderingID and
        ' the cached approval values, keep their values; only the encounter and any-level loaded
        ' flags are reset.
        Call Destroy()
        InitializeProperties()
        InstantiateObjects()
        mbDestroy = False
        mbEncApprovalLoad = False
        mbAnyApprovalLoad = False
    End Sub

    Public Sub Destroy()
        ' References this class does not create (Budget, Guarantor, the current payer, charge and
        ' transaction, Parent and Account) are only released, while each child collection has its
        ' own Destroy called before being set to Nothing. Diagnoses, Transactions, Charges and
        ' Payers therefore come back as new empty collections on their next read.
        mobjBudget = Nothing
        mobjGuarantor = Nothing
        mobjCurrentCharge = Nothing
        mobjCurrentPayer = Nothing
        mobjCurrentTransaction = Nothing
        msCurrentBatchDate = Nothing
        msCurrentBatchNbr = Nothing

        If mobjDiagnoses IsNot Nothing Then
            Call Diagnoses.Destroy()
            mobjDiagnoses = Nothing
        End If
        If mobjTransactions IsNot Nothing Then
            Call Transactions.Destroy()
            mobjTransactions = Nothing
        End If
        If mobjUnappliedTransactions IsNot Nothing Then
            Call UnappliedTransactions.Destroy()
            mobjUnappliedTransactions = Nothing
        End If
        If mobjCharges IsNot Nothing Then
            Call Charges.Destroy()
            mobjCharges = Nothing
        End If
        If mobjDefaultedCharges IsNot Nothing Then
            Call DefaultedCharges.Destroy()
            mobjDefaultedCharges = Nothing
        End If
        If mobjPayers IsNot Nothing Then
            Call Payers.Destroy()
            mobjPayers = Nothing
        End If
        If mobjEMRCharges IsNot Nothing Then
            Call EMRCharges.Destroy()
            mobjEMRCharges = Nothing
        End If
        If mobjExtCharges IsNot Nothing Then
            Call ExtCharges.Destroy()
            mobjExtCharges = Nothing
        End If

        mobjParent = Nothing
        mobjAccount = Nothing
        mbDestroy = True
    End Sub

    ''' <summary>
    ''' Handles charges pre-loaded from linked appointment events: unless silent, the user picks
    ''' Close, Reject or Process. Close records gbCancelDefaultChargesPrompt and writes nothing;
    ''' Reject and Process both set patient_encounter.sim_prompt_ind to 'Y' and
    ''' DefaultChargesPrompted, and Process then posts each charge. On every path, errors included,
    ''' DefaultedCharges is destroyed at the exit label and the session closing date restored.
    ''' </summary>
    Public Sub EditDefaultedCharges()
        On Error GoTo ErrorHandler

        Dim aMMSqlQuery() As MITAREXTransTSType
        Dim iAnswer As Integer
        Dim iMMR As Integer
        Dim iAnswer1 As Integer
        Dim lTimeZoneRefID As Integer = 0
        Dim objCharge As MITAREXCharge
        Dim objBizModel1 As MITAREXBizModel
        Dim objManagedCare As MITAREXManagedCare
        Dim retCode As MITAREXBusinessEnums.ReturnCodeConstants
        Dim sClosingDate As String = Nothing

        objBizModel1 = New MITAREXBizModel

        sClosingDate = gsSessionSettingsClosingDate

        ' With no DSN set the static TimeZoneDbHelper is consulted, otherwise a helper instance is
        ' built from the DSN and credentials; the reference ID stays 0 when time zones are
        ' disabled and is written into modify_timestamp_tz below.
        If gsDSN = Nothing Then
            If TimeZoneDbHelper.TimeZonesEnabled Then
                Dim objServerDateTime As ServerDateTime = New ServerDateTime()
                lTimeZoneRefID = objServerDateTime.ReferenceId
                objServerDateTime = Nothing
            End If
        Else
            Dim objTimeZoneDbHelper As TimeZoneDbHelper.Instance = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim objServerDateTime As ServerDateTime = New ServerDateTime(objTimeZoneDbHelper)
            If objTimeZoneDbHelper.TimeZonesEnabled Then
                lTimeZoneRefID = objServerDateTime.ReferenceId
                objServerDateTime = Nothing
            End If
        End If

        If DefaultedCharges Is Nothing Then
            GoTo ErrorHandlerExit
        End If

        If DefaultedCharges.Count = 0 Then
            GoTo ErrorHandlerExit
        End If

        If Not gcMisc.SilentMode Then
            If DefaultedCharges.Count > 1 Then
                iAnswer = gcMisc.NGCustomMessageBox(CStr(DefaultedCharges.Count) & " charges were pre-loaded as a result of the" & vbNewLine & "linked encounter appointment events." & vbNewLine & "Do you want to process the pre-loaded charges? ", NGMessageBoxIcon.Question, "&Close", "&Reject", "&Process", "GalraNo")
            Else
                iAnswer = gcMisc.NGCustomMessageBox("One charge was pre-loaded as a result of the" & vbNewLine & "linked encounter appointment event." & vbNewLine & "Do you want to process the pre-loaded charge? ", NGMessageBoxIcon.Question, "&Close", "&Reject", "&Process", "GalraNo")
            End If
            ' Reject needs a second confirmation; choosing Close there turns the whole answer into
            ' Cancel, so nothing is written and the charges are not rejected.
            If iAnswer = MsgBoxResult.No Then
                iAnswer1 = gcMisc.NGCustomMessageBox("Rejected charges cannot be reinstated or billed." & vbNewLine & "Are you sure you want to reject these charges?" _
                            & vbNewLine & "If not, use the Close button to cancel.", NGMessageBoxIcon.Question, "&Close", "&Ok", "", "GalraNo")
                If iAnswer1 = MsgBoxResult.Cancel Then
                    iAnswer = MsgBoxResult.Cancel 'prevent encounter loss
                End If
            End If
        Else
            ' Silent mode processes the charges without asking.
            iAnswer = MsgBoxResult.Yes
        End If

        If iAnswer = MsgBoxResult.Cancel Then
            '************
            'Unable to set chrg_prompt_ind = 'Y' for every charge in DefaultedCharges col on close since 
            'cannot ensure that user will open the same encounter where DefaultedCharges col exists.
            '************
            gbCancelDefaultChargesPrompt = True
        Else
            gbCancelDefaultChargesPrompt = False

            ReDim aMMSqlQuery(1)
            aMMSqlQuery(1) = New MITAREXTransTSType
            'Set patient_encounter.sim_prompt to allow 'X' on the diag lvl
            With aMMSqlQuery(1)
                ' Single quotes in the practice and encounter IDs are doubled before they go into
                ' literals; the numeric time-zone ID is appended directly.
                .Sql = "UPDATE patient_encounter " & _
                        "SET sim_prompt_ind = 'Y', " & _
                        "modify_timestamp_tz = " & lTimeZoneRefID & " " & _
                        "WHERE practice_id = '" & Replace(PracticeID, "'", "''") & "' " & _
                        "AND enc_id = '" & Replace(EncounterID, "'", "''") & "'"
            End With
            iMMR = gcMisc.Process(gcODBC.DBExecManyTS(aMMSqlQuery, False, False))
            DefaultChargesPrompted = True

            ' Reject ends here once the flag is written; nothing is posted and the exit code
            ' destroys the collection.
            If iAnswer = MsgBoxResult.No Then
                GoTo ErrorHandlerExit
            End If

            objManagedCare = New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
            With objManagedCare
                .ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModChgEntry
                .SuppressAlerts = True
                ' The one MITAREXBizModel created at the top is reused for every charge, and
                ' iAnswer is reused to hold each posting's return code. Unlike SaveExtCharge,
                ' batch info comes from the global gsBatchInfo and no invoice-status update is
                ' made.
                For Each objCharge In DefaultedCharges
                    Call .Initialize()
                    .Charge = objCharge
                    .PersonID = CStr(Parent.PersonID)
                    With .Charge
                        .COB1Amount = 0D
                        .COB2Amount = 0D
                        .COB3Amount = 0D
                        .PatientAmount = 0D
                        .ProcClaimCOB1 = False
                        .ProcClaimCOB2 = False
                        .ProcClaimCOB3 = False
                        If gcODBC.GetPracticePref(PreferenceKeyID.NGPreferenceIDBatchMgmt, False) Then
                            .BatchInfo = gsBatchInfo
                        End If
                    End With

                    With objBizModel1
                        objManagedCare.Charge.NewCharge = True
                        .CurrentCharge = objManagedCare.Charge
                        .Prompt = False
                        .SuppressAlerts = True
                        iAnswer = .ProcessEPMEMRProcedure()
                    End With

                    If iAnswer = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                        If Not gcMisc.SilentMode Then
                            retCode = AutoUtilizeCredit(.Charge.Parent, .Charge)
                        End If
                    End If
                Next
                objCharge = Nothing
                .SuppressAlerts = False
                Call .ShowAlerts()
            End With
        End If

ErrorHandlerExit:
        ' Runs on every exit, normal or error: the pending collection is destroyed and released,
        ' so it cannot be reprocessed from this object, and ReRaiseError is called last.
        If mobjDefaultedCharges IsNot Nothing Then
            Call DefaultedCharges.Destroy()
        End If
        mobjDefaultedCharges = Nothing
        aMMSqlQuery = Nothing
        objCharge = Nothing
        objManagedCare = Nothing
        objBizModel1 = Nothing
        gsSessionSettingsClosingDate = sClosingDate 'TTP 2797 - GalraNo GUI | Making entries as of a closing date deletes the processed pending charge
        gcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "EditDefaultedCharges")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":" & "  " & TypeName(Me) & ".EditDefaultedCharges"
        Resume ErrorHandlerExit

    End Sub

    ''' <summary>
    ''' Same Close, Reject and Process flow for charges pre-loaded from EHR patient procedures,
    ''' flagging sim_emr_prompt_ind instead. Rejected charges are archived one by one with status
    ''' "R". Processed charges are validated, then posted through MITAREXManagedCare.ProcessCharge
    ''' and archived as "A", or archived as "F" when validation fails. The EMR collection is
    ''' destroyed on every exit.
    ''' </summary>
    Public Sub EditEMRCharges()
        Dim lRejectCodeCount As Long
        Dim objCharge As MITAREXCharge
        On Error GoTo ErrorHandler

        Dim aMMSqlQuery() As MITAREXTransTSType
        Dim bCancelAction As Boolean
        Dim col As Collection
        Dim retCode As MITAREXBusinessEnums.ReturnCodeConstants
        Dim iChrgIndex As Integer
        Dim iAnswer As Integer
        Dim iMMR As Integer
        Dim iAnswer1 As Integer
        Dim lTimeZoneRefID As Integer = 0
        Dim objManagedCare As MITAREXManagedCare

        If gsDSN = Nothing Then
            If TimeZoneDbHelper.TimeZonesEnabled Then
                Dim objServerDateTime As ServerDateTime = New ServerDateTime()
                lTimeZoneRefID = objServerDateTime.ReferenceId
                objServerDateTime = Nothing
            End If
        Else
            Dim objTimeZoneDbHelper As TimeZoneDbHelper.Instance = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim objServerDateTime As ServerDateTime = New ServerDateTime(objTimeZoneDbHelper)
            If objTimeZoneDbHelper.TimeZonesEnabled Then
                lTimeZoneRefID = objServerDateTime.ReferenceId
                objServerDateTime = Nothing
            End If
        End If

        If EMRCharges Is Nothing Then
            GoTo ErrorHandlerExit
        End If

        If EMRCharges.Count = 0 Then
            GoTo ErrorHandlerExit
        End If

        If Not gcMisc.SilentMode Then
            If EMRCharges.Count > 1 Then
                iAnswer = gcMisc.NGCustomMessageBox(CStr(EMRCharges.Count) & " charges were pre-loaded as a result of the creation" & vbNewLine & "of EHR patient procedures." & vbNewLine & "Do you want to process the pre-loaded charges? ", NGMessageBoxIcon.Question, "&Close", "&Reject", "&Process", "GalraNo")
            Else
                iAnswer = gcMisc.NGCustomMessageBox("One charge was pre-loaded as a result of the creation" & vbNewLine & "of EHR patient procedures." & vbNewLine & "Do you want to process the pre-loaded charge? ", NGMessageBoxIcon.Question, "&Close", "&Reject", "&Process", "GalraNo")
            End If
            If iAnswer = MsgBoxResult.No Then
                iAnswer1 = gcMisc.NGCustomMessageBox("Rejected charges cannot be reinstated or billed." & vbNewLine & "Are you sure you want to reject these charges?" _
                            & vbNewLine & "If not, use the Close button to cancel.", NGMessageBoxIcon.Question, "&Close", "&Ok", "", "GalraNo")
                If iAnswer1 = MsgBoxResult.Cancel Then
                    iAnswer = MsgBoxResult.Cancel 'prevent encounter loss
                End If
            End If
        Else
            iAnswer = MsgBoxResult.Yes
        End If

        If iAnswer = MsgBoxResult.Cancel Then
            '************
            'Unable to set chrg_prompt_ind = 'Y' for every charge in DefaultedEMRCharges col on close since 
            'cannot ensure that user will open the same encounter where DefaultedEMRCharges col exists.
            '************
            gbCancelEMRChargesPrompt = True
        Else
            gbCancelEMRChargesPrompt = False

            ReDim aMMSqlQuery(1)
            aMMSqlQuery(1) = New MITAREXTransTSType
            'Set patient_encounter.sim_prompt to allow 'X' on the diag lvl
            With aMMSqlQuery(1)
                .Sql = "UPDATE patient_encounter " & _
                        "SET sim_emr_prompt_ind = 'Y', " & _
                        "modify_timestamp_tz = " & lTimeZoneRefID & " " & _
                        "WHERE practice_id = '" & Replace(PracticeID, "'", "''") & "' " & _
                        "AND enc_id = '" & Replace(EncounterID, "'", "''") & "'"
            End With
            iMMR = gcMisc.Process(gcODBC.DBExecManyTS(aMMSqlQuery, False, False))
            EMRChargesPrompted = True

            If iAnswer = MsgBoxResult.No Then
                For Each objCharge In EMRCharges
                    Call ArchiveEMRCharges(objCharge.EMRUniqID, CStr(objCharge.Parent.EncounterID), "R")
                Next
                objCharge = Nothing
            Else
                If Not gcMisc.SilentMode Then
                    ' For a History encounter outside silent mode the user must confirm: Yes sets
                    ' enc_status to 'R' in the database while the in-memory Status stays as it is;
                    ' No archives every EMR charge as rejected and leaves without posting.
                    If Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusHistory Then
                        If gcMisc.ShowMessageBox("The encounter is in a history status. Adding a charge will reinstate the encounter to a rebill status. Do you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "") = MsgBoxResult.Yes Then
                            ReDim aMMSqlQuery(1)
                            aMMSqlQuery(1) = New MITAREXTransTSType
                            'Set patient_encounter.eccl_ind to allow 'X' on the diag lvl
                            With aMMSqlQuery(1)
                                .Sql = "UPDATE patient_encounter " & _
                                        "SET enc_status = 'R', " & _
                                        "modify_timestamp_tz = " & lTimeZoneRefID & " " & _
                                        "WHERE practice_id = '" & Replace(PracticeID, "'", "''") & "' " & _
                                        "AND enc_id = '" & Replace(EncounterID, "'", "''") & "'"
                            End With
                            iAnswer = gcMisc.Process(gcODBC.DBExecManyTS(aMMSqlQuery, False, False))
                        Else
                            For Each objCharge In EMRCharges
                                Call ArchiveEMRCharges(objCharge.EMRUniqID, CStr(objCharge.Parent.EncounterID), "R")
                            Next
                            objCharge = Nothing
                            GoTo ErrorHandlerExit
                        End If
                    End If
                End If
                objManagedCare = New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
                With objManagedCare
                    .SuppressAlerts = True
                    ' col records the EMRUniqID of each charge already handled, so a repeated ID
                    ' later in EMRCharges is skipped rather than posted or archived twice.
                    col = New Collection
                    For Each objCharge In EMRCharges
                        ' RunInitializeObjects is switched off before each Initialize; what it
                        ' controls lies inside MITAREXManagedCare.
                        .RunInitializeObjects = False
                        Call .Initialize()
                        .ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModChgEntry
                        bCancelAction = False
                        For iChrgIndex = 1 To col.Count
                            If col.Item(iChrgIndex) = objCharge.EMRUniqID Then
                                bCancelAction = True
                                Exit For
                            End If
                        Next iChrgIndex
                        If bCancelAction = False Then
                            ' Validation gathers every problem into gsPendingChargeErrMsg; a
                            ' charge with no place of service and quantity "0" collects both
                            ' messages. Any non-empty message sends the charge to the "F" archive
                            ' and adds one to the failure count instead of posting it.
                            gsPendingChargeErrMsg = Nothing
                            If Len(objCharge.PlaceOfService) = 0 Then
                                gsPendingChargeErrMsg = "The place of service is blank.  This is a required field and must be specified on the service item or on the location."
                            End If
                            If objCharge.BeginServiceDate = mmEmptyDate Then
                                gsPendingChargeErrMsg = gsPendingChargeErrMsg & "Begin service date is missing. "
                            End If
                            If objCharge.EndServiceDate = mmEmptyDate Then
                                gsPendingChargeErrMsg = gsPendingChargeErrMsg & "End service date is missing. "
                            End If
                            If Len(objCharge.SIM) = 0 Then
                                gsPendingChargeErrMsg = gsPendingChargeErrMsg & "SIM code is missing. "
                            End If
                            If Len(objCharge.Quantity) = 0 Or CSng(objCharge.Quantity) = 0 Then
                                gsPendingChargeErrMsg = gsPendingChargeErrMsg & "The quantity is blank and must be a value greater than zero. "
                            End If
                            If Len(objCharge.LocationID) = 0 Then
                                gsPendingChargeErrMsg = gsPendingChargeErrMsg & "Location is missing. "
                            End If
                            .Charge = objCharge
                            .PersonID = CStr(objCharge.Parent.PersonID)
                            With .Charge
                                .COB1Amount = 0D
                                .COB2Amount = 0D
                                .COB3Amount = 0D
                                .PatientAmount = 0D
                                .ProcClaimCOB1 = False
                                .ProcClaimCOB2 = False
                                .ProcClaimCOB3 = False
                                If gcODBC.GetPracticePref(PreferenceKeyID.NGPreferenceIDBatchMgmt, False) Then
                                    .BatchInfo = gsBatchInfo
                                End If
                            End With
                            If gsPendingChargeErrMsg <> Nothing Then
                                ' STAT TRack archive the charge
                                Call ArchiveEMRCharges(objCharge.EMRUniqID, CStr(objCharge.Parent.EncounterID), "F")
                                lRejectCodeCount = lRejectCodeCount + 1
                            Else
                                ' A ProcessCharge result of -1 is treated as success for credit
                                ' use and the invoice update; the charge is archived as "A"
                                ' whichever result came back.
                                iAnswer = .ProcessCharge(MITAREXBusinessEnums.ManagedCareProcessTypeConstants.ChargCreate, DBSourceKeyType, False, False, False)
                                If iAnswer = -1 Then
                                    If Not gcMisc.SilentMode Then
                                        retCode = AutoUtilizeCredit(.Charge.Parent, .Charge)
                                    End If
                                    BizUpdateEncounterInvoiceStatus(CStr(objCharge.Parent.EncounterID), CStr(objCharge.Parent.DBSourceKeyType), "Charge", objCharge.Id, Nothing, False)
                                End If
                                Call ArchiveEMRCharges(objCharge.EMRUniqID, CStr(objCharge.Parent.EncounterID), "A")
                            End If
                            col.Add(objCharge.EMRUniqID)
                        End If
                    Next
                    ' After the loop objCharge still holds the last charge enumerated, whose SIM
                    ' and library ID go to DefaultRendering with the encounter's rendering ID; a
                    ' RenderingID of "" compares equal to Nothing and skips the call.
                    If RenderingID <> Nothing And TypeOf (Me) Is MITAREXEncounter Then
                        DefaultRendering(EncounterID, CStr(objCharge.Parent.DBSourceKeyType), RenderingID, objCharge.SIM, objCharge.SIMLibraryID)
                    End If
                    objCharge = Nothing
                    ' STAT TRACK ACCOUNT FOR PENDING CHARGES
                    If lRejectCodeCount > 0 Then
                        ' Validation failures are reported once as a count rather than per charge.
                        gcMisc.ShowMessageBox(CStr(lRejectCodeCount) & " charge(s) failed. Please " & _
                            "run the EHR Manual Charge Processing - History report for details.", MsgBoxStyle.OkOnly, "")
                    End If
                    ' STAT TRACK ACCOUNT FOR PENDING CHARGES END
                    .SuppressAlerts = False
                    Call .ShowAlerts()
                End With
            End If
        End If

ErrorHandlerExit:
        ' Runs on every exit, errors included: the EMR collection is destroyed and released before
        ' ReRaiseError is called.
        If mobjEMRCharges IsNot Nothing Then
            Call EMRCharges.Destroy()
        End If
        mobjEMRCharges = Nothing
        col = Nothing
        aMMSqlQuery = Nothing
        objCharge = Nothing
        objManagedCare = Nothing
        gcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "EditEMRCharges")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":" & "  " & TypeName(Me) & ".EditEMRCharges"
        Resume ErrorHandlerExit

    End Sub


    Private Sub mobjDiagnoses_Change(ByVal ICD9Code As String, ByVal iIndex As Short) Handles mobjDiagnoses.Change
        ' Passes the diagnoses collection's change straight through to listeners of this
        ' encounter.
        RaiseEvent DiagnosisChange(ICD9Code, iIndex)
    End Sub

    Private Sub mobjDiagnoses_Refresh() Handles mobjDiagnoses.Refresh
        ' Passes the diagnoses collection's refresh straight through to listeners of this
        ' encounter.
        RaiseEvent DiagnosisRefresh()
    End Sub


    ''' <summary>
    ''' Writes the diagnosis description, ICD9 code and time-zone reference ID into every charge of
    ''' this encounter whose icd9cm_code_id is blank or null, leaving charges that already have a
    ''' code alone. Returns True when gcMisc.Process yields -1 and False otherwise, including when
    ''' objDiagnosis is Nothing, in which case the time-zone lookup still runs first.
    ''' </summary>
    Public Function ProcessPrimaryDiagnosis(ByVal objDiagnosis As MITAREXDiagnosis) As Boolean
        Dim aMMSqlQuery(1) As Object
        Dim iMMR As Short
        Dim lTimeZoneRefID As Integer = 0
        Dim objTransType As MITAREXTransType
        Dim bCancelAction As Boolean

        If gsDSN = Nothing Then
            If TimeZoneDbHelper.TimeZonesEnabled Then
                Dim objServerDateTime As ServerDateTime = New ServerDateTime()
                lTimeZoneRefID = objServerDateTime.ReferenceId
                objServerDateTime = Nothing
            End If
        Else
            Dim objTimeZoneDbHelper As TimeZoneDbHelper.Instance = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim objServerDateTime As ServerDateTime = New ServerDateTime(objTimeZoneDbHelper)
            If objTimeZoneDbHelper.TimeZonesEnabled Then
                lTimeZoneRefID = objServerDateTime.ReferenceId
                objServerDateTime = Nothing
            End If
        End If

        If objDiagnosis Is Nothing Then
            Exit Function
        End If
        objTransType = New MITAREXTransType
        With objTransType
            .Init()
            .Trans = "update"
            .Table = "charges"
            ' The three VarColumns pair in order with Vars(1) to Vars(3) below.
            .VarColumns = "icd9cm_code_desc, icd9cm_code_id, " & _
                        "modify_timestamp_tz"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & _
                    "and source_id = '" & Replace(EncounterID, "'", "''") & "' " & _
                    "and source_type = 'V' " & _
                    "and " & gcODBC.GetDBIsBlankOrNull("icd9cm_code_id") & ""
            .Vars(1) = objDiagnosis.Description
            .Vars(2) = objDiagnosis.ICD9
            .Vars(3) = CStr(lTimeZoneRefID)
            .Signature = SignatureFormat.SignatureFormatOverWriteColumns
        End With
        iMMR = gcMisc.Process(gcODBC.DBTransSingle(aMMSqlQuery, objTransType, Nothing))
        If iMMR = -1 Then
            bCancelAction = True
        Else
            bCancelAction = False
        End If
        ProcessPrimaryDiagnosis = bCancelAction
        System.Array.Clear(aMMSqlQuery, 0, aMMSqlQuery.Length)
        objTransType = Nothing
    End Function

    ''' <summary>
    ''' Uncached check of ng_check_enc_pending_appr for any encounter ID and approval type. An empty
    ''' ID returns False at once; the query runs only if GetSysInfoHideValues or
    ''' chkTransApprTaskType returns True, and False is returned when both are False. Here
    ''' GetSysInfoHideValues being True enables the query, while in EncPendingApprovalInd it
    ''' suppresses it.
    ''' </summary>
    Public Function PendingApprovalExist(ByVal sEncounterID As String, ByVal ApprType As Char) As Boolean
        Dim aMMSqlQuery() As MITAREXTransTSType
        Dim iMMR As Short
        Dim bSecuGranted As Boolean
        Dim bSecuGranted2 As Boolean
        Dim sEncApprInd As String

        If sEncounterID = "" Then
            PendingApprovalExist = False
            Exit Function
        Else
            If GetSysInfoHideValues() Then
                PendingApprovalExist = False
                bSecuGranted = True
            End If
            If chkTransApprTaskType() Then
                PendingApprovalExist = False
                bSecuGranted2 = True
            End If
        End If
        If bSecuGranted = False _
            And bSecuGranted2 = False Then
            PendingApprovalExist = False
            Exit Function
        End If
        ReDim aMMSqlQuery(1)
        aMMSqlQuery(1) = New MITAREXTransTSType
        With aMMSqlQuery(1).Procedure
            .ProcedureName = "ng_check_enc_pending_appr"
            ' The encounter ID is trimmed and the approval type character is passed as a string
            ' parameter.
            .AddParmVar("pi_enc_id", Trim(sEncounterID), TransTypeFormat.TransTypeFormatString)
            .AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.TransTypeFormatString)
            .AddParmVar("pi_appr_type", ApprType, TransTypeFormat.TransTypeFormatString)
        End With
        iMMR = gcMisc.Process(gcODBC.DBExecManyTS(aMMSqlQuery, False, False))
        sEncApprInd = aMMSqlQuery(1).Procedure.Parm("po_enc_appr_ind").ParmValue
        ' Only "Y" in the output parameter counts as a pending approval.
        If sEncApprInd = "Y" Then
            PendingApprovalExist = True
        Else
            PendingApprovalExist = False
        End If
    End Function

    Public Property CaseMgtCaseNum() As String
        Get
            CaseMgtCaseNum = msCaseMgtCaseNum
        End Get
        Set(ByVal Value As String)
            msCaseMgtCaseNum = Trim(Value)
        End Set
    End Property

    Public Property CaseMgtCaseDesc() As String
        Get
            CaseMgtCaseDesc = msCaseMgtCaseDesc
        End Get
        Set(ByVal Value As String)
            msCaseMgtCaseDesc = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' ARLoad, ARSave and ARNetChange are independent stores; this class does not derive
    ''' ARNetChange from the other two.
    ''' </summary>
    Public Property ARSave() As Decimal
        Get
            ARSave = msARSave
        End Get
        Set(ByVal Value As Decimal)
            msARSave = Value
        End Set
    End Property

    Public Property ARNetChange() As Decimal
        Get
            ARNetChange = msARNetChange
        End Get
        Set(ByVal Value As Decimal)
            msARNetChange = Value
        End Set
    End Property

    Public Property ARLoad() As Decimal
        Get
            ARLoad = msARLoad
        End Get
        Set(ByVal Value As Decimal)
            msARLoad = Value
        End Set
    End Property
End Class
