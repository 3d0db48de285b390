' Keeps ordered, keyed collections of report logic pieces: condition expressions joined by AND/OR
' operators, and logical groups. KeyedCollectionBase stores items in the CollectionBase list. A
' SortedList records each item's key with its list position, and those positions are shifted
' whenever items are inserted or removed so key lookups keep pointing at the right item. The two
' typed collections wrap its protected members with typed signatures. Changes that pass through
' the CollectionBase hooks raise CountChange and, once a DataGrid is bound, rebind that grid.
' Option Strict Off lets the Object values read from the SortedList be compared and returned as
' Integer without casts.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

''' <summary>
''' Typed collection of ZALRONIXLogicalElement. The expression-based Add and CollectionAddMethod
''' overloads pass the expression text as the key explicitly instead of relying on the reflected key
''' member.
''' </summary>
<Serializable(), System.Xml.Serialization.XmlInclude(GetType(ZALRONIXLogicalElement))> _
Public Class ZALRONIXLogicalElements
    Inherits KeyedCollectionBase

    Public Overloads Function Add(ByVal Item As ZALRONIXLogicalElement) As Integer
        Add = MyBase.Add(Item)
    End Function

    Public Overloads Function Add(ByVal Item As ZALRONIXLogicalElement, ByVal Key As Object) As Integer
        Add = MyBase.Add(Item, Key)
    End Function

    Public Overloads ReadOnly Property Item(ByVal Key As String) As ZALRONIXLogicalElement
        Get
            Item = CType(MyBase.Item(Key), ZALRONIXLogicalElement)
        End Get
    End Property

    Public Overloads ReadOnly Property Item(ByVal Index As Integer) As ZALRONIXLogicalElement
        Get
            Item = CType(MyBase.Item(Index), ZALRONIXLogicalElement)
        End Get
    End Property

    Public Overloads Sub Remove(ByVal Item As ZALRONIXLogicalElement)
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Resolves Key to the position of the element currently stored under it and inserts the new
    ''' element there, moving that element and all later ones one place back. The new element's own
    ''' key is read from the key member through reflection.
    ''' </summary>
    Public Overloads Sub Insert(ByVal Key As Object, ByVal Item As ZALRONIXLogicalElement)
        MyBase.Insert(IndexOf(Key), Item)
    End Sub

    Public Overloads Sub Insert(ByVal Index As Integer, ByVal Item As ZALRONIXLogicalElement)
        MyBase.Insert(Index, Item)
    End Sub

    Public Overloads Function Contains(ByVal Item As ZALRONIXLogicalElement) As Boolean
        Contains = MyBase.Contains(Item)
    End Function

    ''' <summary>
    ''' "ListIndex" is the property name the base reads by reflection to key items that are added
    ''' without an explicit key.
    ''' </summary>
    Public Sub New()
        MyBase.New("ListIndex")
    End Sub


    Public Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub
    ''' <summary>
    ''' Creates an element and adds it, keyed by the expression text, only when the expression is
    ''' non-empty. VB treats Nothing and "" as equal in this comparison, so in either case the new
    ''' element is returned without being added. Repeating an expression already in the collection
    ''' makes the SortedList reject the duplicate key.
    ''' </summary>
    Public Overloads Function Add(ByVal LogicalExpression As String, ByVal eLogicalOperator As ZALRONIXLogicalElement.LogicalOperator) As ZALRONIXLogicalElement

        Dim LogicalInfo As ZALRONIXLogicalElement = New ZALRONIXLogicalElement()
        If LogicalExpression <> Nothing Then
            LogicalInfo.LogicalExpression = LogicalExpression
            LogicalInfo.LogicalVariable = eLogicalOperator
            MyBase.Add(LogicalInfo, LogicalExpression)
        End If
        Return LogicalInfo
    End Function

    ''' <summary>
    ''' Unlike the Add overload, this always adds, even with an empty expression. The default ""
    ''' becomes the key, so a second call without an expression hits the duplicate-key rejection.
    ''' The operator stays Logical_None.
    ''' </summary>
    Public Overloads Function CollectionAddMethod(Optional ByVal LogicalExpression As String = "") As ZALRONIXLogicalElement

        Dim LogicalInfo As ZALRONIXLogicalElement = New ZALRONIXLogicalElement()

        LogicalInfo.LogicalExpression = LogicalExpression
        MyBase.Add(LogicalInfo, LogicalExpression)

        Return LogicalInfo
    End Function

    Public Sub Delete(ByVal Index As Integer)
        RemoveAt(Index)
    End Sub

    ''' <summary>
    ''' A String argument binds to the base RemoveAt(Object) overload because widening is preferred
    ''' over narrowing, so this removes by key, not by position.
    ''' </summary>
    Public Sub Delete(ByVal Index As String)
        RemoveAt(Index)
    End Sub

    ''' <summary>
    ''' With an Object argument the call binds to the base Remove(Object), so the argument is
    ''' treated as the item itself and removed by reference, not as a key or an index.
    ''' </summary>
    Public Sub Delete(ByVal Index As Object)
        Remove(Index)
    End Sub

    ''' <summary>
    ''' Deleting from the last position down keeps each i valid as the list shrinks. Each step goes
    ''' through RemoveAt, so the key map stays in step and a Decreased CountChange is raised for
    ''' every element.
    ''' </summary>
    Public Sub Clear()
        For i As Integer = Me.Count - 1 To 0 Step -1
            Me.Delete(i)
        Next
    End Sub
End Class

''' <summary>
''' Typed collection for NGLogicalGroup, which exposes ListIndex, so items added with the
''' one-argument Add are keyed by their ListIndex value.
''' </summary>
<Serializable(), System.Xml.Serialization.XmlInclude(GetType(NGLogicalGroup))> _
Public Class NGLogicalGroups
    Inherits KeyedCollectionBase

    Public Overloads Function Add(ByVal Item As NGLogicalGroup) As Integer
        Add = MyBase.Add(Item)
    End Function

    Public Overloads Function Add(ByVal Item As NGLogicalGroup, ByVal Key As Object) As Integer
        Add = MyBase.Add(Item, Key)
    End Function

    Public Overloads ReadOnly Property Item(ByVal Key As String) As NGLogicalGroup
        Get
            Item = CType(MyBase.Item(Key), NGLogicalGroup)
        End Get
    End Property

    Public Overloads ReadOnly Property Item(ByVal Index As Integer) As NGLogicalGroup
        Get
            Item = CType(MyBase.Item(Index), NGLogicalGroup)
        End Get
    End Property

    Public Overloads Sub Remove(ByVal Item As NGLogicalGroup)
        MyBase.Remove(Item)
    End Sub

    Public Overloads Sub Insert(ByVal Key As Object, ByVal Item As NGLogicalGroup)
        MyBase.Insert(IndexOf(Key), Item)
    End Sub

    Public Overloads Sub Insert(ByVal Index As Integer, ByVal Item As NGLogicalGroup)
        MyBase.Insert(Index, Item)
    End Sub

    Public Overloads Function Contains(ByVal Item As NGLogicalGroup) As Boolean
        Contains = MyBase.Contains(Item)
    End Function

    Public Sub New()
        MyBase.New("ListIndex")
    End Sub

    Public Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub

    Public Sub Delete(ByVal Index As Integer)
        RemoveAt(Index)
    End Sub

    Public Sub Delete(ByVal Index As String)
        RemoveAt(Index)
    End Sub

    Public Sub Delete(ByVal Index As Object)
        Remove(Index)
    End Sub

    ''' <summary>
    ''' Uses the same back-to-front deletion as ZALRONIXLogicalElements.Clear, keeping the key map
    ''' in step with the list.
    ''' </summary>
    Public Sub Clear()
        For i As Integer = Me.Count - 1 To 0 Step -1
            Me.Delete(i)
        Next
    End Sub
End Class

''' <summary>
''' Serializable record for a logical group: its display text, a selection flag, a position number
''' and a free-form joining string.
''' </summary>
<Serializable()> _
Public Class NGLogicalGroup

    Private miListIndex As Integer
    Private msLogicalGroupText As String
    Private mbSelected As Boolean
    Private msGroupBoolean As String

    Public Sub New()
        msLogicalGroupText = ""
        mbSelected = False
        miListIndex = 0
    End Sub

    Public Property ListIndex() As Integer
        Get
            Return miListIndex
        End Get
        Set(ByVal Value As Integer)
            miListIndex = Value
        End Set
    End Property

    Public Property LogicalGroupText() As String
        Get
            Return msLogicalGroupText
        End Get
        Set(ByVal Value As String)
            msLogicalGroupText = Value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Selected = mbSelected
        End Get
        Set(ByVal Value As Boolean)
            mbSelected = Value
        End Set
    End Property

    ''' <summary>
    ''' Key is ListIndex rendered as a string; for example, ListIndex 3 gives "3".
    ''' </summary>
    Public ReadOnly Property Key() As String
        Get
            Return CStr(miListIndex)
        End Get
    End Property

    Public Property LogicGroupBoolean() As String
        Get
            Return msGroupBoolean
        End Get
        Set(ByVal Value As String)
            msGroupBoolean = Value
        End Set
    End Property
End Class


''' <summary>
''' One condition line: its expression text plus the operator that joins it, which defaults to
''' Logical_None.
''' </summary>
<Serializable()> _
Public Class ZALRONIXLogicalElement

#Region "Enum Declarations"
    Public Enum LogicalOperator
        Logical_None
        Logical_AND
        Logical_OR
    End Enum

#End Region

    Private mstrLogicalExpression As String
    Private meLogicalVariable As LogicalOperator

    Public Sub New()
        mstrLogicalExpression = ""
        meLogicalVariable = LogicalOperator.Logical_None
    End Sub

    Public Property LogicalExpression() As String
        Get
            Return mstrLogicalExpression
        End Get
        Set(ByVal Value As String)
            mstrLogicalExpression = Value
        End Set
    End Property

    Public Property LogicalVariable() As LogicalOperator
        Get
            Return meLogicalVariable
        End Get
        Set(ByVal Value As LogicalOperator)
            meLogicalVariable = Value
        End Set
    End Property


End Class

''' <summary>
''' Base for the keyed collections. The CollectionBase list holds the items in order, and keys maps
''' each key to that item's list position.
''' </summary>
<Serializable()> _
Public MustInherit Class KeyedCollectionBase
    Inherits CollectionBase

    ''' <summary>
    ''' Event data for CountChange. Item carries the added or removed object and is Nothing for
    ''' Cleared.
    ''' </summary>
    Public Class CountEventArgs
        Inherits EventArgs

        Enum ChangeTypes As Integer
            Increased
            Decreased
            Cleared
        End Enum

        Private _ChangeType As ChangeTypes
        Private _Item As Object

        Public Property ChangeType() As ChangeTypes
            Get
                Return _ChangeType
            End Get
            Set(ByVal Value As ChangeTypes)
                _ChangeType = Value
            End Set
        End Property

        Public Property Item() As Object
            Get
                Return _Item
            End Get
            Set(ByVal value As Object)
                _Item = value
            End Set
        End Property

        Public Sub New(ByVal changetype As ChangeTypes)
            Me.New(changetype, Nothing)
        End Sub

        Public Sub New(ByVal changetype As ChangeTypes, ByVal item As Object)
            _ChangeType = changetype
            _Item = item
        End Sub

    End Class

    ''' <summary>
    ''' Maps each key to its list position. It must stay in step with List, which is why every
    ''' insert and removal below shifts these stored positions.
    ''' </summary>
    Protected keys As New SortedList
    ''' <summary>
    ''' Name of the public property that is read by reflection to obtain an item's key.
    ''' </summary>
    Protected keymember As String
    ''' <summary>
    ''' Marked NonSerialized so the UI control is left out when the collection is serialized.
    ''' </summary>
    <NonSerialized()> Private boundgrid As DataGrid

    Protected Function Add(ByVal Items As KeyedCollectionBase) As Integer()
        Dim temparray As New ArrayList
        For Each tmpitem As Object In Items
            ' Reads the key member, then stores the position returned by List.Add under that key.
            ' Positions are returned in the order the items were enumerated.
            Dim key As Object = tmpitem.GetType.GetProperty(keymember).GetValue(tmpitem, Nothing)
            keys.Add(key, List.Add(tmpitem))
            temparray.Add(keys.Item(key))
        Next
        Add = DirectCast(temparray.ToArray(GetType(System.Int32)), Integer())
    End Function

    Protected Function Add(ByVal Items() As Object) As Integer()
        Dim temparray As New ArrayList
        For Each tmpitem As Object In Items
            Dim key As Object = tmpitem.GetType.GetProperty(keymember).GetValue(tmpitem, Nothing)
            keys.Add(key, List.Add(tmpitem))
            temparray.Add(keys.Item(key))
        Next
        Add = DirectCast(temparray.ToArray(GetType(System.Int32)), Integer())
    End Function

    ''' <summary>
    ''' When the key member returns Nothing, the item is stored under the empty-string key and 0 is
    ''' returned instead of its real position. Otherwise the position recorded for the key is
    ''' returned.
    ''' </summary>
    Protected Function Add(ByVal Item As Object) As Integer
        Dim key As Object = Item.GetType.GetProperty(keymember).GetValue(Item, Nothing)
        If (key Is Nothing) Then
            key = ""
            keys.Add(key, List.Add(Item))
            Add = 0
        Else
            keys.Add(key, List.Add(Item))
            Add = keys.Item(key)
        End If
    End Function

    ''' <summary>
    ''' Explicit-key add: the position from List.Add is stored under Key and returned.
    ''' </summary>
    Protected Function Add(ByVal Item As Object, ByVal Key As Object) As Integer
        keys.Add(Key, List.Add(Item))
        Return keys.Item(Key)
    End Function

    Protected ReadOnly Property Item(ByVal Key As String) As Object
        Get
            Return List.Item(keys.Item(Key))
        End Get
    End Property

    Protected ReadOnly Property Item(ByVal Index As Integer) As Object
        Get
            Return List.Item(Index)
        End Get
    End Property

    ''' <summary>
    ''' Looks up the item's position, drops the key pointing at it, removes the item, then shifts
    ''' the later positions down.
    ''' </summary>
    Protected Sub Remove(ByVal Item As Object)
        Dim tmpindex As Integer = List.IndexOf(Item)
        keys.RemoveAt(keys.IndexOfValue(tmpindex))
        List.Remove(Item)
        DecreaseIndexes(tmpindex)
    End Sub

    Public Sub RemoveAt(ByVal Key As Object)
        Dim tmpindex As Integer = keys.Item(Key)
        keys.Remove(Key)
        List.RemoveAt(tmpindex)
        DecreaseIndexes(tmpindex)
    End Sub

    ''' <summary>
    ''' Finds the key by its stored position. With a→0, b→1, c→2, RemoveAt(1) drops b, and
    ''' DecreaseIndexes(1) turns c's 2 into 1.
    ''' </summary>
    Public Sub RemoveAt(ByVal Index As Integer)
        keys.RemoveAt(keys.IndexOfValue(Index))
        List.RemoveAt(Index)
        DecreaseIndexes(Index)
    End Sub

    ''' <summary>
    ''' Returns -1 for an unknown key; otherwise it returns the list position of the item the key
    ''' points to.
    ''' </summary>
    Public Function IndexOf(ByVal Key As Object) As Integer
        If Not keys.ContainsKey(Key) Then Return -1
        Return List.IndexOf(List.Item(keys.Item(Key)))
    End Function

    ''' <summary>
    ''' Searches the list for an element equal to the boxed integer; it does not look up a key.
    ''' </summary>
    Public Function IndexOf(ByVal Item As Integer) As Integer
        Return List.IndexOf(Item)
    End Function

    Protected Sub Insert(ByVal Index As Integer, ByVal Item As Object)
        Dim key As Object = Item.GetType.GetProperty(keymember).GetValue(Item, Nothing)
        ' Shifting first matters: positions at or after Index move up before the new key is
        ' recorded at Index, so the new entry itself is not shifted. With a→0, b→1, inserting c at
        ' 1 gives b→2, then c→1.
        IncreaseIndexes(Index)
        keys.Add(key, Index)
        List.Insert(Index, Item)
    End Sub

    Protected Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal Key As Object)
        IncreaseIndexes(Index)
        keys.Add(Key, Index)
        List.Insert(Index, Item)
    End Sub

    Protected Function Contains(ByVal Item As Object) As Boolean
        Contains = List.Contains(Item)
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Count = List.Count
        End Get
    End Property

    Public Event CountChange(ByVal sender As Object, ByVal e As CountEventArgs)

    Public Sub New(ByVal KeyMember As String)
        Me.keymember = KeyMember
    End Sub

    ''' <summary>
    ''' CollectionBase calls these hooks after the list changes. Each one rebinds a bound grid and
    ''' reports the change through CountChange, together with the affected item where there is one.
    ''' </summary>
    Protected Overrides Sub OnClearComplete()
        MyBase.OnClearComplete()
        If Not boundgrid Is Nothing Then
            RefreshGrid()
        End If
        RaiseEvent CountChange(Me, New CountEventArgs(CountEventArgs.ChangeTypes.Cleared))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnInsertComplete(index, value)
        If Not boundgrid Is Nothing Then
            RefreshGrid()
        End If
        RaiseEvent CountChange(Me, New CountEventArgs(CountEventArgs.ChangeTypes.Increased, value))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnRemoveComplete(index, value)
        If Not boundgrid Is Nothing Then
            RefreshGrid()
        End If
        RaiseEvent CountChange(Me, New CountEventArgs(CountEventArgs.ChangeTypes.Decreased, value))
    End Sub

    ''' <summary>
    ''' Replacing an item refreshes the grid but raises no CountChange, because the count is
    ''' unchanged.
    ''' </summary>
    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        If Not boundgrid Is Nothing Then
            RefreshGrid()
        End If
    End Sub

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer)
        InnerList.CopyTo(array, index)
    End Sub

    Public Sub BoundDataGrid(ByVal dg As DataGrid)
        boundgrid = dg
    End Sub

    ''' <summary>
    ''' Adds 1 to every stored position at or above start. Each entry is located again through
    ''' IndexOfValue, which returns the first key holding that position.
    ''' </summary>
    Private Sub IncreaseIndexes(ByVal start As Integer)
        Dim valuelist As IList = keys.GetValueList()
        For i As Integer = valuelist.Count - 1 To 0 Step -1
            If (valuelist.Item(i) >= start) Then keys.SetByIndex(keys.IndexOfValue(valuelist.Item(i)), valuelist.Item(i) + 1)
        Next
    End Sub

    ''' <summary>
    ''' Mirror of IncreaseIndexes: after an item at start has been removed, it subtracts 1 from
    ''' every position at or above start.
    ''' </summary>
    Private Sub DecreaseIndexes(ByVal start As Integer)
        Dim valuelist As IList = keys.GetValueList()
        For i As Integer = valuelist.Count - 1 To 0 Step -1
            If (valuelist.Item(i) >= start) Then keys.SetByIndex(keys.IndexOfValue(valuelist.Item(i)), valuelist.Item(i) - 1)
        Next
    End Sub

    ''' <summary>
    ''' Setting DataSource to Nothing first makes the reassignment a real change, so the grid
    ''' rebinds to the collection's current contents.
    ''' </summary>
    Private Sub RefreshGrid()
        boundgrid.DataSource = Nothing
        boundgrid.DataSource = Me
    End Sub

End Class
