''' <summary>
''' Keyed store of claim, billing and service NTE segments. It is backed by a Microsoft.VisualBasic
''' Collection, so integer positions start at 1.
''' </summary>
Public Class NGEPMCNTESegments
    Implements System.Collections.IEnumerable

#Region "Members and Properties"
    Private mcolNTESegments As Collection
#End Region

#Region "Add Methods"
    Public Function AddClaim(Optional ByVal sKey As String = "") As NGEPMCNTEClaim

        Dim objNewMember As New NGEPMCNTEClaim
        ' The note is stored before the caller fills it in. Because the collection holds the same
        ' reference, values set on the returned object later are seen during enumeration. A key
        ' already in use throws here and nothing is added.
        AddNTESegment(objNewMember, sKey)
        'return the object created
        AddClaim = objNewMember
        objNewMember = Nothing

    End Function

    Public Function AddBilling(Optional ByVal sKey As String = "") As NGEPMCNTEBilling

        Dim objNewMember As New NGEPMCNTEBilling
        AddNTESegment(objNewMember, sKey)
        'return the object created
        AddBilling = objNewMember
        objNewMember = Nothing

    End Function

    Public Function AddService(Optional ByVal sKey As String = "") As NGEPMCNTEService

        Dim objNewMember As New NGEPMCNTEService
        AddNTESegment(objNewMember, sKey)
        'return the object created
        AddService = objNewMember
        objNewMember = Nothing

    End Function

    ''' <summary>
    ''' Every member of the type added here keeps nothing, so values set on the returned object are
    ''' lost.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMINTESegment

        'create a new object
        Dim objNewMember As _NGEPMINTESegment = New NGEPMINTESegment
        AddNTESegment(objNewMember, sKey)

        'return the object created
        Add = objNewMember
        objNewMember = Nothing

    End Function
#End Region

#Region "Item Methods"
    ''' <summary>
    ''' An Integer is read as a 1-based position and a String as a key. An unknown key or an
    ''' out-of-range position throws instead of returning Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(vIndexKey As Object) As _NGEPMINTESegment
        Get
            'used when referencing an element in the collection
            'vIndexKey contains either the Index or Key to the collection,
            'this is why it is declared as an Object
            'Syntax: foo = x.Item(xyz) or foo = x.Item(5)
            Item = mcolNTESegments.Item(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the number of elements in the
            'collection. Syntax: Debug.Print x.Count
            Count = mcolNTESegments.Count()
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        'this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mcolNTESegments.GetEnumerator()

    End Function

    ''' <summary>
    ''' Removing by position shifts every later note down by one. Positions held from before the
    ''' call may then point at a different note.
    ''' </summary>
    Public Sub Remove(iIndex As Integer)
        mcolNTESegments.Remove(iIndex)
    End Sub

    Public Sub Remove(sKey As String)
        mcolNTESegments.Remove(sKey)
    End Sub

    ''' <summary>
    ''' After Clear, Count is 0 and the collection can be filled again. Notes already handed out are
    ''' not changed by this.
    ''' </summary>
    Public Sub KillSegments()
        'used when removing the collection from memory
        mcolNTESegments.Clear()
        Dim objSegment As _NGEPMINTESegment = Nothing
    End Sub

    Public Sub AddNTESegment(objSegment As _NGEPMINTESegment, Optional ByVal sKey As String = "")

        ' Len gives 0 for both Nothing and "", so either one stores the note without a key. Such a
        ' note can only be reached by position or enumeration.
        If Len(sKey) = 0 Then
            mcolNTESegments.Add(objSegment, Nothing, Nothing, Nothing)
        Else
            mcolNTESegments.Add(objSegment, sKey, Nothing, Nothing)
        End If
    End Sub

#End Region

#Region "ClassInitialization"

    Public Sub New()
        'create the collection when the class is created
        mcolNTESegments = New Collection()
    End Sub

#End Region

#Region "Enumerations"
    ''' <summary>
    ''' Internal codes for claim-level notes. The text mapping lives in NGEPMCNTEClaim, and only
    ''' values 1 to 6 map back to text there.
    ''' </summary>
    Public Enum NTENoteReferenceCodeConstants1
        mmNTENoteReferenceCode1None = 0
        mmNTENoteReferenceCode1AddtlInfo = 1
        mmNTENoteReferenceCode1Narrative = 2
        mmNTENoteReferenceCode1Goals = 3
        mmNTENoteReferenceCode1DiagDesc = 4
        mmNTENoteReferenceCode1Payment = 5
        mmNTENoteReferenceCode1ThirdParty = 6
        mmNTENoteReferenceCode1Allergies = 7
        mmNTENoteReferenceCode1DME = 8
        mmNTENoteReferenceCode1Medications = 9
        mmNTENoteReferenceCode1Nutritional = 10
        mmNTENoteReferenceCode1Orders = 11
        mmNTENoteReferenceCode1FunctionalLimits = 12
        mmNTENoteReferenceCode1ReasonsPatient = 13
        mmNTENoteReferenceCode1TimesAndReasons = 14
        mmNTENoteReferenceCode1UnusualHome = 15
        mmNTENoteReferenceCode1Safety = 16
        mmNTENoteReferenceCode1Supplementary = 17
        mmNTENoteReferenceCode1UpdatedInfo = 18
    End Enum

    ''' <summary>
    ''' Internal codes for service-level notes, mapped to text in NGEPMCNTEService.
    ''' </summary>
    Public Enum NTENoteReferenceCodeConstants2
        mmNTENoteReferenceCode2None = 0
        mmNTENoteReferenceCode2AddtlInfo = 1
        mmNTENoteReferenceCode2Goals = 2
        mmNTENoteReferenceCode2Payment = 3
        mmNTENoteReferenceCode2ThirdParty = 4
    End Enum
#End Region

End Class
