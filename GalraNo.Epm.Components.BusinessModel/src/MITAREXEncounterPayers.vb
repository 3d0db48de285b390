' Builds, queues and runs the database changes that attach insurance payers to a patient
' encounter, and checks whether a payer may be removed. Callers set the key and detail properties,
' set Mode, call AddEncounterPayer for each payer and then call Go. Each property setter marks its
' field in mabSet so that CreateSQL writes only the supplied fields, and each queued statement
' goes into mcolItems with a matching entry in mcolTimeStamp. Go sends that queue as one batch to
' gcODBC.DBExecManyTS and then rebuilds the encounter's diagnosis mappings. RemoveEncounterPayer
' runs a chain of balance, rebill and claim checks before deleting one payer row, then renumbers
' the remaining payers and records a significant event. Most methods share the query object
' mcTrans and the result grid masData, so each query calls Init first and reads its results before
' the next query runs.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Core
Imports GalraNo.Data


Public Class MITAREXEncounterPayers


    ''' <summary>
    ''' One-based batch that Go fills from mcolItems just before execution. Slot 0 is left empty,
    ''' like the other 1-based statement arrays passed to DBExecManyTS in this class.
    ''' </summary>
    Private macTransTS() As MITAREXTransTSType
    ''' <summary>
    ''' Query object shared by most methods here. Each use calls Init first so that columns, tables
    ''' or ordering from the previous query do not carry into the next one.
    ''' </summary>
    Private mcTrans As New MITAREXTransType

    ''' <summary>
    ''' Row count, column count and grid filled by every DBLoadArray call on the shared query. Cells
    ''' are read as masData(column, row), both starting at 1, and each load replaces the previous
    ''' contents, so a result must be read before the next query.
    ''' </summary>
    Private mlNumRows As Integer
    Private miNumCols As Short
    ''' <summary>
    ''' Passed to every DBTransSingle call together with mcTrans; the single value those calls
    ''' return is read back from mcTrans.Vars(1).
    ''' </summary>
    Private moTrans(1) As Object
    Private masData(,) As String

    ''' <summary>
    ''' When True, Go queues removal of all of this person's payers on the encounter ahead of
    ''' everything else. Go accepts the flag only in insert mode.
    ''' </summary>
    Private mbReWriteEncounterPayers As Boolean

    ''' <summary>
    ''' Holds 1 (insert) or 2 (update), the values returned by mmModeInsert and mmModeUpdate.
    ''' CheckReqdFields, CreateSQL and AddCol all branch on it.
    ''' </summary>
    Private myMode As Byte
    ''' <summary>
    ''' Pending statements in execution order. Go runs them as one batch and then replaces both
    ''' collections with empty ones, whether or not the batch succeeded.
    ''' </summary>
    Private mcolItems As New Collection
    ''' <summary>
    ''' Parallel to mcolItems: one timestamp string per queued statement, always added at the same
    ''' position as its statement.
    ''' </summary>
    Private mcolTimeStamp As New Collection
    ''' <summary>
    ''' Set once a COB 1 row has been queued, so that a second COB 1 on the same instance triggers
    ''' the warning in CreateSQL.
    ''' </summary>
    Private mbAddedCob1 As Boolean

    ''' <summary>
    ''' Change flags indexed by the mm constants below (1 to 23; slot 0 is unused). A setter turns
    ''' its flag on, and CreateSQL adds a column only when the flag is on. Only the save-and-restore
    ''' in CreateSQL and Class_Terminate_Renamed change the flags afterwards, so flags stay on
    ''' across later calls on the same instance.
    ''' </summary>
    Private mabSet(23) As Boolean

    ''' <summary>
    ''' Index constants into mabSet. Each one matches one column that CreateSQL may write, and bFlag
    ''' in CreateSQL uses the same numbers.
    ''' </summary>
    Private Const mmAssignBenefits As Short = 1
    Private Const mmReleaseOfInfo As Short = 2
    Private Const mmPersonID As Short = 3
    Private Const mmCOB As Short = 4
    Private Const mmNotifyUserID As Short = 5
    Private Const mmNotifyDate As Short = 6
    Private Const mmVerifyUserID As Short = 7
    Private Const MMVerifyDate As Short = 8
    Private Const mmPreCertNbr As Short = 9
    Private Const mmProProcedure As Short = 10
    Private Const mmProState As Short = 11
    Private Const mmProDate As Short = 12
    Private Const mmOptClaimVal1 As Short = 13
    Private Const mmGABetterHealth As Short = 14
    Private Const mmEncounterCopayAmt As Short = 15
    Private Const mmUseRemainingEncounterAuth As Short = 16
    Private Const mmAuthCodeID As Short = 17
    Private Const mmReferralNbr As Short = 18
    Private Const mmRefCodeID As Short = 19
    Private Const mmUseRemainingEncounterRef As Short = 20
    Private Const mmPropertyCasualtyNbr As Short = 21
    Private Const mmAppliancePlacedDate As Short = 22
    Private Const mmApplianceRemovalDate As Short = 23

    Private msEncounterID As String
    Private msPersonID As String
    Private msPayerID As String
    Private msPersonPayerID As String
    Private msCOB As String
    Private msInsuredPersonID As String
    Private msNotifyUserID As String
    Private msNotifyDate As String
    Private msVerifyUserID As String
    Private msVerifyDate As String
    Private msPreCertNbr As String
    Private msReferralNbr As String
    Private msProProcedure As String
    Private msProState As String
    Private msProDate As String
    Private msTimeStamp As String
    Private msAssignBenefitsCode As String
    Private mbUseRemainingEncounterAuth As Boolean
    Private mbUseRemainingEncounterRef As Boolean
    Private msAuthCodeID As String
    Private msRefCodeID As String
    Private msReleaseOfInfo As String
    Private msOptClaimVal1 As String
    Private msGABetterHealth As String
    Private msEncounterCopayAmt As String
    ''' <summary>
    ''' Handed to MITAREXManagedCare before that object prorates the encounter after a COB 1 payer
    ''' is deleted.
    ''' </summary>
    Private meContractEditMod As ContractEditModule
    ''' <summary>
    ''' Comma-separated payer order captured by MMGetCOBOrder before and after an edit.
    ''' MMCOBOrderChanged compares the two strings, and MMEncInsReorderedSigEvent writes them into
    ''' its event.
    ''' </summary>
    Private msCOBOrderBefore As String
    Private msCOBOrderAfter As String

    ''' <summary>
    ''' When True, RemoveEncounterPayer skips the posted-balance checks and does not prompt about
    ''' attached claims.
    ''' </summary>
    Private mbCalledFromEncounterChanges As Boolean

    Private msPropertyCasualtyNbr As String
    Private msAppliancePlacedDate As String
    Private msApplianceRemovalDate As String


    Public Property ContractEditModule() As ContractEditModule
        Get
            ContractEditModule = meContractEditMod
        End Get
        Set(ByVal RHS As ContractEditModule)
            meContractEditMod = RHS
        End Set
    End Property

    Public WriteOnly Property CalledFromEncounterChanges() As Boolean
        Set(ByVal pvNewValue As Boolean)
            mbCalledFromEncounterChanges = pvNewValue
        End Set
    End Property

    ''' <summary>
    ''' Key field with no change flag. CheckReqdFields requires it, and every read, update and
    ''' delete here uses it in its WHERE clause.
    ''' </summary>
    Public Property EncounterID() As String
        Get
            EncounterID = msEncounterID
        End Get
        Set(ByVal RHS As String)
            msEncounterID = RHS
        End Set
    End Property

    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal RHS As String)
            msPersonID = RHS
            ' Only a person_id set through this property becomes a column in CreateSQL.
            ' RemoveEncounterPayer and RemoveAllEncounterPayers read msPersonID directly, whether
            ' it was set or not.
            mabSet(mmPersonID) = True
        End Set
    End Property

    ''' <summary>
    ''' Required key with no change flag. It feeds the payer_id parameter of the add procedure, the
    ''' COB 1 columns of the encounter and the bill-hold lookup.
    ''' </summary>
    Public Property PayerID() As String
        Get
            PayerID = msPayerID
        End Get

        Set(ByVal RHS As String)
            msPayerID = RHS
        End Set
    End Property

    Public Property AddedCob1() As Boolean
        Get
            AddedCob1 = mbAddedCob1
        End Get

        Set(ByVal RHS As Boolean)
            mbAddedCob1 = RHS
        End Set
    End Property

    ''' <summary>
    ''' Identifies the person_payer row. Together with EncounterID it forms the key of every
    ''' encounter_payer read, update and delete in this class.
    ''' </summary>
    Public Property PersonPayerID() As String
        Get
            PersonPayerID = msPersonPayerID
        End Get
        Set(ByVal RHS As String)
            msPersonPayerID = RHS
        End Set
    End Property

    ''' <summary>
    ''' Kept as text. CreateSQL strips commas and passes the value unquoted or as money, so
    ''' "1,250.00" is written as 1250.00.
    ''' </summary>
    Public Property EncounterCopayAmt() As String
        Get
            EncounterCopayAmt = msEncounterCopayAmt
        End Get
        Set(ByVal Value As String)
            msEncounterCopayAmt = Value
            mabSet(mmEncounterCopayAmt) = True
        End Set
    End Property

    'PURPOSE: Set the COB field in person_payer record
    Public Property COB() As String
        Get
            COB = msCOB
        End Get
        Set(ByVal RHS As String)
            Dim iCOB As Byte

            ' CByte raises an error for text that cannot be converted to a Byte, so that kind of
            ' value never reaches the check below.
            iCOB = CByte(RHS)

            ' A COB of 0 is refused with a message, and both the stored value and its flag stay
            ' unchanged.
            If iCOB < 1 Then
                gcMisc.ShowMessageBox("Caller has passed as invalid COB of " & RHS & ".  COB must be > 1", vbExclamation, "")
            Else
                msCOB = RHS
                mabSet(mmCOB) = True
            End If
        End Set
    End Property

    'PURPOSE: Set the insured_person_id which is COB records
    Public Property InsuredPersonID() As String
        Get
            InsuredPersonID = msInsuredPersonID
        End Get
        Set(ByVal RHS As String)
            msInsuredPersonID = RHS
        End Set
    End Property

    Public Property AssignBenefitsCode() As String
        Get
            AssignBenefitsCode = msAssignBenefitsCode
        End Get
        Set(ByVal Value As String)
            msAssignBenefitsCode = Value
            mabSet(mmAssignBenefits) = True
        End Set
    End Property

    ''' <summary>
    ''' CreateSQL writes this as 'Y' or 'N' in use_rem_enc_auth_ind only in update mode. The add
    ''' procedure receives an empty value for its matching parameter.
    ''' </summary>
    Public Property UseRemainingEncounterAuth() As Boolean

        Get
            UseRemainingEncounterAuth = mbUseRemainingEncounterAuth
        End Get

        Set(ByVal Value As Boolean)

            mbUseRemainingEncounterAuth = Value
            mabSet(mmUseRemainingEncounterAuth) = True

        End Set

    End Property

    Public Property UseRemainingEncounterRef() As Boolean

        Get
            UseRemainingEncounterRef = mbUseRemainingEncounterRef
        End Get

        Set(ByVal Value As Boolean)

            mbUseRemainingEncounterRef = Value
            mabSet(mmUseRemainingEncounterRef) = True

        End Set

    End Property

    ''' <summary>
    ''' An empty value still sets the flag. CreateSQL then writes referral_id as an unquoted NULL
    ''' rather than an empty string.
    ''' </summary>
    Public Property RefCodeID() As String

        Get
            RefCodeID = msRefCodeID
        End Get

        Set(ByVal Value As String)

            msRefCodeID = Value
            mabSet(mmRefCodeID) = True

        End Set

    End Property

    ''' <summary>
    ''' An empty value still sets the flag. CreateSQL then writes auth_code_id as an unquoted NULL.
    ''' </summary>
    Public Property AuthCodeID() As String

        Get
            AuthCodeID = msAuthCodeID
        End Get

        Set(ByVal Value As String)

            msAuthCodeID = Value
            mabSet(mmAuthCodeID) = True

        End Set

    End Property

    Public Property ReleaseOfInfo() As String

        Get
            ReleaseOfInfo = msReleaseOfInfo
        End Get

        Set(ByVal Value As String)

            msReleaseOfInfo = Value
            mabSet(mmReleaseOfInfo) = True

        End Set

    End Property


    ''' <summary>
    ''' A value of "0" means no user. CreateSQL clears it after adding the column, so update
    ''' statements still write '0', but the add procedure's parameter receives an empty value.
    ''' </summary>
    Public Property NotifyUserID() As String

        Get
            NotifyUserID = msNotifyUserID
        End Get

        Set(ByVal Value As String)

            msNotifyUserID = Value
            mabSet(mmNotifyUserID) = True

        End Set

    End Property

    Public Property NotifyDate() As String

        Get
            NotifyDate = msNotifyDate
        End Get

        Set(ByVal Value As String)

            ' The text is kept only when DBFormat turns it into something IsDate accepts;
            ' otherwise an empty string is stored. The flag is set in both cases, so an
            ' unparseable date still produces an empty notify_date column.
            If IsDate(gcODBC.DBFormat(Value, TransTypeFormat.DBDate, True)) Then
                msNotifyDate = Value
            Else
                msNotifyDate = vbNullString
            End If

            mabSet(mmNotifyDate) = True

        End Set

    End Property


    Public Property VerifyUserID() As String

        Get
            VerifyUserID = msVerifyUserID
        End Get

        Set(ByVal Value As String)

            msVerifyUserID = Value
            mabSet(mmVerifyUserID) = True

        End Set

    End Property

    Public Property VerifyDate() As String

        Get
            VerifyDate = msVerifyDate
        End Get

        Set(ByVal Value As String)

            ' Same rule as NotifyDate: an invalid date is stored as empty, and its column is still
            ' marked for writing.
            If IsDate(gcODBC.DBFormat(Value, TransTypeFormat.DBDate, True)) Then
                msVerifyDate = Value
            Else
                msVerifyDate = vbNullString
            End If

            mabSet(MMVerifyDate) = True

        End Set

    End Property

    Public Property PreCertNbr() As String

        Get
            PreCertNbr = msPreCertNbr
        End Get

        Set(ByVal Value As String)

            msPreCertNbr = Value
            mabSet(mmPreCertNbr) = True

        End Set

    End Property

    Public Property ReferralNbr() As String

        Get
            ReferralNbr = msReferralNbr
        End Get
        Set(ByVal Value As String)
            msReferralNbr = Value
            mabSet(mmReferralNbr) = True
        End Set
    End Property

    Public Property ProProcedure() As String

        Get
            ProProcedure = msProProcedure
        End Get

        Set(ByVal Value As String)

            msProProcedure = Value
            mabSet(mmProProcedure) = True

        End Set

    End Property


    Public Property ProState() As String

        Get
            ProState = msProState
        End Get

        Set(ByVal Value As String)

            msProState = Value
            mabSet(mmProState) = True

        End Set

    End Property

    Public Property ProDate() As String

        Get
            ProDate = msProDate
        End Get

        Set(ByVal Value As String)

            ' Same date rule as NotifyDate. An invalid value clears pro_date instead of keeping
            ' the previous date.
            If IsDate(gcODBC.DBFormat(Value, TransTypeFormat.DBDate, True)) Then
                msProDate = Value
            Else
                msProDate = vbNullString
            End If

            mabSet(mmProDate) = True

        End Set

    End Property

    Public Property OptClaimVal1() As String

        Get
            OptClaimVal1 = msOptClaimVal1
        End Get

        Set(ByVal Value As String)

            msOptClaimVal1 = Value
            mabSet(mmOptClaimVal1) = True

        End Set

    End Property

    Public Property GABetterHealth() As String

        Get
            GABetterHealth = msGABetterHealth
        End Get

        Set(ByVal Value As String)

            msGABetterHealth = Value
            mabSet(mmGABetterHealth) = True

        End Set

    End Property


    Public Property PropertyCasualtyNbr() As String
        Get
            PropertyCasualtyNbr = msPropertyCasualtyNbr
        End Get
        Set(ByVal Value As String)
            msPropertyCasualtyNbr = Value
            mabSet(mmPropertyCasualtyNbr) = True
        End Set
    End Property

    Public Property AppliancePlacedDate() As String
        Get
            AppliancePlacedDate = msAppliancePlacedDate
        End Get
        Set(ByVal Value As String)
            ' Same date rule as NotifyDate, applied to appl_placed_date.
            If IsDate(gcODBC.DBFormat(Value, TransTypeFormat.DBDate, True)) Then
                msAppliancePlacedDate = Value
            Else
                msAppliancePlacedDate = vbNullString
            End If
            mabSet(mmAppliancePlacedDate) = True
        End Set
    End Property

    Public Property ApplianceRemovalDate() As String
        Get
            ApplianceRemovalDate = msApplianceRemovalDate
        End Get
        Set(ByVal Value As String)
            ' Same date rule as NotifyDate, applied to appl_rmved_date.
            If IsDate(gcODBC.DBFormat(Value, TransTypeFormat.DBDate, True)) Then
                msApplianceRemovalDate = Value
            Else
                msApplianceRemovalDate = vbNullString
            End If
            mabSet(mmApplianceRemovalDate) = True
        End Set
    End Property


    Public Property Mode() As Byte
        Get
            Mode = myMode
        End Get
        Set(ByVal Value As Byte)
            myMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Value 1. CreateSQL queues the add procedure, and CheckReqdFields also requires COB and
    ''' person_id.
    ''' </summary>
    Public ReadOnly Property mmModeInsert() As Short
        Get
            'Mode where a new record will be inserted
            mmModeInsert = 1
        End Get
    End Property

    ''' <summary>
    ''' Value 2. CreateSQL queues an UPDATE that contains only the flagged columns.
    ''' </summary>
    Public ReadOnly Property mmModeUpdate() As Short
        Get
            'Mode where some key fields will be updated
            mmModeUpdate = 2
        End Get
    End Property

    Public Property ReWriteEncounterPayers() As Boolean
        Get
            ReWriteEncounterPayers = mbReWriteEncounterPayers
        End Get
        Set(ByVal Value As Boolean)
            mbReWriteEncounterPayers = Value
        End Set
    End Property

    ''' <summary>
    ''' Attached to the next statement that CreateSQL queues. AddEncounterPayer clears it
    ''' afterwards, so it is used for only one statement.
    ''' </summary>
    Public Property TimeStamp() As String
        Get
            TimeStamp = msTimeStamp
        End Get
        Set(ByVal Value As String)
            msTimeStamp = Value
        End Set
    End Property


    'PURPOSE: Add SQL into SQLString to add the
    '         payer to a person.
    'INPUT:   none
    'NOTES:   1. Requires that mode be set PRIOR to call.
    '         2. Valid modes for this function are insert.
    '         3. Raises error if required fields are not filled.
    Public Function AddEncounterPayer() As Boolean
        Dim bSuccess As Boolean
        bSuccess = False

        ' Nothing is queued if a required field is missing; CheckReqdFields has already shown the
        ' message for the first missing field.
        If CheckReqdFields(myMode) Then
            If CreateSQL() Then
                bSuccess = True
            End If
            ' Cleared even when CreateSQL fails, so the next call does not reuse this timestamp on
            ' a different statement.
            msTimeStamp = vbNullString
        End If

        AddEncounterPayer = bSuccess

    End Function


    ''' <summary>
    ''' Checks whether one encounter payer may be removed and deletes it when vDeleteIt is True or
    ''' the user confirms the claim warnings. Omitted arguments fall back to the instance fields,
    ''' and vInsPersonID falls back to PersonID. Returns True when every blocking check passes, even
    ''' when no delete was requested; returns False when a check blocks, the user cancels or an
    ''' error occurs.
    ''' </summary>
    Public Function RemoveEncounterPayer(Optional ByVal vEncounterID As Object = Nothing, Optional ByVal vPayerID As Object = Nothing, Optional ByVal vInsPersonID As Object = Nothing, Optional ByVal vPrompt As Object = Nothing, Optional ByVal vDeleteIt As Object = Nothing, Optional ByVal vTimestamp As Object = Nothing, Optional ByVal vPersonPayerID As Object = Nothing) As Boolean

        Dim macTransTS_Renamed() As MITAREXTransTSType
        Dim iAnswer As Short
        Dim sBuckets As String = Nothing
        Dim bEncPayerTranExistsBefor As Boolean = False
        Dim bRemovePayer As Boolean
        Dim sCOB As String
        Dim cManagedCare As New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
        Dim colErrors As New Collection
        Dim i As Short
        Dim sError As String
        Dim sEncPayerID As String
        Dim sBucketsWithDollars As String

        Dim sOpenEncCheck As String
        Dim sEncKey As String
        Dim sPayerKey As String
        Dim sInsPersonKey As String
        Dim sPersonPayerKey As String

        sOpenEncCheck = Nothing
        sEncPayerID = Nothing
        sBucketsWithDollars = Nothing
        bEncPayerTranExistsBefor = False

        On Error GoTo ErrHandler

        RemoveEncounterPayer = False


        If IsNothing(vEncounterID) Then vEncounterID = msEncounterID
        If IsNothing(vPayerID) Then vPayerID = msPayerID
        If IsNothing(vPersonPayerID) Then vPersonPayerID = msPersonPayerID
        If IsNothing(vInsPersonID) Then vInsPersonID = msPersonID

        If IsNothing(vPrompt) Then vPrompt = False
        If IsNothing(vDeleteIt) Then vDeleteIt = False

        If IsNothing(vTimestamp) Then vTimestamp = vbNullString

        ' Escaped once here through SqlText and reused in every WHERE clause below.
        sEncKey = SqlText(vEncounterID)
        sPayerKey = SqlText(vPayerID)
        sInsPersonKey = SqlText(vInsPersonID)
        sPersonPayerKey = SqlText(vPersonPayerID)


        ' PersonPayerID is not checked here. An empty value is matched as '' in the queries that
        ' follow.
        If ReqdFieldsError(vEncounterID, "EncounterID") Or ReqdFieldsError(vInsPersonID, "person_id") Or ReqdFieldsError(vPayerID, "PayerID") Then Exit Function

        If vPrompt = True Then
            gcMisc.MessageBoxTitle = "GalraNo"
            iAnswer = gcMisc.ShowMessageBox("Confirm removal of encounter insurance?", vbQuestion Or vbOKCancel, "")
        Else
            iAnswer = vbOK
        End If
        ' Cancelling the prompt leaves the result False and changes nothing.
        If iAnswer <> vbOK Then Exit Function


        'Do not let a user remove a payer if there are any unposted transactions.
        With mcTrans
            .Init()
            .Trans = "SELECT"
            ' Counts rows with post_ind 'N'. Any count blocks removal, whatever the value of
            ' CalledFromEncounterChanges.
            .VarColumns = "COUNT(*)"
            .Table = "transactions"
            'change made to patch SSPs c/s 8991
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & _
                    "source_id = '" & sEncKey & "' AND " & _
                    "source_type = 'V' AND " & _
                    "payer_id = '" & sPayerKey & "' AND " & _
                    "insured_person_id = '" & sInsPersonKey & "' AND " & _
                    "person_payer_id = '" & sPersonPayerKey & "' AND " & _
                    "post_ind = 'N'"
        End With

        iAnswer = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

        ' Val of the returned count text. A missing value gives 0, and removal continues.
        If Val(mcTrans.Vars(1)) <> 0 Then
            gcMisc.MessageBoxTitle = "GalraNo"
            gcMisc.ShowMessageBox("There are unposted transactions for this payer.  All transactions must be posted to allow the payer to be deleted.", vbInformation, "")
            Exit Function
        End If

        'Don't want this to show up when they 're buckets are just out of balance from the delling
        If mbCalledFromEncounterChanges = False Then
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .VarColumns = "SUM(tran_amt)"
                .Table = "transactions"
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & _
                        "source_id = '" & sEncKey & "' AND " & _
                        "source_type = 'V' AND " & _
                        "payer_id = '" & sPayerKey & "' AND " & _
                        "insured_person_id = '" & sInsPersonKey & "' AND " & _
                        "person_payer_id = '" & sPersonPayerKey & "' AND " & _
                        "post_ind = 'Y'"
            End With

            iAnswer = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

            If Val(mcTrans.Vars(1)) <> 0 Then
                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .VarColumns = "count(*)"
                    .Table = "transactions"
                    ' Counts posted rows whose batch is neither AADJ nor RVSL. Any such row means
                    ' the nonzero total comes from ordinary posted activity, and removal is
                    ' blocked.
                    .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & _
                            "source_id = '" & sEncKey & "' AND " & _
                            "source_type = 'V' AND " & _
                            "payer_id = '" & sPayerKey & "' AND " & _
                            "insured_person_id = '" & sInsPersonKey & "' AND " & _
                            "person_payer_id = '" & sPersonPayerKey & "' AND " & _
                            "post_ind = 'Y' AND batch_nbr <> 'AADJ' AND batch_nbr <> 'RVSL' "

                End With

                iAnswer = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                If Val(mcTrans.Vars(1)) <> 0 Then
                    gcMisc.MessageBoxTitle = "GalraNo"
                    gcMisc.ShowMessageBox("There are outstanding transactions for this payer.  Transactions must sum to zero to allow the payer to be deleted.", vbInformation, "")
                    Exit Function
                End If

                'if a patient only has two buckets out of balance and we need to allow them to delete the payer again
                'Uncommented so AADJS can get reversed on the last payer

                With mcTrans
                    .Init()
                    .Trans = "Select"
                    'TFS#1777 - Include patient ID because it's needed by DataCenter SSIS package
                    .Columns = "a.acct_id, pe.enc_id, tr.trans_id, pe.person_id"
                    ' Loads AADJ rows that have no RVSL row pointing back to them through link_id.
                    ' Columns 1 to 4 carry the account, encounter, transaction and person that the
                    ' reversal and the recalc below need.
                    .Table = "transactions tr (nolock) join patient_encounter pe (nolock) on tr.source_id = pe.enc_id join accounts a (nolock) on pe.practice_id = a.practice_id and pe.guar_id = a.guar_id and pe.guar_type = a.guar_type"
                    .Where = "where tr.practice_id = '" & gcMisc.PracticeID & "' AND " & _
                             "tr.source_id = '" & sEncKey & "' AND " & _
                             "tr.source_type = 'V' AND " & _
                             "payer_id = '" & sPayerKey & "' AND " & _
                             "insured_person_id = '" & sInsPersonKey & "' AND " & _
                             "person_payer_id = '" & sPersonPayerKey & "' AND " & _
                             "post_ind = 'Y' AND batch_nbr = 'AADJ' and not exists (select * from transactions tr2 (nolock) where tr.trans_id = tr2.link_id and tr2.batch_nbr = 'RVSL' )"
                End With


                iAnswer = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masData, miNumCols, mlNumRows, Nothing))
                'When masData gets filled and passed back, it defines the single dimension array
                'then loads it

                If mlNumRows > 0 Then

                    gcMisc.MessageBoxTitle = "GalraNo"
                    iAnswer = gcMisc.ShowMessageBox("There are automatic adjustments applied to this encounter for this payer. Do you want to reverse those adjustments to allow the payer to be removed?", CShort(vbQuestion Or vbYesNo), "")

                    If iAnswer = vbYes Then
                        ' Reverses each row in order using columns 1 to 3 and stops at the first
                        ' result other than -1.
                        For i = 1 To mlNumRows

                            iAnswer = CShort(BizReverseTransaction(Trim(masData(1, i)), Trim(masData(2, i)), "V", Trim(masData(3, i)), True, True, macTransTS_Renamed, True, False, False))
                            If iAnswer <> -1 Then
                                Exit For
                            End If

                        Next i

                        ' Posts the recalc only when every reversal returned -1. It uses the
                        ' person and encounter from the first row; all rows belong to the same
                        ' encounter because of the source_id filter.
                        If iAnswer = -1 Then
                            gcPlayBook.MMPostMessage(QBCalls.qbRecalcFromPrimary, Me, "V", Trim(masData(4, 1)), Trim(masData(2, 1)))
                            bEncPayerTranExistsBefor = True
                        End If

                        With mcTrans
                            .Init()
                            .Trans = "SELECT"
                            .VarColumns = "SUM(tran_amt)"
                            .Table = "transactions"
                            .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & _
                                    "source_id = '" & sEncKey & "' AND " & _
                                    "source_type = 'V' AND " & _
                                    "payer_id = '" & sPayerKey & "' AND " & _
                                    "insured_person_id = '" & sInsPersonKey & "' AND " & _
                                    "person_payer_id = '" & sPersonPayerKey & "' AND " & _
                                    "post_ind = 'Y'"
                        End With

                        ' Sums the posted rows again after the reversals. Any remaining nonzero
                        ' total still blocks removal.
                        iAnswer = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                        If Val(mcTrans.Vars(1)) <> 0 Then
                            gcMisc.MessageBoxTitle = "GalraNo"
                            gcMisc.ShowMessageBox("There are outstanding transactions for this payer.  Transactions must sum to zero to allow the payer to be deleted.", vbInformation, "")
                            Exit Function
                        End If
                    Else
                        Exit Function
                    End If
                Else
                    Exit Function
                End If
            End If
        End If

        'For the audit box.
        mcTrans.Init()
        mcTrans.Trans = "Select"
        mcTrans.Columns = "cob"
        mcTrans.Table = "encounter_payer"
        mcTrans.Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & _
                        "enc_id = '" & sEncKey & "' AND " & _
                        "person_payer_id = '" & sPersonPayerKey & "'"
        iAnswer = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masData, miNumCols, mlNumRows, Nothing))
        If mlNumRows > 0 Then
            sCOB = Trim(masData(1, 1))
        End If

        ' Runs only after adjustments were reversed above. Both updates go in one batch: the
        ' charges first, then the encounter status.
        If bEncPayerTranExistsBefor = True Then

            'Rebuild the skeleton
            ReDim macTransTS_Renamed(2)
            macTransTS_Renamed(1) = New MITAREXTransTSType


            If sCOB = "1" Then
                sOpenEncCheck = "proc_claim_cob1_ind"
                ' SQL Server evaluates every right-hand side from the row's values before the
                ' update, so pat_amt gains the old bucket amount. For example, cob1_amt 40 and
                ' pat_amt 10 become 0 and 50.
                sBuckets = "cob1_amt = 0, pat_amt = isnull(pat_amt,0) + cob1_amt "
            ElseIf sCOB = "2" Then
                sOpenEncCheck = "proc_claim_cob2_ind"
                sBuckets = "cob2_amt = 0, pat_amt = isnull(pat_amt,0) + cob2_amt "
            Else
                ' Any COB other than 1 or 2, including a missing one, uses the third bucket.
                sOpenEncCheck = "proc_claim_cob3_ind"
                sBuckets = "cob3_amt = 0, pat_amt = isnull(pat_amt,0) + cob3_amt "
            End If

            macTransTS_Renamed(1).Sql = "update charges set " & sOpenEncCheck & " = 'N', " & sBuckets & "where practice_id = '" & gcMisc.PracticeID & "' AND " & "source_type = 'V' and source_id = '" & sEncKey & "' "

            macTransTS_Renamed(2) = New MITAREXTransTSType
            ' Sets the encounter status to B, unless the status is U, and only when no charge on
            ' the encounter has all three claim indicators at N.
            macTransTS_Renamed(2).Sql = "update patient_encounter set enc_status = 'B' where practice_id = '" & gcMisc.PracticeID & "' AND enc_id = '" & sEncKey & "' and enc_status <> 'U' and " & " (select count(*) from charges where practice_id = '" & gcMisc.PracticeID & "' AND " & "source_type = 'V' and source_id = '" & sEncKey & "' " & " and (proc_claim_cob1_ind = 'N' and proc_claim_cob2_ind = 'N' and proc_claim_cob3_ind = 'N')) = 0 "

            iAnswer = gcMisc.Process(gcODBC.DBExecManyTS(macTransTS_Renamed, False, False))

        End If

        bRemovePayer = False
        ' Only removing COB 1 leads to proration after the delete. COB 2 and 3 only select their
        ' own claim indicator column.
        Select Case sCOB
            Case "1", "2", "3"
                sEncPayerID = "SUM(cob1_amt), SUM(cob2_amt), SUM(cob3_amt), source_id"

                If sCOB = "1" Then
                    sOpenEncCheck = "proc_claim_cob1_ind"
                    bRemovePayer = True
                ElseIf sCOB = "2" Then
                    sOpenEncCheck = "proc_claim_cob2_ind"
                Else
                    sOpenEncCheck = "proc_claim_cob3_ind"
                End If
            Case Else
                sEncPayerID = vbNullString
        End Select


        ' Skipped when the COB is not 1, 2 or 3, which also skips the rebill check.
        If sEncPayerID <> vbNullString Then
            With mcTrans
                .Init()
                .Trans = "Select"
                .Columns = sEncPayerID
                .Table = "charges"
                ' Grouping by source_id gives at most one row of bucket totals for the encounter.
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & "source_type = 'V' and source_id = '" & sEncKey & "' " & "GROUP BY source_id"
                .OrderBy = "Order By source_id"
            End With

            iAnswer = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masData, miNumCols, mlNumRows, Nothing))
            If mlNumRows = 1 Then
                ' Removal is blocked by money in the payer's own bucket or in any later bucket:
                ' COB 1 checks buckets 1 to 3, COB 2 checks 2 and 3, COB 3 checks only 3. For
                ' example, COB 1 with sums 5, 0, 7 lists "1, 3", and COB 2 with sums 0, 15, 0
                ' lists "2".
                Select Case sCOB
                    Case "1"
                        If Val(Trim(masData(1, 1))) <> 0 Then
                            sBucketsWithDollars = "1"
                            If Val(Trim(masData(2, 1))) <> 0 Then
                                sBucketsWithDollars = sBucketsWithDollars & ", 2"
                                If Val(Trim(masData(3, 1))) <> 0 Then
                                    sBucketsWithDollars = sBucketsWithDollars & ", 3"
                                End If
                            ElseIf Val(Trim(masData(3, 1))) <> 0 Then
                                sBucketsWithDollars = sBucketsWithDollars & ", 3"
                            End If
                        ElseIf Val(Trim(masData(2, 1))) <> 0 Then
                            sBucketsWithDollars = "2"
                            If Val(Trim(masData(3, 1))) <> 0 Then
                                sBucketsWithDollars = sBucketsWithDollars & ", 3"
                            End If
                        ElseIf Val(Trim(masData(3, 1))) <> 0 Then
                            sBucketsWithDollars = sBucketsWithDollars & "3"
                        End If
                    Case "2"
                        If Val(Trim(masData(2, 1))) <> 0 Then
                            sBucketsWithDollars = "2"
                            If Val(Trim(masData(3, 1))) <> 0 Then
                                sBucketsWithDollars = sBucketsWithDollars & ", 3"
                            End If
                        ElseIf Val(Trim(masData(3, 1))) <> 0 Then
                            sBucketsWithDollars = "3"
                        End If
                    Case "3"
                        If Val(Trim(masData(3, 1))) <> 0 Then
                            sBucketsWithDollars = "3"
                        End If
                End Select
                If sBucketsWithDollars <> vbNullString Then

                    gcMisc.MessageBoxTitle = "GalraNo"
                    gcMisc.ShowMessageBox("There is a dollar amount in balance control bucket " & sBucketsWithDollars & "." & vbCrLf & vbCrLf & "Balance control must be updated before this payer can be deleted.", vbInformation, "")
                    Exit Function
                End If
            ElseIf mlNumRows <> 0 Then
                gcMisc.MessageBoxTitle = "GalraNo"
                gcMisc.ShowMessageBox("Unexpected condition.  Expected only 1 or 0 records back when trying to sum charges for a COB.", vbExclamation, "")
            End If


            'Check to see if all rebill ind = N
            With mcTrans
                .Init()
                .Trans = "Select"
                ' Counts charges whose claim indicator for this COB is 'Y'; a null indicator
                ' counts as blank. Any count blocks removal.
                .Columns = "COUNT(" & sOpenEncCheck & ")"
                .Table = "charges"
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & _
                        "source_type = 'V' and source_id = '" & sEncKey & "' AND " & _
                        "isnull(" & sOpenEncCheck & ",'') = 'Y'"
            End With
            iAnswer = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masData, miNumCols, mlNumRows, Nothing))
            If mlNumRows = 1 Then
                If Val(Trim(masData(1, 1))) <> 0 Then
                    gcMisc.MessageBoxTitle = "GalraNo"
                    gcMisc.ShowMessageBox("There is a charge checked for rebill for this payer.  All charges must have their rebill indicator unchecked before this payer can be deleted.", vbInformation, "")
                    Exit Function
                End If
            End If
        End If

        'MMCheckClaimPayer checks for claimpayer table
        mcTrans.Init()

        ' The claim payer and claim checks only add warnings to colErrors. Unlike the checks
        ' above, they do not stop removal by themselves.
        mcTrans.Trans = "SELECT"
        mcTrans.VarColumns = "count(*)"
        mcTrans.Table = "claim_payers cp, claims"

        mcTrans.Where = "WHERE cp.payer_id = '" & sPayerKey & "'" & _
                " AND cp.insured_person_id = '" & sInsPersonKey & "'" & _
                " AND claims.enc_id = '" & sEncKey & "'" & _
                " AND claims.payer_id = '" & sPayerKey & "'" & _
                " AND claims.person_payer_id = '" & sPersonPayerKey & "'" & _
                " AND claims.practice_id = '" & gcMisc.PracticeID & "'" & _
                " AND claims.claim_id = cp.claim_id"

        iAnswer = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

        If Val(mcTrans.Vars(1)) > 0 Then
            Call colErrors.Add("- The insurance has attached claim payers.")
        End If

        'UPGRADE #63032 - Remove obsolete reference to claims.payer_id_p, claims.payer_id_s columns
        With mcTrans
            .Init()
            .Trans = "SELECT"
            .VarColumns = "COUNT(*)"
            .Table = "claims"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & _
                    "enc_id = '" & sEncKey & "' AND " & _
                    "payer_id = '" & sPayerKey & "' AND " & _
                    "insured_person_id = '" & sInsPersonKey & "' AND " & _
                    "person_payer_id = '" & sPersonPayerKey & "'"
        End With

        iAnswer = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

        If Val(mcTrans.Vars(1)) > 0 Then
            Call colErrors.Add("- The insurance has attached claims.")
        End If


        'allow the user to override the warning if we are in the clsENCOUNTER.BeforeUpdate function
        If colErrors.Count > 0 And mbCalledFromEncounterChanges = False Then
            ' Joins the warnings with line feeds; the first warning has no separator before it.
            sError = colErrors(1)

            For i = 2 To colErrors.Count
                sError = sError & vbLf & colErrors(CInt(i))
            Next

            gcMisc.MessageBoxTitle = "GalraNo"

            ' Answering No leaves the result False. Answering Yes forces the delete below, even
            ' when the caller passed vDeleteIt as False.
            If gcMisc.ShowMessageBox("Are you sure you want to remove this insurance?  The insurance is still attached as follows:" & vbLf & vbLf & sError, vbQuestion Or MsgBoxStyle.YesNo Or vbCritical, "Remove Encounter Insurance") = MsgBoxResult.No Then
                GoTo ExitFunction
            End If

            vDeleteIt = True

        End If


        'TFS 13625
        If vDeleteIt Then

            ' The event is logged before the delete, because its relationship lookup joins on the
            ' encounter_payer row that is about to be removed.
            MMLogSigEvents(vPersonPayerID, vEncounterID, sCOB, colErrors)

            'Rebuild the skeleton
            ReDim macTransTS_Renamed(1)
            macTransTS_Renamed(1) = New MITAREXTransTSType
            ' The caller's timestamp goes with the delete statement into DBExecManyTS.
            macTransTS_Renamed(1).Timestamp = vTimestamp
            macTransTS_Renamed(1).Sql = "DELETE FROM Encounter_payer WHERE practice_id = '" & gcMisc.PracticeID & "' AND " & "enc_id = '" & sEncKey & "' AND " & "person_payer_id = '" & sPersonPayerKey & "'"

            iAnswer = gcMisc.Process(gcODBC.DBExecManyTS(macTransTS_Renamed, False, False))

            ' Renumbering and proration run only when the delete batch reports -1.
            If iAnswer = -1 Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                ' Renumbers the remaining payers from 1 and makes the new first payer the
                ' encounter's COB 1 payer.
                ReseqEncounterPayers(vEncounterID)

                If bRemovePayer Then
                    With cManagedCare
                        .ContractEditModule = meContractEditMod
                        ' Proration uses the contract edit module set on this object, so set
                        ' ContractEditModule before removing a COB 1 payer.
                        .ProrateEncounter(vEncounterID, True, Nothing, False, Nothing, False)
                    End With
                End If

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If

        End If


        RemoveEncounterPayer = True


' Every exit through this label, including cancel and error paths, returns the result already set.
' Only reaching the assignment above gives True.
ExitFunction:
        cManagedCare = Nothing
        colErrors = Nothing
        macTransTS_Renamed = Nothing

        Exit Function

ErrHandler:
        ' gsErrorMessage gains one line per failure and is not cleared here.
        gcMisc.MMErrorMsg(Err, "MITAREXEncounterPayers", "RemoveEncounterPayer")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".RemoveEncounterPayer"
        GoTo ExitFunction

    End Function

    'PURPOSE: Get the encounter number for the message of a significant event
    'PARAMS: sPersonID: ID for the person record to event against 
    '        sEncounterID: encounter id to find the enc number to put into the message
    Private Function GetEncNbr(ByVal sPersonID As String, ByVal sEncounterID As String) As String
        Const ENC_NBR As Short = 1

        Dim GEcTrans As New MITAREXTransType
        Dim GsEncNbr As String
        Dim asData(,) As String
        Dim iNumCols As Integer
        Dim lNumRows As Long
        Dim iResult As Integer

        On Error GoTo ErrHandler
        GsEncNbr = Nothing
        asData = Nothing

        If sPersonID <> vbNullString And sEncounterID <> vbNullString Then
            With GEcTrans
                .Init()
                .Trans = "select"
                .Columns = "enc_nbr"
                .Table = "patient_encounter"
                .Where = "where person_id = '" & SqlText(sPersonID) & "' and enc_id = '" & SqlText(sEncounterID) & "'"
            End With

            iResult = gcMisc.Process(gcODBC.DBLoadArray(GEcTrans, asData, iNumCols, lNumRows, Nothing))
            If lNumRows > 0 Then
                GsEncNbr = asData(ENC_NBR, 1)
            Else
                GsEncNbr = "n/a"
            End If
        End If

ExitHere:
        GEcTrans = Nothing
        asData = Nothing
        GetEncNbr = GsEncNbr

        Exit Function

ErrHandler:
        gcMisc.MMErrorMsg(Err, "MITAREXEncounterPayers", "GetEncNbr")
        GoTo ExitHere

    End Function


    ''' <summary>
    ''' Records one reorder event from the before and after strings captured by MMGetCOBOrder, so
    ''' both captures must be taken first.
    ''' </summary>
    Public Sub MMEncInsReorderedSigEvent(ByVal sPersonID As String, ByVal sEncounterID As String)

        Dim cEvent As MITAREXEvent
        Dim cEvents As MITAREXEvents
        Dim cLayer As MITAREXLayer

        On Error GoTo ErrHandler

        ' Creates the shared significant-event object on first use and connects it to the global
        ' ODBC and misc objects.
        If gcSigEvents Is Nothing Then
            gcSigEvents = New MITAREXSigEvents
            gcSigEvents.MMODBC = gcODBC
            gcSigEvents.MMMisc = gcMisc
        End If

        With gcSigEvents.MMLayers
            ' A new layer keeps this event apart from any others. The layer is saved, cleared and
            ' removed again before returning.
            cLayer = .Add(Nothing)
            cEvents = cLayer.MMEvents

            With cEvents.MMSourceIDs
                .Item(SourceIDConstants.sicPersonID).ID = sPersonID
                .Item(SourceIDConstants.sicEncounterID).ID = sEncounterID
            End With

            cEvent = cEvents.Add(Nothing)

            With cEvent
                cEvent.ID = EventIDConstants.sieEncInsNewOrder
                .PracticeID = gcMisc.PracticeID
                .EnterpriseID = gcMisc.EnterpriseID
                ' COB is the last character of the after string: "PayerA - COB: 1, PayerB - COB:
                ' 2" gives 2, and an empty string gives 0. Only one character is taken, so COB 12
                ' would give 2.
                .COB = CInt(IIf(msCOBOrderAfter = vbNullString, 0, Right(msCOBOrderAfter, 1)))
                .Message = "Encounter Insurance Re-Ordered - " & GetEncNbr(sPersonID, sEncounterID)
                .OldData = IIf(msCOBOrderBefore = vbNullString, "<none>", msCOBOrderBefore)
                .NewData = IIf(msCOBOrderAfter = vbNullString, "<none>", msCOBOrderAfter)

            End With

            With cEvents
                .Save()
                .Clear()
            End With
            gcSigEvents.MMLayers.Remove(cLayer.Index)
        End With

ExitHere:
        cEvent = Nothing
        cEvents = Nothing
        cLayer = Nothing

        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, "MITAREXEncounterPayers", "MMEncInsReorderedSigEvent")
        GoTo ExitHere

    End Sub


    'PURPOSE: Puts all of the insurance names in order into strings to be tracked.
    Public Sub MMGetCOBOrder(ByVal sMode As String, ByVal oList As Object, ByVal iPayerNameColumn As Integer)

        Dim i As Integer

        If sMode = "BEFORE" Then
            msCOBOrderBefore = vbNullString
            For i = 0 To (oList.ListCount - 1)
                If oList.TextMatrix(i, iPayerNameColumn) <> "Patient" Then
                    If i = 0 Then
                        msCOBOrderBefore = oList.TextMatrix(i, iPayerNameColumn) & " - COB: " & i + 1
                    Else
                        msCOBOrderBefore = msCOBOrderBefore & ", " & oList.TextMatrix(i, iPayerNameColumn) & " - COB: " & i + 1
                    End If
                End If
            Next i
        ElseIf sMode = "AFTER" Then
            msCOBOrderAfter = vbNullString
            For i = 0 To (oList.ListCount - 1)
                If oList.TextMatrix(i, iPayerNameColumn) <> "Patient" Then
                    If i = 0 Then
                        msCOBOrderAfter = oList.TextMatrix(i, iPayerNameColumn) & " - COB: " & i + 1
                    Else
                        msCOBOrderAfter = msCOBOrderAfter & ", " & oList.TextMatrix(i, iPayerNameColumn) & " - COB: " & i + 1
                    End If
                End If
            Next i
        End If

    End Sub


    'Check for a change in cob.order.before and cob.order.after.
    Public Function MMCOBOrderChanged() As Boolean


        If msCOBOrderBefore = msCOBOrderAfter Then
            MMCOBOrderChanged = False
        Else
            MMCOBOrderChanged = True
        End If

    End Function
    'PURPOSE: Check for required field
    'INPUT :  yFlag - 1 add, 2 update
    '         output message
    'NOTES:   1. Raises error if required field not supplied.
    Private Function CheckReqdFields(ByVal yFlag As Byte) As Boolean

        CheckReqdFields = False

        If ReqdFieldsError(gcMisc.PracticeID, "PracticeID") Then Exit Function

        If ReqdFieldsError(msEncounterID, "EncounterID") Then Exit Function
        If ReqdFieldsError(msInsuredPersonID, "InsuredPersonID") Then Exit Function
        If ReqdFieldsError(msPayerID, "PayerID") Then Exit Function
        If ReqdFieldsError(msPersonPayerID, "PersonPayerID") Then Exit Function

        Select Case yFlag

            Case mmModeInsert
                If ReqdFieldsError(msCOB, "COB") Then Exit Function
                If ReqdFieldsError(msPersonID, "person_id") Then Exit Function

        End Select

        CheckReqdFields = True

    End Function


    'PURPOSE: Function to show the message box for a required
    '         field not filled in
    Private Function ReqdFieldsError(ByVal sVar As String, ByVal sMsg As String) As Boolean

        If sVar = vbNullString Then
            gcMisc.ShowMessageBox("MMCEncounterPayer: The required parameter " & sMsg & " was not supplied.  The action you are attempting with the encounter payers record cannot be completed.", vbExclamation, "")
            ReqdFieldsError = True
        Else
            ReqdFieldsError = False
        End If

    End Function


    'PURPOSE: Write the SQL out.
    'INPUT:  Mode - 1 insert (add new payer with new skeleton and sql array)
    '               2 used in clsENCOUNTERS.BeforeUpdate (append transaction to given sql array )
    Public Function Go() As Boolean

        Dim i As Short

        On Error GoTo ErrHandler

        Go = False

        If mbReWriteEncounterPayers Then
            If myMode <> mmModeInsert Then
                gcMisc.ShowMessageBox("ReWriteEncounterPayers flag may only be on when in Insert mode!", vbExclamation, "")
                Exit Function
            End If

            ' RemoveAllEncounterPayers always adds two statements, so when this flag is on the
            ' automatic AddEncounterPayer call below never runs. The caller must queue the new
            ' payers before calling Go.
            If Not RemoveAllEncounterPayers() Then GoTo ExitFunction
        End If

        ' When nothing was queued, the current property values are queued as a single payer.
        If mcolItems.Count = 0 Then
            If Not AddEncounterPayer() Then GoTo ExitFunction

            If mcolItems.Count = 0 Then
                gcMisc.ShowMessageBox("MMCEncounterPayers: Not enough data to 'Go'.", vbOKOnly, "")
                GoTo ExitFunction
            End If
        End If

        ' Slot 0 stays empty, and items keep their queue order, so an encounter update queued by
        ' CreateSQL runs before its payer statement.
        ReDim macTransTS(mcolItems.Count)

        For i = 1 To mcolItems.Count
            macTransTS(i) = New MITAREXTransTSType
            macTransTS(i) = mcolItems.Item(CInt(i))
        Next i

        Go = (gcMisc.Process(gcODBC.DBExecManyTS(macTransTS, False, False)) = -1)
        ' Diagnosis mappings are rebuilt after the batch, whether the batch succeeded or not.
        RemapDiags()

ExitFunction:
        ' Both collections are cleared on every exit, so a failed batch is not retried on the next
        ' Go.
        mcolItems = Nothing
        mcolItems = New Collection
        mcolTimeStamp = Nothing
        mcolTimeStamp = New Collection
        Exit Function

ErrHandler:
        gcMisc.MMErrorMsg(Err, "MITAREXEncounterPayers", "Go")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Go"
        GoTo ExitFunction

    End Function


    'PURPOSE: Add SQL for inserting or updating payer
    Private Function CreateSQL() As Boolean
        Dim sSql As String

        Dim sWhere As String
        Dim sCols As String

        Dim datNotifyDate As String
        Dim datVerifyDate As String
        Dim datProDate As String
        Dim sNotifyUserID As String
        Dim macTransTS_Renamed() As MITAREXTransTSType
        Dim i As Integer
        Dim bReturnStatus As Boolean
        Dim bSaveAll As Boolean
        Dim sVerifyUserID As String
        Dim bFlag(21) As Boolean
        Dim sPreCertNbr As String
        Dim sProProcedure As String
        Dim sProcState As String
        Dim sAssignCode As String
        Dim bUseRemainingEncounterAuth As Boolean
        Dim sAuthCodeID As String
        Dim sRelInfo As String
        Dim sReferralNbr As String
        Dim sOptClaimVal1 As String
        Dim sGABetterHealth As String
        Dim sEncounterCopayAmt As String
        Dim bUseRemainingEncounterRef As Boolean
        Dim sRefCodeID As String
        Dim sPropertyCasualtyNbr As String
        Dim sAppliancePlacedDate As String
        Dim sApplianceRemovalDate As String

        sCols = vbNullString
        sWhere = vbNullString
        sSql = vbNullString
        bFlag(0) = False

        On Error GoTo ErrHandler

        macTransTS_Renamed = Nothing
        CreateSQL = False
        bSaveAll = False

        'PT# 61441 - If an insert then we need to see if we are updating an existing record
        '                               So we will save off all of the data in the record
        '                               which will be reapplied.
        If myMode = mmModeInsert Then
            Call AddCol(sCols, sWhere, "practice_id", gcMisc.PracticeID)
            Call AddCol(sCols, sWhere, "enterprise_id", gcMisc.EnterpriseID)
            Call AddCol(sCols, sWhere, "enc_id", msEncounterID)
            Call AddCol(sCols, sWhere, "insured_person_id", msInsuredPersonID)
            Call AddCol(sCols, sWhere, "payer_id", msPayerID)
            Call AddCol(sCols, sWhere, "person_payer_id", msPersonPayerID)

            ' Looks for an existing row for this encounter and person payer. The 21 columns come
            ' back as masData(1..21, 1) in the order listed, and the assignments below depend on
            ' that order.
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "encounter_payer"
                .Columns = "notify_user_id, notify_date, verify_user_id, " & _
                        "verify_date, precert_nbr, pro_procedure, pro_state, " & _
                        "pro_date, assign_benefits_code, release_of_info, " & _
                        "opt_claim_value_1, GAbetterhealth_nbr, encounter_copay_amt, " & _
                        "use_rem_enc_auth_ind, auth_code_id, referral_nbr, referral_id, use_rem_enc_ref_ind, property_casualty_nbr, " & _
                        "appl_placed_date,appl_rmved_date  "
                .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "'" & " AND enc_id = '" & SqlText(msEncounterID) & "'" & " AND person_payer_id = '" & SqlText(msPersonPayerID) & "'"
            End With

            i = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masData, miNumCols, mlNumRows, Nothing))

            ' If I got something back then save it ..else hard code with nothing
            If mlNumRows > 0 Then
                ' Saves the caller's flags in bFlag, under the same index as each mm constant, and
                ' saves the caller's values in the local copies. The stored row then replaces
                ' them, so the statement is built from what the table already holds. The block
                ' after the statement puts the caller's state back.
                bSaveAll = True
                bFlag(5) = mabSet(mmNotifyUserID)
                bFlag(6) = mabSet(mmNotifyDate)
                bFlag(7) = mabSet(mmVerifyUserID)
                bFlag(8) = mabSet(MMVerifyDate)
                bFlag(9) = mabSet(mmPreCertNbr)
                bFlag(18) = mabSet(mmReferralNbr)
                bFlag(10) = mabSet(mmProProcedure)
                bFlag(11) = mabSet(mmProState)
                bFlag(12) = mabSet(mmProDate)

                bFlag(1) = mabSet(mmAssignBenefits)
                bFlag(2) = mabSet(mmReleaseOfInfo)
                bFlag(17) = mabSet(mmAuthCodeID)
                bFlag(16) = mabSet(mmUseRemainingEncounterAuth)
                bFlag(20) = mabSet(mmUseRemainingEncounterRef)

                'PT  64790 - 
                bFlag(19) = mabSet(mmRefCodeID)

                sNotifyUserID = msNotifyUserID
                datNotifyDate = msNotifyDate
                sVerifyUserID = msVerifyUserID
                datVerifyDate = msVerifyDate
                sPreCertNbr = msPreCertNbr
                sReferralNbr = msReferralNbr
                sProProcedure = msProProcedure
                sProcState = msProState
                datProDate = msProDate
                sAssignCode = msAssignBenefitsCode
                bUseRemainingEncounterAuth = mbUseRemainingEncounterAuth
                sAuthCodeID = msAuthCodeID
                sRelInfo = msReleaseOfInfo
                sOptClaimVal1 = msOptClaimVal1
                sGABetterHealth = msGABetterHealth
                sEncounterCopayAmt = msEncounterCopayAmt
                sRefCodeID = msRefCodeID
                sPropertyCasualtyNbr = msPropertyCasualtyNbr
                sAppliancePlacedDate = msAppliancePlacedDate
                sApplianceRemovalDate = msApplianceRemovalDate
                bUseRemainingEncounterRef = mbUseRemainingEncounterRef

                ' Forces these flags on so that the column-building block below includes each
                ' stored value.
                mabSet(mmNotifyUserID) = True
                mabSet(mmNotifyDate) = True
                mabSet(mmVerifyUserID) = True
                mabSet(MMVerifyDate) = True
                mabSet(mmPreCertNbr) = True
                mabSet(mmReferralNbr) = True
                mabSet(mmProProcedure) = True
                mabSet(mmProState) = True
                mabSet(mmProDate) = True
                mabSet(mmAssignBenefits) = True
                mabSet(mmReleaseOfInfo) = True
                mabSet(mmAuthCodeID) = True

                'PT  64790 - 
                mabSet(mmRefCodeID) = True

                msNotifyUserID = Trim$(masData(1, 1))
                msNotifyDate = Trim$(masData(2, 1))
                msVerifyUserID = Trim$(masData(3, 1))
                msVerifyDate = Trim$(masData(4, 1))
                msPreCertNbr = Trim$(masData(5, 1))
                msProProcedure = Trim$(masData(6, 1))
                msProState = Trim$(masData(7, 1))
                msProDate = Trim$(masData(8, 1))
                msAssignBenefitsCode = Trim$(masData(9, 1))
                msReleaseOfInfo = Trim$(masData(10, 1))
                msOptClaimVal1 = Trim$(masData(11, 1))
                msGABetterHealth = Trim$(masData(12, 1))
                msEncounterCopayAmt = Trim$(masData(13, 1))
                ' A stored indicator becomes True only when it is exactly 'Y' after trimming; any
                ' other value, including empty, gives False.
                mbUseRemainingEncounterAuth = IIf(CStr(Trim$(masData(14, 1))) = "Y", True, False)
                msAuthCodeID = Trim$(masData(15, 1))
                msReferralNbr = Trim$(masData(16, 1))
                msRefCodeID = Trim$(masData(17, 1))
                mbUseRemainingEncounterRef = IIf(CStr(Trim$(masData(18, 1))) = "Y", True, False)
                msPropertyCasualtyNbr = Trim$(masData(19, 1))
                msAppliancePlacedDate = Trim$(masData(20, 1))
                msApplianceRemovalDate = Trim$(masData(21, 1))

            End If

        End If

        'Create an encounter update transaction that is needed if this is the first
        '  encounter payer added (i.e., COB = 1) 
        If msCOB = "1" Then
            ' A second COB 1 on the same instance only shows a warning; the encounter update is
            ' still queued.
            If mbAddedCob1 Then
                gcMisc.MessageBoxTitle = "GalraNo"
                gcMisc.ShowMessageBox("Warning: You have previously added a encounter" & " payer with COB of 1 before.  This may cause problems.", vbExclamation, "")
            End If
            ' Queued ahead of the payer statement, so the encounter's COB 1 columns are written
            ' first in Go's batch.
            Call AddEncounterUpdate()
            mbAddedCob1 = True
        End If

        ' Each flagged field becomes one column through AddCol. In insert mode empty values are
        ' left out; in update mode they are written as ''.
        If mabSet(mmPersonID) Then Call AddCol(sCols, sWhere, "person_id", msPersonID)
        If mabSet(mmCOB) Then Call AddCol(sCols, sWhere, "cob", msCOB, False)
        If mabSet(mmNotifyUserID) Then
            Call AddCol(sCols, sWhere, "notify_user_id", msNotifyUserID)
            If Trim$(msNotifyUserID) = "0" Then msNotifyUserID = vbNullString
        End If
        If mabSet(mmNotifyDate) Then Call AddCol(sCols, sWhere, "notify_date", msNotifyDate)
        If mabSet(mmVerifyUserID) Then
            Call AddCol(sCols, sWhere, "verify_user_id", msVerifyUserID)
            If Trim$(msVerifyUserID) = "0" Then msVerifyUserID = vbNullString
        End If
        If mabSet(MMVerifyDate) Then Call AddCol(sCols, sWhere, "verify_date", msVerifyDate)
        If mabSet(mmPreCertNbr) Then Call AddCol(sCols, sWhere, "precert_nbr", msPreCertNbr)
        If mabSet(mmReferralNbr) Then Call AddCol(sCols, sWhere, "referral_nbr", msReferralNbr)
        If mabSet(mmProProcedure) Then Call AddCol(sCols, sWhere, "pro_procedure", msProProcedure)
        If mabSet(mmProState) Then Call AddCol(sCols, sWhere, "pro_state", msProState)
        If mabSet(mmProDate) Then Call AddCol(sCols, sWhere, "pro_date", msProDate)
        If mabSet(mmOptClaimVal1) Then Call AddCol(sCols, sWhere, "opt_claim_value_1", msOptClaimVal1)
        If mabSet(mmGABetterHealth) Then Call AddCol(sCols, sWhere, "GAbetterhealth_nbr", msGABetterHealth)
        If mabSet(mmEncounterCopayAmt) Then Call AddCol(sCols, sWhere, "encounter_copay_amt", Replace(msEncounterCopayAmt, ",", vbNullString), False)

        If mabSet(mmReleaseOfInfo) Then Call AddCol(sCols, sWhere, "release_of_info", msReleaseOfInfo)

        ' A flagged but empty auth code is written as an unquoted NULL rather than ''. An
        ' unflagged auth code is not written at all.
        If mabSet(mmAuthCodeID) And Not msAuthCodeID = vbNullString Then
            Call AddCol(sCols, sWhere, "auth_code_id", msAuthCodeID)
        ElseIf mabSet(mmAuthCodeID) And msAuthCodeID = vbNullString Then
            Call AddCol(sCols, sWhere, "auth_code_id", "NULL", False)
        End If

        If mabSet(mmRefCodeID) And Not msRefCodeID = vbNullString Then
            Call AddCol(sCols, sWhere, "referral_id", msRefCodeID)
        ElseIf mabSet(mmRefCodeID) And msRefCodeID = vbNullString Then
            Call AddCol(sCols, sWhere, "referral_id", "NULL", False)
        End If

        If mabSet(mmAssignBenefits) Then Call AddCol(sCols, sWhere, "assign_benefits_code", msAssignBenefitsCode)
        If mabSet(mmUseRemainingEncounterAuth) Then Call AddCol(sCols, sWhere, "use_rem_enc_auth_ind", IIf(mbUseRemainingEncounterAuth, "Y", "N"))
        If mabSet(mmUseRemainingEncounterRef) Then Call AddCol(sCols, sWhere, "use_rem_enc_ref_ind", IIf(mbUseRemainingEncounterRef, "Y", "N"))
        If mabSet(mmPropertyCasualtyNbr) Then Call AddCol(sCols, sWhere, "property_casualty_nbr", msPropertyCasualtyNbr)
        If mabSet(mmAppliancePlacedDate) Then Call AddCol(sCols, sWhere, "appl_placed_date", msAppliancePlacedDate)
        If mabSet(mmApplianceRemovalDate) Then Call AddCol(sCols, sWhere, "appl_rmved_date", msApplianceRemovalDate)


        '---------------------------------------------------------------------//
        If myMode = mmModeInsert Then 'Insert

            ReDim macTransTS_Renamed(1)
            macTransTS_Renamed(1) = New MITAREXTransTSType

            ' The add goes through the ng_add_encounter_payer procedure, with each field passed as
            ' a typed parameter. Insurance type, claim type and both use-remaining indicators are
            ' passed as Nothing.
            With macTransTS_Renamed(1).Procedure
                .ProcedureName = "ng_add_encounter_payer"
                .AddParmVar("pi_person_payer_id", msPersonPayerID, TransTypeFormat.DBText)
                .AddParmVar("pi_created_by", gcMisc.User, TransTypeFormat.DBText)
                .AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.DBText)
                .AddParmVar("pi_person_id", msPersonID, TransTypeFormat.DBText)
                .AddParmVar("pi_payer_id", msPayerID, TransTypeFormat.DBText)
                .AddParmVar("pi_enterprise_id", gcMisc.EnterpriseID, TransTypeFormat.DBText)
                .AddParmVar("pi_enc_id", msEncounterID, TransTypeFormat.DBText)
                .AddParmVar("pi_insured_person_id", msInsuredPersonID, TransTypeFormat.DBText)
                ' COB is passed as numeric, and the copay as money with its commas removed.
                .AddParmVar("pi_cob", msCOB, TransTypeFormat.DBNumeric)
                .AddParmVar("pi_encounter_copay_amt", Replace(msEncounterCopayAmt, ",", vbNullString), TransTypeFormat.DBMoney)
                .AddParmVar("pi_ins_type", Nothing, TransTypeFormat.DBNullIfEmpty)
                .AddParmVar("pi_claim_type", Nothing, TransTypeFormat.DBNullIfEmpty)
                .AddParmVar("pi_notify_user_id", msNotifyUserID, TransTypeFormat.DBNullIfEmpty)
                .AddParmVar("pi_verify_date", msVerifyDate, TransTypeFormat.DBText)
                .AddParmVar("pi_precert_nbr", msPreCertNbr, TransTypeFormat.DBText)
                .AddParmVar("pi_assign_benefits_code", msAssignBenefitsCode, TransTypeFormat.DBText)
                .AddParmVar("pi_release_of_info", msReleaseOfInfo, TransTypeFormat.DBText)
                .AddParmVar("pi_pro_date", msProDate, TransTypeFormat.DBNullIfEmpty)
                .AddParmVar("pi_pro_procedure", msProProcedure, TransTypeFormat.DBText)
                .AddParmVar("pi_pro_state", msProState, TransTypeFormat.DBText)
                .AddParmVar("pi_opt_claim_value_1", msOptClaimVal1, TransTypeFormat.DBText)
                .AddParmVar("pi_notify_date", msNotifyDate, TransTypeFormat.DBText)
                .AddParmVar("pi_verify_user_id", msVerifyUserID, TransTypeFormat.DBNullIfEmpty)
                .AddParmVar("pi_GAbetterhealth_nbr", msGABetterHealth, TransTypeFormat.DBText)
                .AddParmVar("pi_use_rem_enc_auth_ind", Nothing, TransTypeFormat.DBNullIfEmpty)
                .AddParmVar("pi_auth_code_id", msAuthCodeID, TransTypeFormat.DBNullIfEmpty)
                .AddParmVar("pi_referral_nbr", msReferralNbr, TransTypeFormat.DBText)
                .AddParmVar("pi_referral_id", msRefCodeID, TransTypeFormat.DBNullIfEmpty)
                .AddParmVar("pi_use_rem_enc_ref_ind", Nothing, TransTypeFormat.DBNullIfEmpty)
                .AddParmVar("pi_property_casualty_nbr", msPropertyCasualtyNbr, TransTypeFormat.DBText)
                .AddParmVar("pi_appl_placed_date", msAppliancePlacedDate, TransTypeFormat.DBText)
                .AddParmVar("pi_appl_rmved_date", msApplianceRemovalDate, TransTypeFormat.DBText)
            End With

            ' The statement and its timestamp are added together so the two collections stay
            ' aligned.
            mcolItems.Add(macTransTS_Renamed(1))
            mcolTimeStamp.Add(msTimeStamp)
            bReturnStatus = True

        ElseIf myMode = mmModeUpdate Then 'Update

            ReDim macTransTS_Renamed(1)
            macTransTS_Renamed(1) = New MITAREXTransTSType

            ' Builds the SET list from the flagged columns and keys it by practice, encounter and
            ' person payer. For example, COB 2 and precert ABC give SET cob = 2, precert_nbr =
            ' 'ABC'.
            sSql = "UPDATE encounter_payer SET " & sCols
            sSql = sSql & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND enc_id = '" & SqlText(msEncounterID) & "' AND person_payer_id = '" & SqlText(msPersonPayerID) & "'"
            macTransTS_Renamed(1).Sql = sSql
            macTransTS_Renamed(1).Signature = SignatureFormat.sigNoCommonSignature

            mcolItems.Add(macTransTS_Renamed(1))
            mcolTimeStamp.Add(msTimeStamp)

            'Set this so that we are positive it encounter level updates 
            '  have in fact been done.
            bReturnStatus = True

        Else

            gcMisc.ShowMessageBox("Invalid Mode used in MMCEncounterPayers!", vbExclamation, "")

        End If

        '---------------------------------------------------------------------//

        If bSaveAll Then
            mabSet(mmNotifyUserID) = bFlag(5)
            mabSet(mmNotifyDate) = bFlag(6)
            mabSet(mmVerifyUserID) = bFlag(7)
            mabSet(MMVerifyDate) = bFlag(8)
            mabSet(mmPreCertNbr) = bFlag(9)
            mabSet(mmReferralNbr) = bFlag(18)
            mabSet(mmProProcedure) = bFlag(10)
            mabSet(mmProState) = bFlag(11)
            mabSet(mmProDate) = bFlag(12)
            mabSet(mmAssignBenefits) = bFlag(1)
            mabSet(mmUseRemainingEncounterAuth) = bFlag(16)
            mabSet(mmReleaseOfInfo) = bFlag(2)
            mabSet(mmAuthCodeID) = bFlag(17)
            mabSet(mmRefCodeID) = bFlag(19)
            mabSet(mmUseRemainingEncounterRef) = bFlag(20)
            msNotifyUserID = sNotifyUserID
            msNotifyDate = datNotifyDate
            msVerifyUserID = sVerifyUserID
            msVerifyDate = datVerifyDate
            msPreCertNbr = sPreCertNbr
            msReferralNbr = sReferralNbr
            msProProcedure = sProProcedure
            msProState = sProcState
            msProDate = datProDate
            msAssignBenefitsCode = sAssignCode
            msAuthCodeID = sAuthCodeID
            msReleaseOfInfo = sRelInfo
            msOptClaimVal1 = sOptClaimVal1
            msGABetterHealth = sGABetterHealth
            msEncounterCopayAmt = sEncounterCopayAmt
            mbUseRemainingEncounterAuth = bUseRemainingEncounterAuth
            msRefCodeID = sRefCodeID
            mbUseRemainingEncounterRef = bUseRemainingEncounterRef
            msPropertyCasualtyNbr = sPropertyCasualtyNbr
            msAppliancePlacedDate = sAppliancePlacedDate
            msApplianceRemovalDate = sApplianceRemovalDate

        End If


ExitFunction:
        ' Errors also end here and return False unless a statement had already been marked as
        ' queued.
        CreateSQL = bReturnStatus

        Exit Function


ErrHandler:

        gcMisc.MMErrorMsg(Err, "MITAREXEncounterPayers", "CreateSQL")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".CreateSQL"
        GoTo ExitFunction


    End Function

    'PURPOSE: Returns a value for use inside a quoted sql literal.
    Private Function SqlText(ByVal vValue As Object) As String
        ' Convert.ToString turns Nothing into an empty string before the quotes are checked, so a
        ' missing argument becomes ''.
        Return gcODBC.DBCheckSingleQuotes(Convert.ToString(vValue))
    End Function

    'PURPOSE: Adds a value into a sql command.
    'PARAMS:  sCols, the columns in our sql command
    '         sValues, corresponding values 
    '         sColName, the column name to add
    '         svalue, the value to add
    '         vQuote, quote the value or not    
    Private Sub AddCol(ByRef sCols As String, ByVal sValues As String, ByVal sColName As String, ByVal sValue As String, Optional ByVal vQuote As Object = Nothing, Optional ByVal vMode As Object = Nothing)
        Dim iMode As Byte

        If IsNothing(vQuote) Then
            vQuote = True
        End If

        If IsNothing(vMode) Then
            iMode = myMode
        Else
            iMode = vMode
        End If

        ' Quotes are escaped before the value is wrapped, so a value containing an apostrophe
        ' stays one literal.
        sValue = gcODBC.DBCheckSingleQuotes(sValue)

        If iMode = mmModeInsert Then
            ' An empty value is dropped in insert mode, so its column is left out of the list.
            If sValue = vbNullString Then Exit Sub

            If sCols = vbNullString Then
                sCols = sColName
            Else
                sCols = sCols & ", " & sColName
            End If

            If sValues = vbNullString Then
                sValues = IIf(vQuote, "'" & sValue & "'", sValue)
            Else
                sValues = sValues & ", " & IIf(vQuote, "'" & sValue & "'", sValue)
            End If

        ElseIf iMode = mmModeUpdate Then

            ' For example, sCols "cob = 2" plus precert_nbr "ABC" becomes "cob = 2, precert_nbr =
            ' 'ABC'". With vQuote False the value goes in bare, as it does for NULL or numbers.
            ' Any other mode value adds nothing.
            If sCols = vbNullString Then
                sCols = sColName & " = " & IIf(vQuote, "'" & sValue & "'", sValue)
            Else
                sCols = sCols & ", " & sColName & " = " & IIf(vQuote, "'" & sValue & "'", sValue)
            End If

        End If
    End Sub


    'PURPOSE: Reset the encounter record after encounter payer added
    Private Sub AddEncounterUpdate()

        Dim macTransTS_Renamed() As MITAREXTransTSType
        Dim lDTStamp As Integer = 0
        Dim sEncHold As String

        ' modify_timestamp_tz gets the server reference ID when time zones are enabled and 0
        ' otherwise. With no gsDSN the static TimeZoneDbHelper check is used; otherwise a helper
        ' bound to that connection is created. The same block appears in the other
        ' encounter-updating methods.
        If gsDSN = vbNullString Then
            If TimeZoneDbHelper.TimeZonesEnabled Then
                Dim dtStamp As New ServerDateTime()
                lDTStamp = dtStamp.ReferenceId
                dtStamp = Nothing
            End If
        Else
            Dim tzDbHelper = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim dtStamp As New ServerDateTime(tzDbHelper)
            If tzDbHelper.TimeZonesEnabled Then
                lDTStamp = dtStamp.ReferenceId
                dtStamp = Nothing
            End If
        End If

        ' Repeats the required-field check that AddEncounterPayer already made.
        If Not CheckReqdFields(myMode) Then Exit Sub

        If msCOB <> "1" Then
            gcMisc.ShowMessageBox("AddEncounterUpdate function may only be called for COB = 1!", vbExclamation, "")
            Exit Sub
        End If

        ReDim macTransTS_Renamed(1)
        macTransTS_Renamed(1) = New MITAREXTransTSType

        sEncHold = "UPDATE patient_encounter SET " & "cob1_insured_person_id = '" & SqlText(msInsuredPersonID) & "', " & "    cob1_payer_id = '" & SqlText(msPayerID) & "', " & "    cob1_person_payer_id = '" & SqlText(msPersonPayerID) & "', " & "modify_timestamp_tz = " & CStr(lDTStamp) & " " & "WHERE practice_id = '" & gcMisc.PracticeID & "' AND       enc_id = '" & SqlText(msEncounterID) & "'"

        macTransTS_Renamed(1).Sql = sEncHold

        mcolItems.Add(macTransTS_Renamed(1))
        ' Encounter-level statements carry no timestamp.
        mcolTimeStamp.Add(vbNullString)

        sEncHold = MMCheckEncounterHold(msPayerID, msEncounterID)

        ' VB string comparison treats Nothing and "" as equal, so this is True only for a nonempty
        ' hold statement.
        If sEncHold > vbNullString Then

            ReDim macTransTS_Renamed(1)
            macTransTS_Renamed(1) = New MITAREXTransTSType

            macTransTS_Renamed(1).Sql = sEncHold

            mcolItems.Add(macTransTS_Renamed(1))
            mcolTimeStamp.Add(vbNullString)

        End If

        macTransTS_Renamed = Nothing

    End Sub


    'This removes all of the encounter payers.  It is
    'used when the user is going to replace all of the
    'encounter payers.
    Private Function RemoveAllEncounterPayers() As Boolean

        Dim macTransTS_Renamed() As MITAREXTransTSType
        Dim lDTStamp As Integer = 0
        Dim sEncPayerDelete As String

        If gsDSN = vbNullString Then
            If TimeZoneDbHelper.TimeZonesEnabled Then
                Dim dtStamp As New ServerDateTime()
                lDTStamp = dtStamp.ReferenceId
                dtStamp = Nothing
            End If
        Else
            Dim tzDbHelper = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim dtStamp As New ServerDateTime(tzDbHelper)
            If tzDbHelper.TimeZonesEnabled Then
                lDTStamp = dtStamp.ReferenceId
                dtStamp = Nothing
            End If
        End If


        RemoveAllEncounterPayers = False

        ' Only practice and encounter are checked. An empty PersonID still builds the delete with
        ' person_id = ''.
        If ReqdFieldsError(gcMisc.PracticeID, "PracticeID") Or ReqdFieldsError(msEncounterID, "EncounterID") Then Exit Function


        ReDim macTransTS_Renamed(2)
        macTransTS_Renamed(1) = New MITAREXTransTSType

        sEncPayerDelete = "UPDATE patient_encounter SET cob1_insured_person_id = NULL, " & _
            "    cob1_payer_id = NULL, " & _
            "    cob1_person_payer_id = NULL, " & _
            "modify_timestamp_tz = " & CStr(lDTStamp) & " " & _
            "WHERE practice_id = '" & gcMisc.PracticeID & "' AND " & _
            "      enc_id = '" & SqlText(msEncounterID) & "'"

        macTransTS_Renamed(1).Sql = sEncPayerDelete

        'if there are currently no items in the list then just
        'add it to the list
        If mcolItems.Count = 0 Then

            ' With an empty queue, the clear statement becomes item 1, and the delete inserted at
            ' position 1 below then moves it to item 2.
            mcolItems.Add(macTransTS_Renamed(1))
            'add the time stamp of the previous qb call if one exists
            mcolTimeStamp.Add(vbNullString)
        Else
            'if there are items in the list then this patch was created
            'by transaction reversal and we need to put the hold first
            mcolItems.Add(macTransTS_Renamed(1), , 1)
            mcolTimeStamp.Add(vbNullString, , 1)
        End If

        'Add delete sql
        sEncPayerDelete = "DELETE FROM Encounter_payer WHERE practice_id = '" & gcMisc.PracticeID & "' AND " & _
            "      enc_id = '" & SqlText(msEncounterID) & "' AND " & _
            "      person_id = '" & SqlText(msPersonID) & "'"
        macTransTS_Renamed(2) = New MITAREXTransTSType
        macTransTS_Renamed(2).Sql = sEncPayerDelete

        mcolItems.Add(macTransTS_Renamed(2), , 1)
        ' The delete carries msTimeStamp; the clear statement carries no timestamp.
        mcolTimeStamp.Add(msTimeStamp, , 1)

        RemoveAllEncounterPayers = True

        macTransTS_Renamed = Nothing


    End Function


    ''' <summary>
    ''' Renumbers an encounter's payers as 1, 2, 3 and so on in their current cob order and makes
    ''' the first payer the encounter's COB 1 payer, all in one batch. When no payers remain, it
    ''' clears the encounter's COB 1 columns instead.
    ''' </summary>
    Public Sub ReseqEncounterPayers(ByVal sEncounterID As String)

        Dim macTransTS_Renamed() As MITAREXTransTSType
        Dim i As Short
        Dim lDTStamp As Integer = 0
        Dim sEncHold As String

        ' Same timestamp rule as AddEncounterUpdate.
        If gsDSN = vbNullString Then
            If TimeZoneDbHelper.TimeZonesEnabled Then
                Dim dtStamp As New ServerDateTime()
                lDTStamp = dtStamp.ReferenceId
                dtStamp = Nothing
            End If
        Else
            Dim tzDbHelper = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim dtStamp As New ServerDateTime(tzDbHelper)
            If tzDbHelper.TimeZonesEnabled Then
                lDTStamp = dtStamp.ReferenceId
                dtStamp = Nothing
            End If
        End If

        mcTrans.Init()
        With mcTrans
            .Trans = "Select"
            .Columns = "payer_id, insured_person_id, person_payer_id"
            .Table = "encounter_payer"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & "enc_id = '" & SqlText(sEncounterID) & "'"
            .OrderBy = "order by cob"
        End With

        i = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masData, miNumCols, mlNumRows, Nothing))

        If mlNumRows <= 0 Then
            ReDim macTransTS_Renamed(1)
            macTransTS_Renamed(1) = New MITAREXTransTSType

            macTransTS_Renamed(1).Sql = "UPDATE patient_encounter SET cob1_insured_person_id = NULL, " & "    cob1_payer_id = NULL, " & "    cob1_person_payer_id = NULL, " & "modify_timestamp_tz = " & CStr(lDTStamp) & " " & "WHERE practice_id = '" & gcMisc.PracticeID & "' AND " & "      enc_id = '" & SqlText(sEncounterID) & "'"

            i = gcMisc.Process(gcODBC.DBExecManyTS(macTransTS_Renamed, False, False))

            macTransTS_Renamed = Nothing

            Exit Sub
        End If

        ' Slot 1 updates patient_encounter from the first row. Slots 2 to rows+1 set cob on each
        ' row. Slot rows+2 holds the bill-hold update or an empty statement. With three payers,
        ' the array runs from 0 to 5, and slot 5 is the hold slot.
        ReDim macTransTS_Renamed(mlNumRows + 2)
        macTransTS_Renamed(1) = New MITAREXTransTSType

        macTransTS_Renamed(1).Sql = "UPDATE patient_encounter SET cob1_insured_person_id = '" & SqlText(Trim$(masData(2, 1))) & "', " & "    cob1_payer_id = '" & SqlText(Trim$(masData(1, 1))) & "', " & "    cob1_person_payer_id = '" & SqlText(Trim$(masData(3, 1))) & "', " & "modify_timestamp_tz = " & CStr(lDTStamp) & " " & "WHERE practice_id = '" & gcMisc.PracticeID & "' AND " & "      enc_id = '" & SqlText(sEncounterID) & "'"

        For i = 1 To mlNumRows
            macTransTS_Renamed(i + 1) = New MITAREXTransTSType

            ' Each row's position becomes its new cob, so existing values 1 and 3 become 1 and 2.
            macTransTS_Renamed(i + 1).Sql = "UPDATE encounter_payer SET cob = " & CStr(i) & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND enc_id = '" & SqlText(sEncounterID) & "' AND person_payer_id = '" & SqlText(Trim$(masData(3, CInt(i)))) & "'"

            macTransTS_Renamed(i + 1).Signature = SignatureFormat.sigNoCommonSignature
        Next i

        '7585
        sEncHold = MMCheckEncounterHold(Trim$(masData(1, 1)), sEncounterID)

        ' After the loop, i is rows+1, so this fills the last slot. When no hold applies, that
        ' slot keeps an empty Sql.
        macTransTS_Renamed(i + 1) = New MITAREXTransTSType
        If sEncHold > vbNullString Then
            macTransTS_Renamed(i + 1).Sql = sEncHold
        End If


        i = gcMisc.Process(gcODBC.DBExecManyTS(macTransTS_Renamed, False, False))

        macTransTS_Renamed = Nothing

    End Sub

    ''' <summary>
    ''' Releases the shared query objects, the statement collections, the grid and the change flags.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        mcTrans = Nothing
        macTransTS = Nothing

        Array.Clear(moTrans, 0, moTrans.Length)
        Array.Clear(mabSet, 0, mabSet.Length)

        masData = Nothing
        mcolItems = Nothing
        mcolTimeStamp = Nothing
    End Sub

    'PURPOSE: Check if the encounter should be put on hold status based upon the payer bill_hold_day field 
    'PARMS:   sPayerID, person payer id to find the payer_id in .
    '         If the field is set to a value greater than zero for the payer,
    '         then check the encounter and updated accordingly.
    Private Function MMCheckEncounterHold(ByVal sPayerID As String, ByVal sEncounterID As String) As String

        Dim i As Short
        Dim sData As String
        Dim lDTStamp As Integer = 0

        ' Same timestamp rule as AddEncounterUpdate.
        If gsDSN = vbNullString Then
            If TimeZoneDbHelper.TimeZonesEnabled Then
                Dim dtStamp As New ServerDateTime()
                lDTStamp = dtStamp.ReferenceId
                dtStamp = Nothing
            End If
        Else
            Dim tzDbHelper = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim dtStamp As New ServerDateTime(tzDbHelper)
            If tzDbHelper.TimeZonesEnabled Then
                lDTStamp = dtStamp.ReferenceId
                dtStamp = Nothing
            End If
        End If


        On Error GoTo ErrHandler

        If sPayerID = vbNullString Then Return ""

        'Determine bill_hold_days from practice_payers
        mcTrans.Init()
        With mcTrans
            .Trans = "SELECT"
            .Table = "practice_payers"
            .VarColumns = "bill_hold_days"
            .Where = "WHERE payer_id = '" & SqlText(sPayerID) & "' and practice_id = '" & gcMisc.PracticeID & "'"
        End With

        i = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

        'If bill_hold_days is greater than zero
        If Val(mcTrans.Vars(1)) > 0 Then
            ' With 3 hold days, bill_hold_date becomes billable_timestamp plus 3 days as YYYYMMDD
            ' text. This applies only to status U encounters whose bill_hold_date is blank or
            ' null, so an existing hold date is kept.
            sData = "UPDATE patient_encounter SET bill_hold_date = " & _
                    gcODBC.GetDBConvert(gcODBC.GetDBDateAdd("dd", CShort(mcTrans.Vars(1)), "billable_timestamp", ""), _
                                         "char(8)", "YYYYMMDD") & _
                                         ", modify_timestamp_tz = " & CStr(lDTStamp) & _
                                         " WHERE practice_id = '" & gcMisc.PracticeID & "' AND " & _
                                         "enc_id = '" & SqlText(sEncounterID) & "' AND " & _
                                         gcODBC.GetDBIsBlankOrNull("bill_hold_date") & " AND " & _
                                         "enc_status = 'U'"
            Return sData

        ElseIf CBool(gcODBC.GetPracticePref(PreferenceKeyID.UseBillHoldDaysInUninsured, False)) Then
            'Find payer type ID
            mcTrans.Init()
            With mcTrans
                .Trans = "SELECT"
                .Table = "payer_mstr"
                .VarColumns = "claim_type"
                .Where = "WHERE payer_id = '" & SqlText(sPayerID) & "'"
            End With

            i = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

            'If payer is a patient payer
            If mcTrans.Vars(1) = gcClaimMisc.ClaimType(ClaimTypeEnum.ctUninsured) Then
                sData = "UPDATE patient_encounter SET bill_hold_date = " & _
                        gcODBC.GetDBConvert(gcODBC.GetDBDateAdd("dd", CShort(gcODBC.GetPracticePref(PreferenceKeyID.BillHoldDaysInUninsured, False)), "billable_timestamp", ""), _
                                             "char(8)", "YYYYMMDD") & _
                                             ", modify_timestamp_tz = " & CStr(lDTStamp) & _
                                             " WHERE practice_id = '" & gcMisc.PracticeID & "' AND " & _
                                             "enc_id = '" & SqlText(sEncounterID) & "' AND " & _
                                             gcODBC.GetDBIsBlankOrNull("bill_hold_date") & " AND " & _
                                             "enc_status = 'U'"
                Return sData
            Else
                Return vbNullString
            End If
        Else
            Return vbNullString
        End If

ExitFunction:
        Exit Function

ErrHandler:
        ' On error, the function falls through to its end and returns Nothing, which the callers'
        ' > vbNullString test treats as no hold.
        gcMisc.MMErrorMsg(Err, "MITAREXEncounterPayers", "MMCheckEncounterHold")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".MMCheckEncounterHold"
        GoTo ExitFunction
    End Function


    ''' <summary>
    ''' Records a deletion event for the payer row whose person_payer_id is sPayerID. The event
    ''' carries the payer name, the relationship for the COB and the encounter number. The warnings
    ''' gathered by RemoveEncounterPayer go into NewData, each followed by a space.
    ''' </summary>
    Private Sub MMLogSigEvents(ByVal sPayerID As String, ByVal sEncounterID As String, ByVal sCOB As String, ByVal colErrors As Collection)

        Dim i As Integer
        ' These locals hide the shared fields of the same names, so this method leaves the
        ' class-level result grid alone.
        Dim masData(,) As String
        Dim miNumCols As Short
        Dim mlNumRows As Integer
        Dim cEvent As MITAREXEvent
        Dim cEvents As MITAREXEvents
        Dim cLayer As MITAREXLayer
        Dim mcTrans1 As MITAREXTransType
        Dim sEncounter As String = String.Empty
        Dim sWhere As String = String.Empty
        Dim sName As String = String.Empty
        Dim sRelShip As String = String.Empty


        On Error GoTo ErrHandler

        masData = Nothing
        mcTrans1 = New MITAREXTransType

        'get encounter_nbr and person_id which are for tran table to find the insured person
        With mcTrans1
            .Init()
            .Trans = "Select"
            .Table = "patient_encounter"
            .Columns = "person_id, enc_nbr"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & _
                    "enc_id = '" & SqlText(sEncounterID) & "'"
        End With
        i = gcMisc.Process(gcODBC.DBLoadArray(mcTrans1, masData, miNumCols, mlNumRows, Nothing))
        If mlNumRows > 0 Then
            sWhere = Trim$(masData(1, 1))
            sEncounter = Trim$(masData(2, 1))
        End If

        cLayer = gcSigEvents.MMLayers.Add(Nothing)
        cEvents = cLayer.MMEvents
        With cEvents.MMSourceIDs
            ' The person source ID is set only when exactly one encounter row came back. The
            ' encounter source ID is always set.
            If mlNumRows = 1 Then .Item(SourceIDConstants.sicPersonID).ID = sWhere
            .Item(SourceIDConstants.sicEncounterID).ID = sEncounterID
        End With
        cEvent = cEvents.Add(Nothing)

        With mcTrans1
            .Init()
            .Trans = "Select"
            .Table = "person_payer pp, payer_mstr pm"
            .Columns = "pp.payer_name"
            .Where = "where pm.payer_id = pp.payer_id and person_payer_id = '" & SqlText(sPayerID) & "'"
        End With
        i = gcMisc.Process(gcODBC.DBLoadArray(mcTrans1, masData, miNumCols, mlNumRows, Nothing))
        sName = Trim$(masData(1, 1))

        ' The relationship is looked up only for an encounter payer at this COB whose insured
        ' person differs from the patient. With no match, the text stays empty.
        With mcTrans1
            .Init()
            .Trans = "Select"
            .Table = "person_relationship pr, code_tables ct, encounter_payer ep"
            .Columns = "ct.description"
            .Where = "where pr.relation_code = ct.code and " & _
                        "ct.code_type = 'relation' and " & _
                        "pr.related_person_id = '" & SqlText(sWhere) & "' and " & _
                        "ep.person_id <> ep.insured_person_id and " & _
                        "ep.cob = '" & SqlText(sCOB) & "' and " & _
                        "ep.enc_id = '" & SqlText(sEncounterID) & "'"
        End With
        i = gcMisc.Process(gcODBC.DBLoadArray(mcTrans1, masData, miNumCols, mlNumRows, Nothing))
        If mlNumRows = 0 Then
            sRelShip = ""
        Else
            sRelShip = ", Relationship: " & Trim$(masData(1, 1))
        End If
        With cEvent
            cEvent.ID = EventIDConstants.sieEncInsDeleted
            .PracticeID = gcMisc.PracticeID
            .PayerName = sName
            .Relationship = sRelShip
            .Message = "Encounter insurance deleted: " & sName & sRelShip & " - Encounter: " & sEncounter
            If colErrors.Count > 0 Then
                For i = 1 To colErrors.Count
                    .NewData = .NewData & colErrors(i) & " "
                Next


            End If

        End With

        With cEvents
            .Save()
            .Clear()
        End With
        ' Removing the layer after saving keeps later events out of it.
        gcSigEvents.MMLayers.Remove(cLayer.Index)

ExitHere:
        mcTrans1 = Nothing
        cEvent = Nothing
        cEvents = Nothing
        cLayer = Nothing

        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, "MITAREXEncounterPayers", "MMLogSigEvents")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".MMLogSigEvents"
        GoTo ExitHere
    End Sub

    ''' <summary>
    ''' Rebuilds encounter_diag_mappings for msEncounterID. It deletes the existing mappings, then
    ''' calls ng_create_enc_payer_mappings once for the encounter-level diagnoses and once for each
    ''' charge that has diagnoses. DTE and LNO each point at column 1 of their own queries; CHG_ID
    ''' is column 5, charge_id.
    ''' </summary>
    Private Sub RemapDiags()

        Const DTE As Short = 1
        Const LNO As Short = 1
        Const CHG_ID As Short = 5

        Dim i As Short, j As Short, k As Integer
        Dim cTrans As New MITAREXTransType
        Dim macTransTS_Renamed() As MITAREXTransTSType
        Dim iNumCols As Short
        Dim lNumRows As Short

        Dim sDiagsCH As String = Nothing
        Dim sDateCH As String = Nothing
        Dim sDiagMapID As String

        On Error GoTo ErrHandler

        masData = Nothing

        'get encounter date
        With mcTrans
            .Init()
            .Trans = "select top 1 "
            .Table = "patient_encounter pe (nolock)"
            ' Style 112 returns the encounter date as yyyymmdd text, which is passed as pi_date.
            .Columns = "CONVERT(varchar(8), pe.enc_timestamp, 112) "
            .Where = "where pe.practice_id = '" & gcMisc.PracticeID & _
                    "' and pe.enc_id = '" & SqlText(msEncounterID) & "'"
        End With

        k = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masData, iNumCols, lNumRows, Nothing))
        If lNumRows > 0 Then
            sDateCH = masData(DTE, 1)
        End If

        'delete existing mappings
        With cTrans
            .Init()
            .Trans = "DELETE"
            .Table = "encounter_diag_mappings"
            .Where = "WHERE enc_id = '" & SqlText(msEncounterID) & "'"
        End With

        ' The delete runs on its own before any new mapping is created, not in the same batch as
        ' them.
        k = gcMisc.Process(gcODBC.DBTransSingle(moTrans, cTrans, Nothing))

        'get a diag mapping unique ID
        sDiagMapID = gcODBC.CreateGUID

        'Get unique set of Encounter'level diags and insert mappings
        masData = Nothing
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "encounter_diags (nolock)"
            .Columns = "icd9cm_code_id"
            .Where = "where practice_id = '" & gcMisc.PracticeID & _
                    "' and enc_id = '" & SqlText(msEncounterID) & "'"
        End With

        k = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masData, iNumCols, lNumRows, Nothing))
        ' Joins every encounter diagnosis ID with commas; IDs 11, 12 and 13 become "11,12,13".
        For i = 1 To lNumRows
            If sDiagsCH <> vbNullString Then
                sDiagsCH = sDiagsCH & ","
            End If
            sDiagsCH = sDiagsCH & "" & masData(LNO, i) & ""
        Next

        ' With no encounter diagnoses, the encounter-level call is skipped.
        If sDiagsCH <> vbNullString Then
            'execute the stored procedure
            Erase macTransTS_Renamed

            ReDim macTransTS_Renamed(1)
            macTransTS_Renamed(1) = New MITAREXTransTSType

            With macTransTS_Renamed(1).Procedure
                .Init()
                .ProcedureName = "ng_create_enc_payer_mappings"
                .AddParmVar("pi_enc_id", msEncounterID, TransTypeFormat.DBText)
                .AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.DBText)
                .AddParmVar("pi_diagnosis_code_id", sDiagsCH, TransTypeFormat.DBText)
                .AddParmVar("pi_user_id", gcMisc.User, TransTypeFormat.DBText)
                .AddParmVar("pi_date", sDateCH, TransTypeFormat.DBText)
                .AddParmVar("pi_type", "V", TransTypeFormat.DBText)
                .AddParmVar("pi_diag_mapping_id", sDiagMapID, TransTypeFormat.DBText)
            End With

            k = gcMisc.Process(gcODBC.DBExecManyTS(macTransTS_Renamed, False, False))
        End If

        'get a diag mapping unique ID
        sDiagMapID = gcODBC.CreateGUID

        'Get unique set of Charge'level diags and insert mappings
        masData = Nothing
        With mcTrans
            .Init()
            .Trans = "select "
            .Table = "charges (nolock)"
            .Columns = "icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, charge_id"
            .Where = "where practice_id = '" & gcMisc.PracticeID & _
                    "' and source_id = '" & SqlText(msEncounterID) & "'"
        End With

        k = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masData, iNumCols, lNumRows, Nothing))
        For i = 1 To lNumRows
            sDiagsCH = vbNullString
            ' Takes up to four diagnosis columns and stops at the first empty one, so 11, 12, "",
            ' 14 gives "11,12".
            For j = 1 To 4
                If masData(j, i) = vbNullString Then Exit For
                If sDiagsCH <> vbNullString Then
                    sDiagsCH = sDiagsCH & ","
                End If
                sDiagsCH = sDiagsCH & masData(j, i)
            Next j

            ' A charge whose first diagnosis is empty gets no mapping call.
            If sDiagsCH <> vbNullString Then
                'execute the stored procedure
                Erase macTransTS_Renamed

                ReDim macTransTS_Renamed(1)
                macTransTS_Renamed(1) = New MITAREXTransTSType

                With macTransTS_Renamed(1).Procedure
                    .Init()
                    .ProcedureName = "ng_create_enc_payer_mappings"
                    .AddParmVar("pi_enc_id", msEncounterID, TransTypeFormat.DBText)
                    .AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.DBText)
                    .AddParmVar("pi_diagnosis_code_id", sDiagsCH, TransTypeFormat.DBText)
                    .AddParmVar("pi_user_id", gcMisc.User, TransTypeFormat.DBText)
                    .AddParmVar("pi_date", sDateCH, TransTypeFormat.DBText)
                    .AddParmVar("pi_type", "C", TransTypeFormat.DBText)
                    .AddParmVar("pi_charge_id", masData(CHG_ID, i), TransTypeFormat.DBText)
                    .AddParmVar("pi_diag_mapping_id", sDiagMapID, TransTypeFormat.DBText)
                End With

                k = gcMisc.Process(gcODBC.DBExecManyTS(macTransTS_Renamed, False, False))
            End If
        Next

ExitHere:
        Erase macTransTS_Renamed
        cTrans = Nothing

        sDiagsCH = vbNullString
        sDateCH = vbNullString

        ' Reached on both the normal path and the error path, after cleanup.
        gcMisc.ReRaiseError()

        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, "MITAREXEncounterPayers", "RemapDiags")
        gsErrorMessage = gsErrorMessage & _
            vbNewLine & Err.Description & ":  " & TypeName(Me) & ".RemapDiags"
        GoTo ExitHere

    End Sub

End Class
