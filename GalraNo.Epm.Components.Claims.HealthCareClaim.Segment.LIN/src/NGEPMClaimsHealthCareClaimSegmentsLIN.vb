' Builds the LIN segment of an 837 health care claim. A collection stores segment objects through
' the LIN interface, and each object exposes three element values and a segment name. The drug
' identification class reports the qualifier "N4" as its second element and its product ID as its
' third. Its PrintString joins the three elements with the caller's field delimiter, then trims
' trailing delimiters with the module function. Setting Required to True bumps the parent's
' segment count, so SegmentParent must be assigned first. The default class returns empty strings
' and ignores assignments.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Module mod837SegmentFunctions
    ''' <summary>
    ''' Walks back from the last character until it finds one that differs from the delimiter, then
    ''' keeps the text up to that position. For example, "*N4*" with "*" stops at position 3 and
    ''' gives "*N4". Only a single-character delimiter can match, since each step compares one
    ''' character.
    ''' </summary>
    Public Function StripTrailingDelimiter(ByVal sPrint As String, ByVal sDelimiter As String) As String
        'Strip delimiters from the end of the string
        Dim iLen, i As Integer

        iLen = Len(sPrint)
        For i = iLen To 1 Step -1
            If Mid(sPrint, i, 1) <> sDelimiter Then Exit For
        Next

        ' If every character is a delimiter, or the input is empty, the loop leaves i at 0 and the
        ' result is an empty string.
        StripTrailingDelimiter = Left(sPrint, i)

    End Function

End Module

'This class serves as the default class for a LIN segment.
'It is not a typical segment class since the LIN segments
'are determined by a combination of the presence or absence of
'values. 

Public Class NGEPMILINSegment
    Implements _NGEPMILINSegment
#Region "PRIVATE MEMBERS"



#End Region
#Region "PROPERTIES"

    ''' <summary>
    ''' The default segment reports an empty name and an empty print string, so it contributes no
    ''' text.
    ''' </summary>
    ReadOnly Property SegName() As String Implements _NGEPMILINSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property
    ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMILINSegment.PrintString
        Get
            PrintString = String.Empty
        End Get
    End Property
    ''' <summary>
    ''' The getter never assigns a value, so it returns False, and the setter discards its value.
    ''' </summary>
    Property Required() As Boolean Implements _NGEPMILINSegment.Required
        Get
            '** Not required. This is not a common segment
            '** and the LIN segment is contained only when required.
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
#End Region

#Region "METHODS"

#End Region

#Region "LIN.01"
    Public Property LIN01() As String Implements _NGEPMILINSegment.LIN01
        Get
            LIN01 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
#End Region
#Region "LIN.02"
    Public Property LIN02() As String Implements _NGEPMILINSegment.LIN02
        Get
            LIN02 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
#End Region
#Region "LIN.03"
    Public Property LIN03() As String Implements _NGEPMILINSegment.LIN03
        Get
            LIN03 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
#End Region

End Class

Public Class NGEPMCLINDrugIdentification
    Implements _NGEPMILINSegment
#Region "PRIVATE MEMBERS"

    Private msProductID As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

#End Region
#Region "PROPERTIES"
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            ' Each assignment of True increments the parent's count, so setting True twice counts
            ' twice, and setting False never decrements. A missing SegmentParent throws a
            ' NullReferenceException here.
            mbRequired = Value
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
    Public Property ProductID() As String
        Get
            ProductID = msProductID
        End Get
        Set(ByVal Value As String)
            msProductID = Value
        End Set
    End Property

#End Region

#Region "METHODS"

    Private ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMILINSegment.PrintString
        Get
            ' Passing Me means the elements are read through the interface implementations below.
            PrintString = SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property
    Private ReadOnly Property SegName() As String Implements _NGEPMILINSegment.SegName
        Get
            SegName = "LIN"
        End Get
    End Property
    Private Property LIN01() As String Implements _NGEPMILINSegment.LIN01
        Get
            LIN01 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Private Property LIN02() As String Implements _NGEPMILINSegment.LIN02
        Get
            ' The qualifier is fixed, and assignments to it are ignored.
            LIN02 = "N4"
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Private Property LIN03() As String Implements _NGEPMILINSegment.LIN03
        Get
            ' LIN03 reads and writes ProductID directly, so both names share one stored value.
            LIN03 = ProductID
        End Get
        Set(ByVal Value As String)
            ProductID = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Interface callers reach the public Required through this property, so they also trigger the
    ''' segment count.
    ''' </summary>
    Private Property ILINSegment_Required() As Boolean Implements _NGEPMILINSegment.Required
        Get
            ILINSegment_Required = Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property

    Public Function SuppressPrintFields(ByVal objILINSegment As _NGEPMILINSegment, ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
        Dim sTemp As String = String.Empty
        With objILINSegment
            ' With ProductID "12345" and "*", this gives "*N4*12345". An empty ProductID gives
            ' "*N4" after trimming. The empty LIN01 always leaves a leading delimiter.
            sTemp = StripTrailingDelimiter(.LIN01 & sFieldDelimiter &
                            .LIN02 & sFieldDelimiter &
                            .LIN03, sFieldDelimiter)
        End With
        SuppressPrintFields = sTemp
    End Function
End Class
'** ILINSegments collection.  This collection contains
'** the LIN segments.
Public Class NGEPMCLINSegments
    Implements IEnumerable
#Region "PRIVATE MEMBERS"
    Private mcolLINSegments As Collection
#End Region

#Region "METHODS"
    Public Function AddDrugIdentification(Optional ByVal sKey As String = "") As NGEPMCLINDrugIdentification
        Dim objNewSegment As NGEPMCLINDrugIdentification
        objNewSegment = New NGEPMCLINDrugIdentification
        ' An empty key adds the segment without a key, so it can then be reached only by position
        ' or enumeration.
        AddLINSegment(objNewSegment, sKey)
        AddDrugIdentification = objNewSegment
        objNewSegment = Nothing
    End Function
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMILINSegment
        Get
            ' Accepts either a 1-based position or a string key, as the VB Collection does. An
            ' unknown key or an out-of-range position throws.
            Item = CType(mcolLINSegments.Item(vIndexKey), _NGEPMILINSegment)
        End Get
    End Property
    ReadOnly Property Count() As Integer
        Get
            Count = mcolLINSegments.Count
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolLINSegments.GetEnumerator
    End Function
    Public Sub Remove(ByVal iIndex As Integer)
        ' Removing an item shifts the positions of later items down by one.
        mcolLINSegments.Remove(iIndex)
    End Sub
    Public Sub Remove(ByVal sKey As String)
        mcolLINSegments.Remove(sKey)
    End Sub
    Private Sub AddLINSegment(ByVal objSegment As _NGEPMILINSegment, Optional ByVal sKey As String = "")
        If Len(sKey) = 0 Then
            mcolLINSegments.Add(objSegment)
        Else
            ' Adding a key that is already present throws an ArgumentException, and the segment is
            ' then not stored.
            mcolLINSegments.Add(objSegment, sKey)
        End If
    End Sub
    Public Sub New()
        ' The collection exists only after construction, and every other member depends on it.
        mcolLINSegments = New Collection
    End Sub
#End Region
End Class

''' <summary>
''' Both segment classes implement this contract, and the collection's Item casts its stored objects
''' to it.
''' </summary>
Public Interface _NGEPMILINSegment
#Region "PROPERTIES"
    ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
    ReadOnly Property SegName() As String
    Property Required() As Boolean
#End Region

#Region "LIN.01"
    Property LIN01() As String
#End Region
#Region "LIN.02"
    Property LIN02() As String
#End Region
#Region "LIN.03"
    Property LIN03() As String

#End Region

End Interface
