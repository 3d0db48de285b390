' Holds PRV segment objects in a VB Collection created by the constructor, with an optional string
' key per entry. The typed Add methods create billing, referring or rendering provider objects,
' store each one through AddPRVSegment and return the concrete object for the caller to fill in.
' Item, Count, Remove and enumeration pass straight through to the collection. The enums supply
' the provider-code and qualifier values used by the segment classes.
Option Strict Off
Option Explicit On

Public Class NGEPMCPRVSegments
    Implements System.Collections.IEnumerable

    Public Enum PRVProviderCode
        mmPRVProviderCodeBilling = 0
        mmPRVProviderCodePayTo = 1
    End Enum
    Public Enum PRVProviderCodeAttending
        mmPRVProviderCodeAttending = 0
        mmPRVProviderCodeSupervising = 1
    End Enum
    Public Enum PRVProviderCodeOther
        mmPRVProviderCodeOtherPhys = 0
        mmPRVProviderCodeOtherPerforming = 1
    End Enum

    ''' <summary>
    ''' 0 is also the default of an unset enum field, so segments start as mutually defined.
    ''' </summary>
    Public Enum PRVProviderRefIdQual
        mmPRVProviderCodeTaxonomyMutuallyDefined = 0
        mmPRVProviderCodeTaxonomyTaxonomy = 1
    End Enum


    'Member variables
    Private mcolPRVSegments As Collection

    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIPRVSegment
        Dim objNewMember As _NGEPMIPRVSegment
        objNewMember = New NGEPMIPRVSegment

        If (Len(sKey) = 0) Then
            mcolPRVSegments.Add(objNewMember)
        Else
            mcolPRVSegments.Add(objNewMember, sKey)
        End If

        'return the object created
        Add = objNewMember
        objNewMember = Nothing

    End Function
    ''' <summary>
    ''' vIndexKey is passed to Collection.Item, which accepts either a 1-based integer position or a
    ''' string key. An unknown key or an out-of-range position throws.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIPRVSegment
        Get
            Item = CType(mcolPRVSegments.Item(vIndexKey), _NGEPMIPRVSegment)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolPRVSegments.Count
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolPRVSegments.GetEnumerator
    End Function

    ''' <summary>
    ''' The new object is stored before it is returned, so later changes made by the caller show up
    ''' through Item and enumeration.
    ''' </summary>
    Public Function AddBillingProvider(Optional ByVal sKey As String = "") As NGEPMCPRVBillingProv
        Dim objPromoter As NGEPMCPRVBillingProv

        objPromoter = New NGEPMCPRVBillingProv
        AddPRVSegment(objPromoter, sKey)

        'return the object created
        AddBillingProvider = objPromoter
        objPromoter = Nothing

    End Function

    Public Function AddReferringProvider(Optional ByVal sKey As String = "") As NGEPMCPRVReferringProv
        Dim objPromoter As NGEPMCPRVReferringProv

        objPromoter = New NGEPMCPRVReferringProv
        AddPRVSegment(objPromoter, sKey)

        'return the object created
        AddReferringProvider = objPromoter
        objPromoter = Nothing

    End Function

    Public Function AddRenderingProvider(Optional ByVal sKey As String = "") As NGEPMCPRVRenderingProv
        Dim objPromoter As NGEPMCPRVRenderingProv

        objPromoter = New NGEPMCPRVRenderingProv
        AddPRVSegment(objPromoter, sKey)

        'return the object created
        AddRenderingProvider = objPromoter
        objPromoter = Nothing

    End Function

    ''' <summary>
    ''' Positions are 1-based, and removing an entry shifts each later entry down by one.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)

        mcolPRVSegments.Remove(iIndex)

    End Sub

    ''' <summary>
    ''' Removes by the key given at add time and throws if no entry has that key.
    ''' </summary>
    Public Sub Remove(ByVal sKey As String)

        mcolPRVSegments.Remove(sKey)

    End Sub

    ''' <summary>
    ''' Clears every entry, so positions restart at 1 for later adds.
    ''' </summary>
    Public Sub KillSegments()

        'Kill the collection
        Dim objSegment As _NGEPMIPRVSegment
        mcolPRVSegments.Clear()

        objSegment = Nothing

    End Sub

    ''' <summary>
    ''' An empty key adds the entry unkeyed. A key already in the collection makes Collection.Add
    ''' throw an ArgumentException, so that segment is not stored.
    ''' </summary>
    Private Sub AddPRVSegment(ByVal objSegment As _NGEPMIPRVSegment, Optional ByVal sKey As String = "")

        If (Len(sKey) = 0) Then
            mcolPRVSegments.Add(objSegment)
        Else
            mcolPRVSegments.Add(objSegment, sKey)
        End If

    End Sub

    Public Sub New()
        MyBase.New()

        ' Every other member uses this collection, so it must exist before any add, lookup or
        ' enumeration.
        mcolPRVSegments = New Collection

    End Sub

End Class
