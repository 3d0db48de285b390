''' <summary>
''' Typed collection of ZALRONIXTable entries over KeyedCollectionBase, keyed by default on the
''' TableName member. Entries arrive through the typed Add overloads, through the template Add,
''' which returns an existing entry instead of duplicating a name, or through CollectionAddMethod,
''' which adds a trailing underscore to the name. Insert by key first resolves the key to a
''' position, and Delete removes by position or by item.
''' </summary>
<Serializable()> <System.Xml.Serialization.XmlInclude(GetType(ZALRONIXTable))> Public Class ZALRONIXTables
    Inherits KeyedCollectionBase

#Region "PROPERTIES/ITEM"

    Public Shadows Function Add(ByVal Item As ZALRONIXTable) As Integer
        Add = MyBase.Add(Item)
    End Function

    Public Shadows Function Add(ByVal Item As ZALRONIXTable, ByVal Key As Object) As Integer
        Add = MyBase.Add(Item, Key)
    End Function

    Default Public ReadOnly Property Item(ByVal Key As String) As ZALRONIXTable
        Get
            Item = MyBase.Item(Key)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ZALRONIXTable
        Get
            Item = MyBase.Item(Index)
        End Get
    End Property

    Public Shadows Sub Remove(ByVal Item As ZALRONIXTable)
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Looks up the key's position with IndexOf and inserts the new item at that position.
    ''' </summary>
    Public Shadows Sub Insert(ByVal Key As Object, ByVal Item As ZALRONIXTable)
        MyBase.Insert(IndexOf(Key), Item)
    End Sub

    Public Shadows Sub Insert(ByVal Index As Integer, ByVal Item As ZALRONIXTable)
        MyBase.Insert(Index, Item)
    End Sub

    Public Shadows Function Contains(ByVal Item As ZALRONIXTable) As Boolean
        Contains = MyBase.Contains(Item)
    End Function

    ''' <summary>
    ''' Uses TableName as the key member, the same value that ZALRONIXTable.Key returns.
    ''' </summary>
    Public Sub New()
        Me.New("TableName")
    End Sub

    Public Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub

#End Region

    ''' <summary>
    ''' Stores an ZALRONIXTab, not an ZALRONIXTable, under TabName. A Nothing or empty name returns a
    ''' new tab that was never added.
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
    ''' When TableName is already a key, the stored table is returned unchanged, and TemplateId,
    ''' Checked, the columns and the template name and type are ignored. Otherwise a new table is
    ''' built with its alias equal to its name and stored under that name.
    ''' </summary>
    Public Shadows Function Add(ByVal TemplateId As Integer, ByVal TableName As String, ByVal Checked As Boolean, Optional ByRef objcColumns As ZALRONIXColumns = Nothing, Optional ByRef TemplateName As String = "", Optional ByRef TemplateType As String = "") As ZALRONIXTable

        'see if this table name already assigned to this template
        Dim i As Integer
        Dim obj As Object
        For i = 0 To keys.Count - 1
            obj = keys.Item(TableName)

            If Not obj Is Nothing Then
                Add = MyBase.Item(TableName)
                Exit Function
            End If
        Next 'i

        Dim ZALRONIXTable As New ZALRONIXTable

        ZALRONIXTable.TemplateId = TemplateId
        ZALRONIXTable.TableName = TableName
        ZALRONIXTable.Selected = Checked

        ' Supplied columns are the caller's own collection object; without them, the table keeps
        ' its own empty collection.
        If Not objcColumns Is Nothing Then
            ZALRONIXTable.Columns = objcColumns
        End If

        ZALRONIXTable.TableNameAlias = TableName
        ZALRONIXTable.TemplateType = TemplateType
        ZALRONIXTable.TemplateName = TemplateName

        MyBase.Add(ZALRONIXTable, TableName)

        Add = ZALRONIXTable

    End Function


    ''' <summary>
    ''' Ensures the name ends in an underscore: "Labs" becomes "Labs_", while "Labs_" is kept as is.
    ''' An empty or Nothing name returns a new table that is never added. Otherwise the table is
    ''' added without an explicit key.
    ''' </summary>
    Public Function CollectionAddMethod(Optional TableName As String = "") As ZALRONIXTable
        'initialize table for collection
        Dim lpc As New ZALRONIXTable
        If TableName <> Nothing Then
            If Mid$(TableName, Len(TableName), 1) <> "_" Then TableName = TableName & "_"
            lpc.TableName = TableName
            lpc.TableNameAlias = TableName
            MyBase.Add(lpc)
        End If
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
