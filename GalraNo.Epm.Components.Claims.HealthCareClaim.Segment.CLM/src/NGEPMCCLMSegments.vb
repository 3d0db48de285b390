Option Strict Off
Option Explicit On

''' <summary>
''' The NGEPMCCLMSegments class stores a collection of CLM (Claim Information) segment objects.
''' </summary>
Public Class NGEPMCCLMSegments
    Implements IEnumerable

    ''' <summary>
    ''' Values are set explicitly and skip numbers. No member is 0, so a default value of this type
    ''' matches none of them, and any number converts to the enum without error.
    ''' </summary>
    Public Enum CLMFrequencyTypeCode
        mmCLMFrequencyTypeCdOrig = 1
        mmCLMFrequencyTypeCdCorrected = 6
        mmCLMFrequencyTypeCdReplace = 7
        mmCLMFrequencyTypeCdVoid = 8

    End Enum

    ''' <summary>
    ''' This set starts at 0, so a default value of this type reads as mmCLMResponseCodeNo rather
    ''' than as unset.
    ''' </summary>
    Public Enum CLMResponseCode

        mmCLMResponseCodeNo = 0
        mmCLMResponseCodeYes = 1
        mmCLMResponseCodeBlank = 2
        mmCLMResponseCodePatRefuses = 3
    End Enum

    Public Enum CLMPatientSigSrcCode
        ' 0-Signature authorization form - block 12 & 13, 1-Signed HCFA Form, 2-Signature authorization form - block 13, 3-Signed by provider, 4-Signature on authorization form - block 12, 5-No Signature
        mmCLMPatientSigSrcCodeSigAuthFormBlck12And13 = 0
        mmCLMPatientSigSrcCodeSignedHCFA = 1
        mmCLMPatientSigSrcCodeSigAuthFormBlck13 = 2
        mmCLMPatientSigSrcCodeSigByProv = 3
        mmCLMPatientSigSrcCodeSigAuthFormBlck12 = 4
        mmCLMPatientSigSrcCodeSigNone = 5
    End Enum

    Public Enum CLMProviderAcceptAssignCode

        mmCLMProviderAcceptAssigned = 0
        mmCLMProviderAcceptAssignAccepted = 1
        mmCLMProviderAcceptNotAssigned = 2
        mmCLMProviderAcceptPatRefuses = 3
    End Enum

    Public Enum CLMProviderAgreeCode
        mmCLMProviderAgreeCodePartAgree = 0
        mmCLMProviderAgreeCodeNone = 1
    End Enum

    Public Enum CLMReleaseOfInfoCode

        mmCLMReleaseOfInfoCodeAppropReleaseOfInfo = 0
        mmCLMReleaseOfInfoCodeInformedConsent = 1
        mmCLMReleaseOfInfoCodeLimitedAbility = 2
        mmCLMReleaseOfInfoCodeNo = 3
        mmCLMReleaseOfInfoCodeOnFile = 4
        mmCLMReleaseOfInfoCodeYes = 5
    End Enum

    Public Enum CLMSpecialProgCode

        mmCLMSpecialProgCodeEPSDT = 1
        mmCLMSpecialProgCodePhysHandi = 2
        mmCLMSpecialProgCodeSpecFed = 3
        mmCLMSpecialProgCodeDisability = 4
        mmCLMSpecialProgCodeInducedAbortDanger = 5
        mmCLMSpecialProgCodeInducedAbortRape = 6
        mmCLMSpecialProgCodeSecondOpinion = 7
        mmCLMSpecialProgCodeNone = 8
    End Enum

    Public Enum CLMRelatedCausesCode

        mmCLMRelatedCausesCodeAutoAcc = 0
        mmCLMRelatedCausesCodeAbuse = 1
        mmCLMRelatedCausesCodeAnotherPartyResp = 2
        mmCLMRelatedCausesCodeEmployment = 3
        mmCLMRelatedCausesCodeOtherAcc = 4
        mmCLMRelatedCausesCodeNone = 5
    End Enum

    ''' <summary>
    ''' None is 0 even though it is listed last, so a default value of this type equals
    ''' mmCLMDelayReasonCodeNone. Numbers 12 to 14 have no member.
    ''' </summary>
    Public Enum CLMDelayReasonCode

        mmCLMDelayReasonCodeProof = 1
        mmCLMDelayReasonCodeLitigation = 2
        mmCLMDelayReasonCodeAuthDelays = 3
        mmCLMDelayReasonCodeDelayInCert = 4
        mmCLMDelayReasonCodeDelayInSupply = 5
        mmCLMDelayReasonCodeDelayInDel = 6
        mmCLMDelayReasonCodeThirdParty = 7
        mmCLMDelayReasonCodeDelayInElig = 8
        mmCLMDelayReasonCodeOrigClaimRej = 9
        mmCLMDelayReasonCodeAdminDelay = 10
        mmCLMDelayReasonCodeOther = 11
        mmCLMDelayReasonCodeNaturalDisaster = 15
        mmCLMDelayReasonCodeNone = 0
    End Enum

    ''' <summary>
    ''' Members are not in numeric order (50 follows 56). Only the assigned number matters, so
    ''' moving a member is harmless but renumbering one is not.
    ''' </summary>
    Public Enum CLMFacilityCodeVal

        mmCLMFacilityCodeValOfc = 11
        mmCLMFacilityCodeValHome = 12
        mmCLMFacilityCodeValInpHosp = 21
        mmCLMFacilityCodeValOutHosp = 22
        mmCLMFacilityCodeValEmergRm = 23
        mmCLMFacilityCodeValAmbSurg = 24
        mmCLMFacilityCodeValBirthCenter = 25
        mmCLMFacilityCodeValMilitTreat = 26
        mmCLMFacilityCodeValSkilledNurse = 31
        mmCLMFacilityCodeValNursingFac = 32
        mmCLMFacilityCodeValCustodCare = 33
        mmCLMFacilityCodeValHospice = 34
        mmCLMFacilityCodeValAmbLand = 41
        mmCLMFacilityCodeValAmbAir = 42
        mmCLMFacilityCodeValInpPsych = 51
        mmCLMFacilityCodeValPsychFac = 52
        mmCLMFacilityCodeValCommMental = 53
        mmCLMFacilityCodeValInterMedCare = 54
        mmCLMFacilityCodeValResSub = 55
        mmCLMFacilityCodeValPsychRes = 56
        mmCLMFacilityCodeValFedQual = 50
        mmCLMFacilityCodeValMassImmun = 60
        mmCLMFacilityCodeValCompInp = 61
        mmCLMFacilityCodeValCompOut = 62
        mmCLMFacilityCodeValEndStage = 65
        mmCLMFacilityCodeValStatePHC = 71
        mmCLMFacilityCodeValRuralHealth = 72
        mmCLMFacilityCodeValIndLab = 81
        mmCLMFacilityCodeValOtherUnlistedFac = 99
    End Enum
    ''' <summary>
    ''' Visual Basic Collection: numeric indexes start at 1 and keys must be unique. Every member
    ''' reads it without a null check, so New must create it first.
    ''' </summary>
    Private mcolCLMSegments As Collection

    ''' <summary>
    ''' Adds a new CLMSegment to the collection of CLMSegment objects.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMICLMSegment

        'create a new object
        Dim objNewMember As New NGEPMICLMSegment


        ' An empty key stores the segment without a key, so it can then be reached only by index
        ' or by enumeration.
        AddCLMSegment(objNewMember, sKey)
        ' Setting the local to Nothing below does not touch the collection, which keeps its own
        ' reference to the new segment.
        Add = objNewMember

        'destroy the object
        objNewMember = Nothing

    End Function

    ''' <summary>
    ''' Adds a new CLMSegment to the collection of CLMSegment objects.
    ''' </summary>
    Public Function AddClaim(Optional ByRef sKey As String = "") As NGEPMCCLMClaim

        'create a new object
        Dim objNewMember As New NGEPMCCLMClaim

        ' sKey is ByRef but never assigned here, so the caller's variable comes back unchanged.
        AddCLMSegment(objNewMember, sKey)
        AddClaim = objNewMember

        'destroy the object
        objNewMember = Nothing

    End Function

    ''' <summary>
    '''  Adds a new CLMSegment to the collection of CLMSegment objects.
    ''' </summary>
    Public Function AddUB92Claim(Optional ByRef sKey As String = "") As NGEPMCCLMUB92Claim

        'create a new object
        Dim objNewMember As New NGEPMCCLMUB92Claim

        AddCLMSegment(objNewMember, sKey)
        AddUB92Claim = objNewMember

        'destroy the object
        objNewMember = Nothing

    End Function

    ''' <summary>
    '''  Retrieves a NGEPMICLMSegment object from the collection
    ''' </summary>
    Default Public ReadOnly Property Item(vIndexKey As Object) As _NGEPMICLMSegment
        Get
            'used when referencing an element in the collection
            'vIndexKey contains either the Index number or the Key string to return
            Item = mcolCLMSegments.Item(vIndexKey)
        End Get
    End Property

    ''' <summary>
    '''  Returns the number of objects in the collection.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the total number of elements in the
            'collection
            Count = mcolCLMSegments.Count()
        End Get
    End Property

    ''' <summary>
    '''  Returns an enumeration of all CLMSegment objects in the collection.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator

        'enable enumeration of the collection
        GetEnumerator = mcolCLMSegments.GetEnumerator
    End Function

    ''' <summary>
    ''' Removes the specified CLMSegment from the collection.
    ''' </summary>
    Public Sub Remove(iIndex As Integer)

        'removes an element from the collection
        'iIndex contains the Index number to remove
        mcolCLMSegments.Remove(iIndex)
    End Sub

    ''' <summary>
    ''' Removes the specified CLMSegment from the collection.
    ''' </summary>
    Public Sub Remove(ByVal sKey As String)

        'removes an element from the collection
        'sKey contains the Key to remove
        mcolCLMSegments.Remove(sKey)
    End Sub

    ''' <summary>
    ''' Clears the class of any persistent CLMSegments
    ''' </summary>
    Public Sub KillSegments()


        ' The same collection is kept, so Count becomes 0, indexes restart at 1, and later adds
        ' need no reinitializing.
        mcolCLMSegments.Clear()

        Dim objNullSegment As _NGEPMICLMSegment = Nothing

    End Sub

    ''' <summary>
    ''' Len gives 0 for both Nothing and an empty string, so either one adds the segment without a
    ''' key. A duplicate key makes Collection.Add throw ArgumentException, and the segment is not
    ''' added.
    ''' </summary>
    Private Sub AddCLMSegment(objSegment As _NGEPMICLMSegment, Optional sKey As String = "")
        If Len(sKey) = 0 Then
            mcolCLMSegments.Add(objSegment)
        Else
            mcolCLMSegments.Add(objSegment, sKey)
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        mcolCLMSegments = New Collection

    End Sub

End Class
