''' -----------------------------------------------------------------------------
''' Project	 : Claims
''' 
''' ----------------------------------------------------------------------------- 
''' <summary>
''' Collection class to contain Segment Service Line object
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class NGEPMCSVDSegments
    Implements System.Collections.IEnumerable

    '********************************************************************************************
    'Description:  Define collection
    '********************************************************************************************
#Region "Member variables"
    ''' <summary>
    ''' Visual Basic Collection: positions start at 1, keys must be unique regardless of case, and
    ''' For Each returns items in insertion order.
    ''' </summary>
    Private mcolSVDSegments As New Collection

    '********************************************************************************************
    'Description:  This code allows item level read.
    '********************************************************************************************
#End Region

    ''' <summary>
    ''' An Integer index reads by 1-based position and a String reads by key. An unknown key or an
    ''' out-of-range position throws.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMISVDSegment
        Get
            Item = mcolSVDSegments.Item(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolSVDSegments.Count
        End Get
    End Property

    '********************************************************************************************
    'This function allows you to enumerate this collection with the For...Each syntax.
    '********************************************************************************************
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements _
                                  System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolSVDSegments.GetEnumerator()
    End Function

    '********************************************************************************************
    'Remove item from collection based on Index (Integer)
    '********************************************************************************************
    Public Sub Remove(ByVal iIndex As Integer)
        ' The position is 1-based, and every later item moves down by one after the removal.
        mcolSVDSegments.Remove(iIndex)
    End Sub

    '********************************************************************************************
    'Remove item from collection based on key (String)
    '********************************************************************************************
    Public Sub Remove(ByVal sKey As String)
        mcolSVDSegments.Remove(sKey)
    End Sub

    '********************************************************************************************
    'Remove all items and kill segment processor
    '********************************************************************************************
    Public Sub KillSegments()
        ' Only empties the collection. The removed segments keep their state, and no parent's
        ' segment count is changed.
        mcolSVDSegments.Clear()

        '---Destroy the class.  The last reference must be set to nothing to completely
        '   destroy it (if no other references exist).
        Dim objPCC As _NGEPMISVDSegment = Nothing
    End Sub

    ''' <summary>
    ''' An empty or Nothing key adds the segment unkeyed, so it can be reached only by position. A
    ''' key already in use throws ArgumentException and nothing is added.
    ''' </summary>
    Private Sub AddSVDSegment(ByVal objSegment As _NGEPMISVDSegment, Optional ByVal sKey As String = "")
        'Assign a key based on whether it was supplied or not
        If Len(sKey) = 0 Then
            mcolSVDSegments.Add(objSegment)
        Else
            mcolSVDSegments.Add(objSegment, sKey)
        End If
    End Sub

    '********************************************************************************************
    '********************************************************************************************
    Public Function AddService(Optional ByVal sKey As String = "") As NGEPMCSVDService

        ' The new service has no SegmentParent and its qualifier defaults to HCPCS. Set
        ' SegmentParent before setting Required to True.
        Dim objService As NGEPMCSVDService

        '---Create a new instance of the Service Object   
        objService = New NGEPMCSVDService

        'Add it to the collection
        AddSVDSegment(objService, sKey)

        'Return a reference to the object
        AddService = objService

        'Kill reference
        objService = Nothing
    End Function

    ''' <summary>
    ''' Values run from 0 to 8 in declaration order. SVD0301 maps them by name, so its codes do not
    ''' depend on this order, but the first member is what an unset qualifier holds.
    ''' </summary>
    Public Enum SVDServiceIDQual
        mmSVDServiceIDQualHCPCS '   = 0
        mmSVDServiceIDQualHIEC
        mmSVDServiceIDQualNatDrugCode442
        mmSVDServiceIDQualNatDrugCode532
        mmSVDServiceIDQualNatDrugCode541
        mmSVDServiceIDQualNatDrugCode542
        mmSVDServiceIDQualMutuallyDefined
        mmSVDServiceIDQualADACode
        mmSVDServiceIDQualJurisdictionSpecific
    End Enum

End Class
