''' <summary>
''' Keeps PER contact segments in a Visual Basic Collection, in the order they were added, and hands
''' them out as _NGEPMIPERSegment. Each public Add method creates a new contact, stores it through
''' AddPERSegment (without a key when sKey is empty, otherwise under sKey), and returns it typed for
''' the caller to fill in. A key already in use makes Collection.Add throw. Item takes a 1-based
''' index or a key, Remove has integer and string overloads, and enumeration follows insertion
''' order. AddPERSegment assigns no SegmentParent, so callers set it before Required.
''' </summary>
Public Class NGEPMCPERSegments
    Implements IEnumerable


#Region "Class Level Declarations"
    Public Enum PEROtherPayerContactConstants
        mmPEROtherPayerContactConstantsEDIAccessNbr
        mmPEROtherPayerContactConstantsElectronicMail
        mmPEROtherPayerContactConstantsFacsimile
        mmPEROtherPayerContactConstantsTelephone
    End Enum

    Public Enum PEROtherPayerContactConstantsWithExt
        mmPEROtherPayerContactConstantsWithExtEDIAccessNbr
        mmPEROtherPayerContactConstantsWithExtElectronicMail
        mmPEROtherPayerContactConstantsWithExtTelephoneExt
        mmPEROtherPayerContactConstantsWithExtFacsimile
        mmPEROtherPayerContactConstantsWithExtTelephone
        mmPEROtherPayerContactConstantsWithExtNone
    End Enum

    Public Enum PERSubmitterEDICommNbrQual
        mmSubmitterEDICommNbrQualEDIAccessNbr
        mmSubmitterEDICommNbrQualElectronicMail
        mmSubmitterEDICommNbrQualFacsimile
        mmSubmitterEDICommNbrQualTelephone
    End Enum

    Public Enum PERSubmitterEDICommNbrQualWithExtension
        mmPERSubmitterEDICommNbrQualWithExtEDIAccessNbr
        mmPERSubmitterEDICommNbrQualWithExtElectronicMail
        mmPERSubmitterEDICommNbrQualWithExtTelephoneExt
        mmPERSubmitterEDICommNbrQualWithExtFacsimile
        mmPERSubmitterEDICommNbrQualWithExtTelephone
        mmPERSubmitterEDICommNbrQualWithExtNone
    End Enum

    Public Enum PERBillingProvContactConstants
        mmPERBillingProvContactElectronicMail
        mmPERBillingProvContactFacsimile
        mmPERBillingProvContactTelephone
    End Enum

    Public Enum PERBillingProvContactConstantsWithExt
        mmPERBillingProvContactWithExtElectronicMail
        mmPERBillingProvContactWithExtTelephoneWithExt
        mmPERBillingProvContactWithExtFacsimile
        mmPERBillingProvContactWithExtTelephone
        mmPERBillingProvContactWithExtNone
    End Enum

    Public Enum PEROrderingProvContactConstants
        mmPEROrderingProvContactConstantsElectronicMail
        mmPEROrderingProvContactConstantsFacsimile
        mmPEROrderingProvContactConstantsTelephone
    End Enum

    Public Enum PEROrderingProvContactConstantsWithExt
        mmPEROrderingProvContactConstantsWithExtElectronicMail
        mmPEROrderingProvContactConstantsWithExtTelephoneWithExt
        mmPEROrderingProvContactConstantsWithExtFacsimile
        mmPEROrderingProvContactConstantsWithExtTelephone
        mmPEROrderingProvContactConstantsWithExtNone
    End Enum

    Private mcolPERSegments As New Collection

#End Region

#Region " Declarations "

#End Region

#Region "Methods"

    Public Function AddSubmitterEDIContact(Optional sKey As String = "") As NGEPMCPERSubmitterEDIContact

        Dim objNewMember As New NGEPMCPERSubmitterEDIContact

        '--------------------------------------------------------------------------------
        'create a new object
        '--------------------------------------------------------------------------------
        AddPERSegment(objNewMember, sKey)

        AddSubmitterEDIContact = objNewMember
        objNewMember = Nothing

    End Function

    Public Function AddBillingProvContact(Optional sKey As String = "") As NGEPMCPERBillingProvConInfo

        Dim objNewMember As New NGEPMCPERBillingProvConInfo

        '--------------------------------------------------------------------------------
        'create a new object
        '--------------------------------------------------------------------------------
        AddPERSegment(objNewMember, sKey)

        AddBillingProvContact = objNewMember
        objNewMember = Nothing

    End Function

    Public Function AddOrderingProvContact(Optional sKey As String = "") As NGEPMCPEROrderProvConInfo

        Dim objNewMember As New NGEPMCPEROrderProvConInfo

        '--------------------------------------------------------------------------------
        'create a new object
        '--------------------------------------------------------------------------------
        AddPERSegment(objNewMember, sKey)

        AddOrderingProvContact = objNewMember
        objNewMember = Nothing

    End Function

    Public Function AddOtherPayerContact(Optional sKey As String = "") As NGEPMCPEROtherPayerConInfo

        Dim objNewMember As New NGEPMCPEROtherPayerConInfo

        '--------------------------------------------------------------------------------
        'create a new object
        '--------------------------------------------------------------------------------
        AddPERSegment(objNewMember, sKey)

        AddOtherPayerContact = objNewMember
        objNewMember = Nothing

    End Function

    Private Function Add(Optional sKey As String = "") As _NGEPMIPERSegment

        '----------------
        'create a new object
        Dim objNewMember As New NGEPMIPERSegment

        If Len(sKey) = Nothing Then
            mcolPERSegments.Add(objNewMember)
        Else
            mcolPERSegments.Add(objNewMember, sKey)
        End If

        Add = objNewMember
        objNewMember = Nothing


    End Function

    Private Sub AddPERSegment(objSegment As _NGEPMIPERSegment,
                                 Optional sKey As String = "")

        If Len(sKey) = 0 Then
            mcolPERSegments.Add(objSegment)
        Else
            mcolPERSegments.Add(objSegment, sKey)
        End If

    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolPERSegments.Count

        End Get
    End Property

    Default Public ReadOnly Property Item(vIndexKey As Object) As _NGEPMIPERSegment
        Get
            Item = mcolPERSegments.Item(vIndexKey)

        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = mcolPERSegments.GetEnumerator()

    End Function

    Public Sub Remove(iIndex As Integer)

        mcolPERSegments.Remove(iIndex)

    End Sub

    Public Sub Remove(sKey As String)

        mcolPERSegments.Remove(sKey)

    End Sub

#End Region

End Class
