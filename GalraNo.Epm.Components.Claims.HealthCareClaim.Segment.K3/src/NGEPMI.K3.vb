' Models the K3 fixed-format segment of a health-care claim, with a keyed collection that holds K3
' segment objects. NGEPMCK3Segments owns a VB Collection; AddClaimFileInfo creates an
' NGEPMCK3ClaimFileInfo and stores it through AddK3Segment. Callers then reach members through
' Item, Count or For Each, and all of these return the _NGEPMIK3Segment interface. On
' NGEPMCK3ClaimFileInfo, SegmentParent must be assigned before Required is set to True, because
' that setter calls the parent's IncrementSegmentCount.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent
''' <summary>Fixed Format Information</summary>
Public Class NGEPMIK3Segment
    Implements _NGEPMIK3Segment

    ''' <summary>
    ''' Every property of this class returns an empty string or False, and every setter discards its
    ''' value, so an instance never holds segment data.
    ''' </summary>
    Public ReadOnly Property SegName() As String Implements _NGEPMIK3Segment.SegName
        Get
            Return String.Empty
        End Get
    End Property

    Public Property Required() As Boolean Implements _NGEPMIK3Segment.Required
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>Fixed Format Information
    '''  FORMAT: AN  MIN/MAX: 1/80  QUALIFIER : NOT USED
    '''     NSF: AY
    ''' </summary>
    Public Property K301() As String Implements _NGEPMIK3Segment.K301
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property K302() As String Implements _NGEPMIK3Segment.K302
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property K303() As String Implements _NGEPMIK3Segment.K303
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
End Class

Public Class NGEPMCK3ClaimFileInfo
    Implements _NGEPMIK3Segment

    ''' <summary>
    ''' This is the single store for the segment's text: FixedFormInformation and the interface's
    ''' K301 both read and write it.
    ''' </summary>
    Private msFixedFormInformation As String

    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' Property SegmentParent - Stores the segment parent object for the segment. Because the parent conponent
    ''' has to be able to vary, the parent can be any class, providing that the class implements the 
    ''' ISegmentParent interface.
    ''' </summary>
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean _
                                  Implements _NGEPMIK3Segment.Required

        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' This uses the parent without a Nothing check, so SegmentParent must be set first.
            ' Each assignment of True increments the parent's count again, so setting True twice
            ' counts the segment twice, and setting False never decrements it.
            If mbRequired = True Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    Public Property FixedFormInformation() As String
        Get
            FixedFormInformation = msFixedFormInformation
        End Get
        Set(ByVal Value As String)
            msFixedFormInformation = Value
        End Set
    End Property

    ''' <summary>
    ''' K301 is Private, so it is reachable only through a _NGEPMIK3Segment reference. Its setter
    ''' goes through FixedFormInformation, so both names always show the same value.
    ''' </summary>
    Private Property K301() As String Implements _NGEPMIK3Segment.K301
        Get
            Return msFixedFormInformation
        End Get
        Set(ByVal Value As String)
            FixedFormInformation = Value
        End Set
    End Property

    Private ReadOnly Property SegName() As String Implements _NGEPMIK3Segment.SegName
        Get
            ' This fixed "K3" is the segment identifier returned through the interface.
            Return "K3"
        End Get
    End Property

    Private Property K302() As String Implements _NGEPMIK3Segment.K302
        Get
            ' K302 and K303 hold no data here; reads give an empty string and writes are ignored.
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property K303() As String Implements _NGEPMIK3Segment.K303
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
End Class
Public Class NGEPMCK3Segments
    Implements System.Collections.IEnumerable

    Private mcolK3Segments As Collection

    ''' <summary>
    ''' The new member is stored before it is returned, so the caller gets a reference to the object
    ''' that now sits inside the collection.
    ''' </summary>
    Public Function AddClaimFileInfo(Optional ByRef sKey As String = "") As NGEPMCK3ClaimFileInfo
        'create a new object
        Dim objNewMember As NGEPMCK3ClaimFileInfo
        objNewMember = New NGEPMCK3ClaimFileInfo

        'Set the properties passed into the method
        AddK3Segment(objNewMember, sKey)
        AddClaimFileInfo = objNewMember
        objNewMember = Nothing
    End Function

    ''' <summary>
    ''' Creates an NGEPMIK3Segment, whose properties always read empty, and stores it the same way
    ''' AddClaimFileInfo stores its members.
    ''' </summary>
    Private Function Add(Optional ByRef sKey As String = "") As _NGEPMIK3Segment
        'create a new object
        Dim objNewSegment As _NGEPMIK3Segment
        objNewSegment = New NGEPMIK3Segment

        'Set the properties passed into the method
        AddK3Segment(objNewSegment, sKey)
        Add = objNewSegment
        objNewSegment = Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIK3Segment
        Get
            ' vIndexKey may be a 1-based position or a string key. An out-of-range position or an
            ' unknown key makes Collection raise an error.
            Item = mcolK3Segments.Item(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolK3Segments.Count()
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolK3Segments.GetEnumerator()
    End Function

    Public Sub Remove(ByRef vIndexKey As Object)
        Dim objSegment As _NGEPMIK3Segment
        objSegment = mcolK3Segments.Item(vIndexKey)
        ' The item is looked up before removal, so a bad index or key fails at the lookup and the
        ' collection stays unchanged.
        mcolK3Segments.Remove(vIndexKey)
        objSegment = Nothing
    End Sub

    Public Sub KillSegments()
        Dim objSegment As _NGEPMIK3Segment
        For Each objSegment In mcolK3Segments
            mcolK3Segments.Remove(1)
        Next
        objSegment = Nothing
    End Sub

    Public Sub AddK3Segment(ByRef objSegment As _NGEPMIK3Segment, Optional ByRef sKey As String = "")
        ' An empty key adds the segment without a key, so it can then be reached only by position.
        ' Adding a key that is already in use makes Collection raise an error.
        If Len(sKey) = 0 Then
            mcolK3Segments.Add(objSegment)
        Else
            mcolK3Segments.Add(objSegment, sKey)
        End If
    End Sub

    Private Sub Class_Initialize_Renamed()
        mcolK3Segments = New Collection
    End Sub
    ''' <summary>
    ''' The collection is created here, so every Add, Item and Count call needs an instance built
    ''' through New.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        mcolK3Segments = Nothing
    End Sub
End Class
''' <summary>
''' Every segment class here implements this interface, and it is what Item and the enumerator hand
''' back to callers.
''' </summary>
Public Interface _NGEPMIK3Segment
    ReadOnly Property SegName() As String
    Property Required() As Boolean
    Property K301() As String
    Property K302() As String
    Property K303() As String
End Interface
