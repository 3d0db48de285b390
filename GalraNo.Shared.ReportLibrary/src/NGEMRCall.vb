' Defines a serializable item that pairs a description with its own ZALRONIXColumns collection,
' and a keyed collection of such items built on KeyedCollectionBase. NGEMRCPKs stores nothing
' itself; its Add, Item, Insert, Remove, Contains and Delete members pass straight to the base
' class, typed as NGEMRCPK. The parameterless constructor keys items by the member named
' "PKDescription", so an item's description serves as its lookup key.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility


<Serializable()> <System.Runtime.InteropServices.ProgId("NGEMRCPK_NET.NGEMRCPK")> Public Class NGEMRCPK
    Inherits System.Object

    Private mcColumns As ZALRONIXColumns
    Private msPKDescription As String

    Public Property Columns() As ZALRONIXColumns
        Get
            Columns = mcColumns
        End Get
        Set(ByVal Value As ZALRONIXColumns)
            mcColumns = Value
        End Set
    End Property

    Public Property PKDescription() As String
        Get
            PKDescription = msPKDescription
        End Get
        Set(ByVal Value As String)
            msPKDescription = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Columns starts as an empty collection rather than Nothing, so callers can add columns
        ' right away; the setter can still replace it.
        mcColumns = New ZALRONIXColumns
    End Sub

    Protected Overrides Sub Finalize()
        mcColumns = Nothing
        MyBase.Finalize()
    End Sub

End Class
<Serializable()> <System.Runtime.InteropServices.ProgId("NGEMRCPKs_NET.NGEMRCPKs")> <System.Xml.Serialization.XmlInclude(GetType(NGEMRCPK))> Public Class NGEMRCPKs
    Inherits KeyedCollectionBase

    Private miMostRecentRecords As Short
    Private miConvertToNumeric As Short
    Private miPatientsNoOccurences As Short

    Public Function Add(ByVal Item As NGEMRCPK) As Integer
        Add = MyBase.Add(Item)
    End Function

    Public Function Add(ByVal Item As NGEMRCPK, ByVal Key As Object) As Integer
        Add = MyBase.Add(Item, Key)
    End Function

    Default Public ReadOnly Property Item(
     ByVal Key As String) As NGEMRCPK
        Get
            Item = MyBase.Item(Key)
        End Get
    End Property

    Default Public ReadOnly Property Item(
     ByVal Index As Integer) As NGEMRCPK
        Get
            Item = MyBase.Item(Index)
        End Get
    End Property

    Public Sub Remove(ByVal Item As NGEMRCPK)
        MyBase.Remove(Item)
    End Sub

    Public Sub Insert(ByVal Key As Object, ByVal Item As NGEMRCPK)
        ' Finds the current position of Key and inserts the new item at that index, which places
        ' it ahead of the item that had that key.
        MyBase.Insert(IndexOf(Key), Item)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Item As NGEMRCPK)
        MyBase.Insert(Index, Item)
    End Sub

    Public Function Contains(ByVal Item As NGEMRCPK) As Boolean
        Contains = MyBase.Contains(Item)
    End Function

    Public Sub New()
        ' The name matches the PKDescription property of NGEMRCPK.
        MyBase.New("PKDescription")
    End Sub

    Public Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub

    Public Overloads Sub Delete(ByVal Index As Integer)
        RemoveAt(Index)
    End Sub

    Public Overloads Sub Delete(ByVal Index As String)
        ' Passing the string as Object keeps overload resolution from choosing an Integer
        ' parameter, so the text is not taken as a position.
        RemoveAt(CObj(Index))
    End Sub

    Public Overloads Sub Delete(ByVal Index As Object)
        MyBase.Remove(Index)
    End Sub

End Class
