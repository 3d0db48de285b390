''' <summary>
''' Builds EDI transaction set header (ST) segments for the 275, 837 and 997 transaction sets and
''' keeps them in a collection. Each header class holds a Required flag, a counter, a control number
''' and a convention reference. Each one also exposes these through the _NGEPMISTSegment interface
''' as ST01 (a fixed set code), ST02 and ST03. NGEPMCSTSegments creates a header through
''' Add275Header, Add837Header or Add997Header, stores it under an optional key and returns the
''' concrete object so the caller can fill it in. Later readers can enumerate the collection and
''' read ST01–ST03 through the interface without knowing which header type they hold.
''' NGEPMISTSegment implements the same interface but keeps no data.
''' </summary>
Public Class NGEPMISTSegment
    Implements _NGEPMISTSegment

    ''' <summary>
    ''' Every getter in this class returns an empty string or False, and every setter discards its
    ''' value, so reads give the same result whatever was written.
    ''' </summary>
    Public ReadOnly Property SegName() As String Implements _NGEPMISTSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    Public Property Required() As Boolean Implements _NGEPMISTSegment.Required
        Get
            Required = False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Property ST01() As String Implements _NGEPMISTSegment.ST01
        Get
            ST01 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property ST02() As String Implements _NGEPMISTSegment.ST02
        Get
            ST02 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property ST03() As String Implements _NGEPMISTSegment.ST03
        Get
            ST03 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

End Class

'''''''''''''''''''''''
'275 ST header class
'''''''''''''''''''''''
Public Class NGEPMCST275Header
    Implements _NGEPMISTSegment

    Private mbRequired As Boolean
    ''' <summary>
    ''' Counts how many times Required has been set to True; setting it to False never lowers the
    ''' count.
    ''' </summary>
    Private mlSTCount As Integer
    ''' <summary>
    ''' Only the 275 header starts with a default ST03; the 837 and 997 headers return Nothing for
    ''' ST03 until a value is assigned.
    ''' </summary>
    Private msImplementationConventionReference As String = "004050X151"

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Every True assignment increments the count, even a repeated one. Setting True, True,
            ' then False leaves Required False and STCount 2.
            If (mbRequired = True) Then
                mlSTCount = mlSTCount + 1
            End If
        End Set
    End Property

    Public Property STCount() As Integer
        Get
            STCount = mlSTCount
        End Get
        Set(ByVal Value As Integer)
            ' Writing STCount directly overwrites the running count, for example resetting it to 0
            ' before headers are rebuilt.
            mlSTCount = Value
        End Set
    End Property

    Public ReadOnly Property TransactionSet275ID() As String
        Get
            TransactionSet275ID = "275"
        End Get
    End Property

    Public Property ImplementationConventionReference() As String
        Get
            ImplementationConventionReference = msImplementationConventionReference
        End Get
        Set(ByVal Value As String)
            msImplementationConventionReference = Value
        End Set
    End Property

    Private msTransactionSetControlNbr As String
    Public Property TransactionSet275ControlNbr() As String
        Get
            TransactionSet275ControlNbr = msTransactionSetControlNbr
        End Get
        Set(ByVal Value As String)
            msTransactionSetControlNbr = Value
        End Set
    End Property

    ''' <summary>
    ''' The interface members are implemented as Private properties. Code holding the concrete class
    ''' uses the named public properties, and code holding _NGEPMISTSegment sees only SegName,
    ''' Required and ST01–ST03.
    ''' </summary>
    Private ReadOnly Property _NGEPMISTSegment_SegName() As String Implements _NGEPMISTSegment.SegName
        Get
            _NGEPMISTSegment_SegName = "ST"
        End Get
    End Property

    Private Property _NGEPMISTSegment_ST01() As String Implements _NGEPMISTSegment.ST01
        '* Transaction Set Identifier Code -  275 Additional Information to Support a Healthcare Service Claim - M - Fixed Length [3 - 3]
        Get
            ' ST01 is tied to the fixed "275" code, and its setter ignores the value, so it cannot
            ' be changed.
            _NGEPMISTSegment_ST01 = TransactionSet275ID
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMISTSegment_ST02() As String Implements _NGEPMISTSegment.ST02
        Get
            ' ST02 and TransactionSet275ControlNbr share one field, so a value written through
            ' either is read back through both; it is Nothing until assigned.
            _NGEPMISTSegment_ST02 = TransactionSet275ControlNbr
        End Get
        Set(ByVal Value As String)
            TransactionSet275ControlNbr = Value
        End Set
    End Property

    Private Property _NGEPMISTSegment_Required() As Boolean Implements _NGEPMISTSegment.Required
        Get
            _NGEPMISTSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Routing through the public setter means that setting Required via the interface also
            ' increments STCount.
            Required = Value
        End Set
    End Property

    Private Property _NGEPMISTSegment_ST03() As String Implements _NGEPMISTSegment.ST03
        Get
            ' ST03 reads and writes the same field as ImplementationConventionReference, so
            ' assigning ST03 replaces the "004050X151" default.
            _NGEPMISTSegment_ST03 = ImplementationConventionReference
        End Get
        Set(ByVal Value As String)
            ImplementationConventionReference = Value
        End Set
    End Property

End Class

''''''''''''''''''''''''
'837 ST header class
''''''''''''''''''''''''
Public Class NGEPMCST837Header
    Implements _NGEPMISTSegment

    Private mbRequired As Boolean
    ''' <summary>
    ''' Same counting rule as the 275 header: increments on each True assignment and only changes
    ''' otherwise through the STCount setter.
    ''' </summary>
    Private mlSTCount As Integer
    Private msImplementationConventionReference As String

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If (mbRequired = True) Then
                ' Two True assignments through either Required or the interface give STCount 2.
                mlSTCount = mlSTCount + 1
            End If
        End Set
    End Property

    Public Property STCount() As Integer
        Get
            STCount = mlSTCount
        End Get
        Set(ByVal Value As Integer)
            mlSTCount = Value
        End Set
    End Property

    Public ReadOnly Property TransactionSet837ID() As String
        Get
            TransactionSet837ID = "837"
        End Get
    End Property

    Public Property ImplementationConventionReference() As String
        Get
            ImplementationConventionReference = msImplementationConventionReference
        End Get
        Set(ByVal Value As String)
            msImplementationConventionReference = Value
        End Set
    End Property

    Private msTransactionSetControlNbr As String
    Public Property TransactionSet837ControlNbr() As String
        Get
            TransactionSet837ControlNbr = msTransactionSetControlNbr
        End Get
        Set(ByVal Value As String)
            msTransactionSetControlNbr = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMISTSegment_SegName() As String Implements _NGEPMISTSegment.SegName
        Get
            _NGEPMISTSegment_SegName = "ST"
        End Get
    End Property

    Private Property _NGEPMISTSegment_ST01() As String Implements _NGEPMISTSegment.ST01
        '* Transaction Set Identifier Code -  837 - Health Care Claim - M - Fixed Length [3 - 3]
        Get
            ' Always returns "837", whatever is assigned to ST01.
            _NGEPMISTSegment_ST01 = TransactionSet837ID
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMISTSegment_ST02() As String Implements _NGEPMISTSegment.ST02
        Get
            _NGEPMISTSegment_ST02 = TransactionSet837ControlNbr
        End Get
        Set(ByVal Value As String)
            ' Writes land in the same field TransactionSet837ControlNbr reads, so both views stay
            ' in step.
            TransactionSet837ControlNbr = Value
        End Set
    End Property

    Private Property _NGEPMISTSegment_Required() As Boolean Implements _NGEPMISTSegment.Required
        Get
            _NGEPMISTSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private Property _NGEPMISTSegment_ST03() As String Implements _NGEPMISTSegment.ST03
        Get
            ' Returns Nothing until ImplementationConventionReference or ST03 is assigned, because
            ' the 837 header sets no default.
            _NGEPMISTSegment_ST03 = ImplementationConventionReference
        End Get
        Set(ByVal Value As String)
            ImplementationConventionReference = Value
        End Set
    End Property

End Class

'''''''''''''''''''''''
'997 ST header class
'''''''''''''''''''''''
Public Class NGEPMCST997Header
    Implements _NGEPMISTSegment

    Private mbRequired As Boolean
    Private mlSTCount As Integer
    Private msImplementationConventionReference As String

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If (mbRequired = True) Then
                ' Increments on each True assignment, the same as in the other header classes.
                mlSTCount = mlSTCount + 1
            End If
        End Set
    End Property

    Public Property STCount() As Integer
        Get
            STCount = mlSTCount
        End Get
        Set(ByVal Value As Integer)
            mlSTCount = Value
        End Set
    End Property

    Public ReadOnly Property TransactionSet997ID() As String
        Get
            TransactionSet997ID = "997"
        End Get
    End Property

    Private msTransactionSetControlNbr As String
    Public Property TransactionSet997ControlNbr() As String
        Get
            TransactionSet997ControlNbr = msTransactionSetControlNbr
        End Get
        Set(ByVal Value As String)
            msTransactionSetControlNbr = Value
        End Set
    End Property

    Public Property ImplementationConventionReference() As String
        Get
            ImplementationConventionReference = msImplementationConventionReference
        End Get
        Set(ByVal Value As String)
            msImplementationConventionReference = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMISTSegment_SegName() As String Implements _NGEPMISTSegment.SegName
        Get
            _NGEPMISTSegment_SegName = "ST"
        End Get
    End Property

    Private Property _NGEPMISTSegment_ST01() As String Implements _NGEPMISTSegment.ST01
        Get
            ' Always returns "997"; the setter below discards its value.
            _NGEPMISTSegment_ST01 = TransactionSet997ID
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMISTSegment_ST02() As String Implements _NGEPMISTSegment.ST02
        Get
            _NGEPMISTSegment_ST02 = TransactionSet997ControlNbr
        End Get
        Set(ByVal Value As String)
            ' ST02 and TransactionSet997ControlNbr share msTransactionSetControlNbr.
            TransactionSet997ControlNbr = Value
        End Set
    End Property

    Private Property _NGEPMISTSegment_Required() As Boolean Implements _NGEPMISTSegment.Required
        Get
            _NGEPMISTSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Goes through the public Required setter, so the STCount increment applies here too.
            Required = Value
        End Set
    End Property

    Private Property _NGEPMISTSegment_ST03() As String Implements _NGEPMISTSegment.ST03
        Get
            ' Returns Nothing until ImplementationConventionReference or ST03 is assigned, because
            ' this class sets no default.
            _NGEPMISTSegment_ST03 = ImplementationConventionReference
        End Get
        Set(ByVal Value As String)
            ImplementationConventionReference = Value
        End Set
    End Property

End Class

''''''''''''''''''''''''''''''''''''''
'Class for holding ST Segments
''''''''''''''''''''''''''''''''''''''
Public Class NGEPMCSTSegments
    Implements System.Collections.IEnumerable

    'collection of ST Segments
    Dim mcolSTSegments As Collection

    ''' <summary>
    ''' Creates an NGEPMISTSegment, whose members ignore writes, and stores it with the same key
    ''' rules as the typed Add methods. Being Private, it is reachable only from inside this class.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMISTSegment
        Dim objSTSegment As _NGEPMISTSegment
        objSTSegment = New NGEPMISTSegment
        AddSTSegment(objSTSegment, sKey)
        Add = objSTSegment
        ' Clearing the local does not affect the returned object, because the function result
        ' already holds the reference.
        objSTSegment = Nothing
    End Function

    Public Default ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMISTSegment
        Get
            ' The argument goes straight to the Visual Basic Collection. A number is a 1-based
            ' position and a string is a key; a missing key or an out-of-range position raises an
            ' error.
            Item = mcolSTSegments(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolSTSegments.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumeration yields the stored segments in the order they were added.
        GetEnumerator = mcolSTSegments.GetEnumerator
    End Function

    Public Sub Remove(ByVal iIndex As Integer)
        ' Removes by 1-based position, so every later item shifts down by one.
        mcolSTSegments.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)
        ' Removes by key; the key must have been given when the segment was added.
        mcolSTSegments.Remove(sKey)
    End Sub

    Public Sub KillSegments()
        Dim SegmentComponent As _NGEPMISTSegment
        ' Empties the whole collection; the header objects themselves keep any values callers
        ' still reference.
        mcolSTSegments.Clear()
        SegmentComponent = Nothing
    End Sub

    ''' <summary>
    ''' Returns the concrete type so the caller can set TransactionSet837ControlNbr,
    ''' ImplementationConventionReference and Required directly after adding.
    ''' </summary>
    Public Function Add837Header(Optional ByVal sKey As String = "") As NGEPMCST837Header
        Dim objSTSegment As NGEPMCST837Header
        objSTSegment = New NGEPMCST837Header
        AddSTSegment(objSTSegment, sKey)
        Add837Header = objSTSegment
        objSTSegment = Nothing
    End Function

    Public Function Add997Header(Optional ByVal sKey As String = "") As NGEPMCST997Header
        Dim objSTSegment As NGEPMCST997Header
        objSTSegment = New NGEPMCST997Header
        AddSTSegment(objSTSegment, sKey)
        Add997Header = objSTSegment
        objSTSegment = Nothing
    End Function

    ''' <summary>
    ''' The new 275 header already carries its default ST03 value when it is returned.
    ''' </summary>
    Public Function Add275Header(Optional ByVal sKey As String = "") As NGEPMCST275Header
        Dim objSTSegment As NGEPMCST275Header
        objSTSegment = New NGEPMCST275Header
        AddSTSegment(objSTSegment, sKey)
        Add275Header = objSTSegment
        objSTSegment = Nothing
    End Function

    Private Sub AddSTSegment(objSegment As _NGEPMISTSegment, Optional ByVal sKey As String = "")
        ' Len gives 0 for both an empty string and Nothing, so either one stores the segment
        ' without a key, making it reachable only by position or enumeration. A non-empty key that
        ' is already in use makes Collection.Add raise an error, and nothing is added.
        If Len(sKey) = 0 Then
            mcolSTSegments.Add(objSegment)
        Else
            mcolSTSegments.Add(objSegment, sKey)
        End If
    End Sub

    Public Sub New()
        ' Every other member dereferences mcolSTSegments, so the collection must exist from
        ' construction onward.
        mcolSTSegments = New Collection
    End Sub

End Class

''' <summary>
''' SegName is "ST" for the three header classes and an empty string for NGEPMISTSegment.
''' </summary>
Public Interface _NGEPMISTSegment

    ReadOnly Property SegName() As String

    ''' <summary>
    ''' In the header classes, setting this to True also increments their STCount.
    ''' </summary>
    Property Required() As Boolean

    ''' <summary>
    ''' ST01 is read-only in effect in every implementation shown, because each ST01 setter discards
    ''' its value.
    ''' </summary>
    Property ST01() As String
    Property ST02() As String
    Property ST03() As String

End Interface
