' Models an MOA segment as nine string elements, builds its delimited text, and keeps an ordered
' list of such segments that can optionally be keyed. NGEPMCMOAHeader stores the element values.
' When it is first marked required, it asks its segment parent to increment a segment count. Its
' interface PrintString passes the header to SuppressPrintFields, which joins the elements up to
' the last non-empty one. NGEPMCMOASegments wraps a VB Collection of interface references and
' creates headers or inert segments for it. A header's SegmentParent must be assigned before
' Required is set to True.
#Region "Namespaces"

Imports GalraNo.Epm.Components.Claims.SegmentParent
Imports System.Collections
Imports System.Runtime.CompilerServices

#End Region

#Region "Public Class NGEPMCMOAHeader_OM"

''' <summary>
''' Holds the nine element values in fields without checking them, and exposes them both directly
''' and through _NGEPMIMOASegment.
''' </summary>
Public Class NGEPMCMOAHeader
    Implements _NGEPMIMOASegment

#Region "Property Procedures"

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    ''' <summary>
    ''' This is the target that Required notifies. Nothing in this class assigns it, so callers must
    ''' set it through SegmentParent.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

#End Region

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    ''' <summary>
    ''' ReferenceID is not part of _NGEPMIMOASegment and is not included in the printed output.
    ''' </summary>
    Private msReferenceID As String
    Public Property ReferenceID() As String
        Get
            ReferenceID = msReferenceID
        End Get
        Set(value As String)
            msReferenceID = value
        End Set
    End Property

#End Region

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    Private mbRequired As Boolean
    Public Property Required() As Boolean Implements _NGEPMIMOASegment.Required
        Get
            Required = mbRequired
        End Get
        Set(value As Boolean)
            ' Only a change from False to True counts. For example: False to True adds 1, True to
            ' True adds 0, True to False adds 0, and False to True again adds 1. Going back to
            ' False never decrements the parent's count.
            If Not mbRequired And value Then
                ' mobjSegParent must be non-null here. Otherwise a NullReferenceException is
                ' raised before mbRequired is assigned, so the flag stays False.
                mobjSegParent.IncrementSegmentCount()
            End If
            mbRequired = value

        End Set
    End Property

#End Region

#Region "Get: NGEPMIMOASegment, Set: NGEPMIMOASegment"

    Private msMOA01 As String 'REQUIRED. Not validated. SHOULDN'T>  '2'9, 2
    Public Property MOA01() As String Implements _NGEPMIMOASegment.MOA01
        Get
            MOA01 = msMOA01
        End Get
        Set(value As String)
            msMOA01 = value

        End Set
    End Property

#End Region

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    ''' <summary>
    ''' MOA02 through MOA09 are stored exactly as given, with no trimming. A value of only spaces
    ''' therefore counts as non-empty in SuppressPrintFields and forces delimiters up to that
    ''' element.
    ''' </summary>
    Private msMOA02 As String 'OPTIONAL. Not validated. SHOULDN'T>  '1'9, 40
    Public Property MOA02() As String Implements _NGEPMIMOASegment.MOA02
        Get
            MOA02 = msMOA02
        End Get
        Set(value As String)
            msMOA02 = value

        End Set
    End Property

#End Region

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    Private msMOA03 As String 'OPTIONAL. Not validated. SHOULDN'T>  '1'9, 40
    Public Property MOA03() As String Implements _NGEPMIMOASegment.MOA03
        Get
            MOA03 = msMOA03
        End Get
        Set(value As String)
            msMOA03 = value

        End Set
    End Property

#End Region

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    Private msMOA04 As String 'OPTIONAL. Not validated. SHOULDN'T>  '1'9, 40
    Public Property MOA04() As String Implements _NGEPMIMOASegment.MOA04
        Get
            MOA04 = msMOA04
        End Get
        Set(value As String)
            msMOA04 = value

        End Set
    End Property

#End Region

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    Private msMOA05 As String 'OPTIONAL. Not validated. SHOULDN'T>  '1'9, 40
    Public Property MOA05() As String Implements _NGEPMIMOASegment.MOA05
        Get
            MOA05 = msMOA05
        End Get
        Set(value As String)
            msMOA05 = value

        End Set
    End Property

#End Region

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    Private msMOA06 As String 'OPTIONAL. Not validated. SHOULDN'T>  '1'9, 40
    Public Property MOA06() As String Implements _NGEPMIMOASegment.MOA06
        Get
            MOA06 = msMOA06
        End Get
        Set(value As String)
            msMOA06 = value

        End Set
    End Property

#End Region

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    Private msMOA07 As String 'OPTIONAL. Not validated. SHOULDN'T>  '1'9, 40
    Public Property MOA07() As String Implements _NGEPMIMOASegment.MOA07
        Get
            MOA07 = msMOA07
        End Get
        Set(value As String)
            msMOA07 = value

        End Set
    End Property

#End Region

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    Private msMOA08 As String 'OPTIONAL. Not validated. SHOULDN'T>  '1'9, 40
    Public Property MOA08() As String Implements _NGEPMIMOASegment.MOA08
        Get
            MOA08 = msMOA08
        End Get
        Set(value As String)
            msMOA08 = value

        End Set
    End Property

#End Region

#Region "Get: NGEPMCMOAHeader_OM, Set: NGEPMCMOAHeader_OM"

    Private msMOA09 As String 'OPTIONAL. Not validated. SHOULDN'T>  '1'9, 40
    Public Property MOA09() As String Implements _NGEPMIMOASegment.MOA09
        Get
            MOA09 = msMOA09
        End Get
        Set(value As String)
            msMOA09 = value

        End Set
    End Property

#End Region

#End Region

    ''' <summary>
    ''' This is a fixed segment identifier. PrintString output does not contain it.
    ''' </summary>
    Private ReadOnly Property SegName() As String Implements _NGEPMIMOASegment.SegName
        Get
            SegName = "MOA"
        End Get
    End Property

    ''' <summary>
    ''' This member is Private, so it can only be reached through the interface. It passes Me so
    ''' that headers use the same joining logic as any other implementation.
    ''' </summary>
    Private ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIMOASegment.PrintString
        Get
            PrintString = SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' The result is the elements joined by sFieldDelimiter with trailing empty elements dropped.
    ''' Empty elements that come before the last filled one stay as empty slots between delimiters.
    ''' The method is public and typed on the interface, so it can format any implementation.
    ''' </summary>
    Public Function SuppressPrintFields(ByVal objIMOASegment As _NGEPMIMOASegment, ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
        Dim sPrintString As String = String.Empty

        With objIMOASegment
            ' Each branch tests a shorter tail of the concatenated elements, and the first tail
            ' found empty decides how many leading elements are printed. VB string equality treats
            ' Nothing and empty as the same, so unset fields count as empty. If every element is
            ' empty, the result stays an empty string.
            If .MOA01 & .MOA02 & .MOA03 & .MOA04 & .MOA05 & .MOA06 & .MOA07 & .MOA08 & .MOA09 = vbNullString Then

            ElseIf .MOA02 & .MOA03 & .MOA04 & .MOA05 & .MOA06 & .MOA07 & .MOA08 & .MOA09 = vbNullString Then
                sPrintString = sPrintString & .MOA01
            ElseIf .MOA03 & .MOA04 & .MOA05 & .MOA06 & .MOA07 & .MOA08 & .MOA09 = vbNullString Then
                sPrintString = sPrintString & .MOA01 & sFieldDelimiter & .MOA02
            ' Example with delimiter "*": MOA01="A", MOA02="", MOA03="5", and the rest empty. The
            ' tails tested at 216, 218 and 220 all contain "5", but the tail from MOA04 on is
            ' empty, so this branch yields "A**5".
            ElseIf .MOA04 & .MOA05 & .MOA06 & .MOA07 & .MOA08 & .MOA09 = vbNullString Then
                sPrintString = sPrintString & .MOA01 & sFieldDelimiter & .MOA02 & sFieldDelimiter & .MOA03
            ElseIf .MOA05 & .MOA06 & .MOA07 & .MOA08 & .MOA09 = vbNullString Then
                sPrintString = sPrintString & .MOA01 & sFieldDelimiter & .MOA02 & sFieldDelimiter & .MOA03 & sFieldDelimiter & .MOA04
            ElseIf .MOA06 & .MOA07 & .MOA08 & .MOA09 = vbNullString Then
                sPrintString = sPrintString & .MOA01 & sFieldDelimiter & .MOA02 & sFieldDelimiter & .MOA03 & sFieldDelimiter & .MOA04 & sFieldDelimiter & .MOA05
            ElseIf .MOA07 & .MOA08 & .MOA09 = vbNullString Then
                sPrintString = sPrintString & .MOA01 & sFieldDelimiter & .MOA02 & sFieldDelimiter & .MOA03 & sFieldDelimiter & .MOA04 & sFieldDelimiter & .MOA05 & sFieldDelimiter & .MOA06
            ElseIf .MOA08 & .MOA09 = vbNullString Then
                sPrintString = sPrintString & .MOA01 & sFieldDelimiter & .MOA02 & sFieldDelimiter & .MOA03 & sFieldDelimiter & .MOA04 & sFieldDelimiter & .MOA05 & sFieldDelimiter & .MOA06 & sFieldDelimiter & .MOA07
            ElseIf .MOA09 = vbNullString Then
                sPrintString = sPrintString & .MOA01 & sFieldDelimiter & .MOA02 & sFieldDelimiter & .MOA03 & sFieldDelimiter & .MOA04 & sFieldDelimiter & .MOA05 & sFieldDelimiter & .MOA06 & sFieldDelimiter & .MOA07 & sFieldDelimiter & .MOA08
            Else
                ' This branch is reached only when MOA09 is non-empty. All nine elements are
                ' printed, separated by eight delimiters.
                sPrintString = sPrintString & .MOA01 & sFieldDelimiter & .MOA02 & sFieldDelimiter & .MOA03 & sFieldDelimiter & .MOA04 & sFieldDelimiter & .MOA05 & sFieldDelimiter & .MOA06 & sFieldDelimiter & .MOA07 & sFieldDelimiter & .MOA08 & sFieldDelimiter & .MOA09
            End If
        End With

        SuppressPrintFields = sPrintString
    End Function

End Class

''' <summary>
''' Ordered list of MOA segments held as interface references. Item, Count and enumeration read the
''' underlying Collection directly, so positions are 1-based.
''' </summary>
Public Class NGEPMCMOASegments
    Implements IEnumerable

    'local variable to hold collection
    Private mcolMOASegments As New Collection

#Region "NGEPMCMOASegments Function(s)"

#Region "Get: NGEPMCMOASegments, Set: NGEPMCMOAHeader_OM"

    ''' <summary>
    ''' The new header has no SegmentParent, so one must be assigned before Required is set to True.
    ''' A duplicate non-empty key makes the Collection throw, and the header is then not added.
    ''' </summary>
    Public Function AddHeader(Optional ByVal sKey As String = "") As NGEPMCMOAHeader
        'create a new object
        Dim objNewMember As NGEPMCMOAHeader
        objNewMember = New NGEPMCMOAHeader

        AddMOASegment(objNewMember, sKey)
        'return the object created
        AddHeader = objNewMember
        objNewMember = Nothing
    End Function

#End Region

    ''' <summary>
    ''' This is the private counterpart of AddHeader. It stores an inert NGEPMIMOASegment, whose
    ''' printed text is always empty.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIMOASegment
        'create a new object
        Dim objNewMember As _NGEPMIMOASegment
        objNewMember = New NGEPMIMOASegment

        AddMOASegment(objNewMember, sKey)
        'return the object created
        Add = objNewMember
        objNewMember = Nothing
    End Function

    ''' <summary>
    ''' vIndexKey is either a 1-based Integer position or a String key. An unknown key or an
    ''' out-of-range position raises an error from the Collection.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIMOASegment
        Get
            Item = mcolMOASegments.Item(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolMOASegments.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = mcolMOASegments.GetEnumerator
    End Function

    ''' <summary>
    ''' Every segment after the removed position shifts down by one, so any stored positions become
    ''' stale.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        'used when remove an item from the collection
        'syntax: (obj.Remove(index) or obj.Remove("key")
        mcolMOASegments.Remove(iIndex)
    End Sub

    ''' <summary>
    ''' The key must exist. After removal, the key can be used again in AddMOASegment.
    ''' </summary>
    Public Sub Remove(ByVal sKey As String)
        'used when remove an item from the collection
        'syntax: (obj.Remove(index) or obj.Remove("key")
        mcolMOASegments.Remove(sKey)
    End Sub

    ''' <summary>
    ''' Empties the list and releases every key, so positions restart at 1 for the next add.
    ''' </summary>
    Public Sub KillSegments()
        mcolMOASegments.Clear()
        Dim objIMOASegment As _NGEPMIMOASegment = Nothing
    End Sub

    ''' <summary>
    ''' Len returns 0 for both an empty string and Nothing. Either way the segment is added without
    ''' a key, so it can only be reached by position or by enumeration.
    ''' </summary>
    Public Sub AddMOASegment(ByVal objSegment As _NGEPMIMOASegment, Optional ByVal sKey As String = "")
        If Len(sKey) = 0 Then
            mcolMOASegments.Add(objSegment)
        Else
            mcolMOASegments.Add(objSegment, sKey)
        End If
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

End Class
#End Region
