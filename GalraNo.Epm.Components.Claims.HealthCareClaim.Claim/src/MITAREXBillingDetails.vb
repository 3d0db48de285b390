''' <summary>
''' Keeps an ordered, optionally keyed list of billing-provider details and numbers the HL segment
''' of each one. Add stamps each new detail with the next value of the shared glHLCount. Both Remove
''' overloads renumber the remaining details 1 to Count by their position in the list.
''' </summary>
Public Class MITAREXBillingDetails
    Implements System.Collections.IEnumerable

#Region "Variables"
    ''' <summary>
    ''' This is a VB Collection, so positions start at 1 and keys must be unique.
    ''' </summary>
    Private mcolBillDetails As New Collection
    Private mobjParent As MITAREXTransHeader
#End Region

#Region "Public Property Variables"

    Public Property Parent() As MITAREXTransHeader
        Get
            Parent = mobjParent
        End Get
        Set(ByVal Value As MITAREXTransHeader)
            mobjParent = Value
        End Set
    End Property

    ''' <summary>
    ''' vIndexKey may be an integer position or a string key. An unknown key or a position out of
    ''' range makes the Collection throw.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As MITAREXBillingDetail
        Get
            Item = CType(mcolBillDetails.Item(vIndexKey), MITAREXBillingDetail)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolBillDetails.Count
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolBillDetails.GetEnumerator
    End Function

    Public Function Add(Optional ByVal sKey As String = "") As MITAREXBillingDetail
        Dim newclass As New MITAREXBillingDetail
        ' Without a key, the detail can only be reached by position. A duplicate key makes
        ' Collection.Add throw before glHLCount is incremented.
        If Len(sKey) = 0 Then
            mcolBillDetails.Add(newclass)
        Else
            mcolBillDetails.Add(newclass, sKey)
        End If
        ' The new HL IDNumber is the shared counter after the increment. For example, if glHLCount
        ' is 4 before the call, this detail gets IDNumber 5.
        glHLCount = glHLCount + 1
        newclass.HLProvider.IDNumber = glHLCount
        Add = newclass
        newclass = Nothing
    End Function

    Public Sub Remove(ByVal iIndex As Integer)
        mcolBillDetails.Remove(iIndex)
        ResetIDNumber()
    End Sub

    Public Sub Remove(ByVal sKey As String)
        mcolBillDetails.Remove(sKey)
        ResetIDNumber()
    End Sub

    Private Sub ResetIDNumber()
        Dim i As Integer
        ' The loop walks positions in list order. For example, if the details hold IDs 1, 2 and 3,
        ' Remove(2) leaves two details renumbered 1 and 2.
        For i = 1 To Count
            Item(i).HLProvider.IDNumber = i
        Next
    End Sub
#End Region

End Class
