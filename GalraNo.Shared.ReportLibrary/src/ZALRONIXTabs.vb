' Typed collection of ZALRONIXTab entries over KeyedCollectionBase, keyed on each tab's TabName.
' Add by name builds a tab, optionally sharing the caller's column and PK collections, and stores
' it under that name, while CollectionAddMethod adds a tab under whatever name it is given.
Imports System.Runtime.InteropServices

<ProgId("ZALRONIXTabs_NET.ZALRONIXTabs"), Serializable()> <System.Xml.Serialization.XmlInclude(GetType(ZALRONIXTab))> Public Class ZALRONIXTabs
    Inherits KeyedCollectionBase

#Region "PROPERTIES/ITEM"

    Public Shadows Function Add(ByVal Item As ZALRONIXTab) As Integer
        Add = MyBase.Add(Item)
    End Function

    Public Shadows Function Add(ByVal Item As ZALRONIXTab, ByVal Key As Object) As Integer
        Add = MyBase.Add(Item, Key)
    End Function

    Default Public ReadOnly Property Item(ByVal Key As String) As ZALRONIXTab
        Get
            Item = MyBase.Item(Key)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ZALRONIXTab
        Get
            Item = MyBase.Item(Index)
        End Get
    End Property

    Public Shadows Sub Remove(ByVal Item As ZALRONIXTab)
        MyBase.Remove(Item)
    End Sub

    Public Shadows Sub Insert(ByVal Key As Object, ByVal Item As ZALRONIXTab)
        MyBase.Insert(IndexOf(Key), Item)
    End Sub

    Public Shadows Sub Insert(ByVal Index As Integer, ByVal Item As ZALRONIXTab)
        MyBase.Insert(Index, Item)
    End Sub

    Public Shadows Function Contains(ByVal Item As ZALRONIXTab) As Boolean
        Contains = MyBase.Contains(Item)
    End Function

    Public Sub New()
        ' TabName as the key member matches the value of ZALRONIXTab.Key.
        Me.New("TabName")
    End Sub

    Public Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub

#End Region


    ''' <summary>
    ''' An empty or Nothing name returns a fresh tab that is never stored. Supplied columns or PKs
    ''' replace the tab's own new collections and are the same objects the caller holds, so later
    ''' changes made through either side are visible to both.
    ''' </summary>
    Public Shadows Function Add(ByVal TabName As String, Optional ByRef objcColumns As ZALRONIXColumns = Nothing, Optional ByRef objcPKs As NGEMRCPKs = Nothing) As ZALRONIXTab
        Dim lpc As New ZALRONIXTab
        If TabName <> Nothing Then
            If Not objcColumns Is Nothing Then
                lpc.Columns = objcColumns
            End If
            If Not objcPKs Is Nothing Then
                lpc.PKs = objcPKs
            End If
            lpc.TabName = TabName
            MyBase.Add(lpc, TabName)
        End If
        Add = lpc
    End Function

#Region "SUBS & FUNCTIONS"

    ''' <summary>
    ''' Unlike Add, stores the tab even when the name is empty, using that empty name as its key.
    ''' </summary>
    Public Function CollectionAddMethod(Optional TabName As String = "") As ZALRONIXTab
        'initialize table for collection
        Dim lpc As New ZALRONIXTab
        lpc.TabName = TabName
        MyBase.Add(lpc, TabName)
        CollectionAddMethod = lpc
    End Function
    Public Sub Delete(ByVal Index As Integer)
        MyBase.RemoveAt(Index)
    End Sub
    Public Sub Delete(ByVal Index As String)
        MyBase.RemoveAt(Index)
    End Sub
    ''' <summary>
    ''' Removes by item reference rather than by position.
    ''' </summary>
    Public Sub Delete(ByVal Index As Object)
        MyBase.Remove(Index)
    End Sub

#End Region

End Class
