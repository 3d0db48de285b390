' Typed wrapper over KeyedCollectionBase for report columns, keyed by ColumnName unless the
' constructor is given another key member. Each member passes its work to the base class, so this
' layer adds only typing and a few choices: Add without a key ignores repeats, and Insert by key
' puts the item at the key's current position.
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Reports.Columns

<Serializable(), ProgId("ZALRONIXReportColumnsC_NET.ZALRONIXReportColumnsC"), System.Xml.Serialization.XmlInclude(GetType(MITAREXReportColumns))> _
Public Class ZALRONIXReportColumnsC : Inherits KeyedCollectionBase


    Public Function Add(ByVal Item As MITAREXReportColumns) As Integer

        ' A column that is already present is not added again, and the caller gets its existing
        ' position instead, so repeated adds of one column return the same index.
        If Not Contains(Item) Then
            Add = MyBase.Add(Item)
        Else
            Add = List.IndexOf(Item)
        End If

    End Function

    Public Function Add(ByVal Item As MITAREXReportColumns, ByVal Key As Object) As Integer

        Add = MyBase.Add(Item, Key)

    End Function


    Default Public ReadOnly Property Item(ByVal Key As String) As MITAREXReportColumns
        Get

            Item = MyBase.Item(Key)

        End Get
    End Property


    Default Public ReadOnly Property Item(ByVal Index As Integer) As MITAREXReportColumns
        Get

            Item = MyBase.Item(Index)

        End Get
    End Property

    Public Sub Remove(ByVal Item As MITAREXReportColumns)

        MyBase.Remove(Item)

    End Sub

    Public Sub Insert(ByVal Key As Object, ByVal Item As MITAREXReportColumns)

        MyBase.Insert(IndexOf(Key), Item)

    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Item As MITAREXReportColumns)

        MyBase.Insert(Index, Item)

    End Sub

    Public Overloads Function Contains(ByVal Item As MITAREXReportColumns) As Boolean

        Contains = MyBase.Contains(Item)

    End Function

    Sub New()
        MyBase.New("ColumnName")
    End Sub

    Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub

    Public Sub Delete(ByVal Index As Integer)

        RemoveAt(Index)

    End Sub

    Public Sub Delete(ByVal Index As String)

        RemoveAt(Index)

    End Sub

    ''' <summary>
    ''' Integer and String arguments bind to the overloads above and go through RemoveAt, so only
    ''' other argument types reach the base Remove.
    ''' </summary>
    Public Sub Delete(ByVal Index As Object)

        MyBase.Remove(Index)

    End Sub

    Function CollectionAddMethod(Optional ByVal ColumnName As String = "") As MITAREXReportColumns


        ' Creates an empty column and registers it under the given name; callers fill in its
        ' fields through the returned reference.
        Dim objColumn As MITAREXReportColumns = New MITAREXReportColumns
        MyBase.Add(objColumn, ColumnName)

        Return objColumn

    End Function


End Class
