''' <summary>
''' Keyed collection of report columns. A column whose ColumnName is already present is stored
''' under an alias key, so one source column can appear more than once in a template.
''' </summary>
<Serializable()> _
<System.Xml.Serialization.XmlInclude(GetType(ZALRONIXColumn))> _
Public Class ZALRONIXColumns
    Inherits KeyedCollectionBase

    ''' <summary>
    ''' Adds an object to the end of the KeyedCollection.
    ''' </summary>
    ''' <param name="Item">An object to be added to the KeyedCollection. The value can be null.</param>
    ''' <remarks>
    ''' If the ColumnName of Item already exists in the KeyedCollection, the
    ''' column is added by its ColumnAlias.
    ''' </remarks>
    Public Function Add(ByVal Item As ZALRONIXColumn) As Integer
        Dim iKeyIndex As Integer

        ' When the name is already a key, the column goes through AddColumnAliase and the
        ' column's own itemIndex is returned, not a list position. Callers cannot treat the
        ' two results as the same kind of number.
        If CheckKeyExists(Item.ColumnName) Then
            'Add colum aliase to the Collection and return ColumnAliase indexed collection
            AddColumnAliase(Item)
            iKeyIndex = Item.itemIndex
        Else
            ' Only a new name returns the base collection's position for the item.
            Return MyBase.Add(Item)
        End If
        Return iKeyIndex
    End Function

    ''' <summary>
    ''' Stores the item under the given key as it is; no duplicate check or alias is applied
    ''' here.
    ''' </summary>
    Public Function Add(ByVal Item As ZALRONIXColumn, ByVal Key As Object) As Integer
        Return MyBase.Add(Item, Key)
    End Function

    Default Public ReadOnly Property Item(ByVal Key As String) As ZALRONIXColumn
        Get
            Return MyBase.Item(Key)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ZALRONIXColumn
        Get
            Return MyBase.Item(Index)
        End Get
    End Property

    Public Sub Remove(ByVal Item As ZALRONIXColumn)
        MyBase.Remove(Item)
    End Sub

    Public Sub Insert(ByVal Key As Object, ByVal Item As ZALRONIXColumn)
        MyBase.Insert(IndexOf(Key), Item)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Item As ZALRONIXColumn)
        MyBase.Insert(Index, Item)
    End Sub

    Public Function Contains(ByVal Item As ZALRONIXColumn) As Boolean
        Return MyBase.Contains(Item)
    End Function

    ''' <summary> Constructor for KeyColumn Collections
    ''' </summary>
    ''' <remarks>
    '''  ColumnName KeyColumn is copied to the List object, hence should be unique 
    ''' </remarks>
    Public Sub New()
        ' Items are keyed by their Key property by default.
        MyBase.New("Key")
    End Sub

    ''' <summary> Constructor for KeyColumn Collections
    ''' </summary>
    ''' <remarks>
    '''  cols.Add(cols.CollectionAddMethod("ColumnName"))
    ''' </remarks>
    Public Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub

    ''' <summary>Add ZALRONIXColumn to ZALRONIXColumns with all parameters 
    ''' </summary>
    ''' <remarks>
    '''  This routine taked ColumnName as a key and ColumnName should be unique
    ''' </remarks>
    Public Function Add(ByVal TableName As String, ByVal ColumnName As String, _
                   ByVal ColumnDataType As ZALRONIXColumn.FieldType, ByVal ItemIndex As Short, _
                   Optional ByVal CheckedTemplateColumn As Boolean = False, _
                   Optional ByVal SelectedTabColumn As Boolean = False) As ZALRONIXColumn

        Dim objColumn As ZALRONIXColumn

        ' For a duplicate name the column is keyed by ColumnName & ItemIndex. For example,
        ' ColumnName "PatientID" with ItemIndex 3 gets the key and ColumnAlias "PatientID3",
        ' while ColumnName stays "PatientID".
        If CheckKeyExists(ColumnName) Then
            'Add colum aliase to the Collection and return ColumnAliase indexed collection
            Return AddColumnAliase(TableName, ColumnName, ColumnDataType, ItemIndex, CheckedTemplateColumn, _
                              SelectedTabColumn, ColumnName & CStr(ItemIndex))

        End If
        ' First occurrence of the name: keyed by ColumnName, with ColumnAlias left unset.
        Dim columnDict As New ZALRONIXColumn
        objColumn = columnDict

        With objColumn
            .TableName = TableName
            .ColumnName = ColumnName
            .DataType = ColumnDataType
            .itemIndex = ItemIndex
            .CheckedTemplateColumn = CheckedTemplateColumn
            .SelectedTabColumn = SelectedTabColumn
        End With
        MyBase.Add(columnDict, ColumnName)

        Return columnDict
    End Function


    ''' <summary>Add Column Aliase in the ZALRONIXColumns collection 
    ''' </summary>
    ''' <param name="ColumnName"></param>
    ''' <param name="ColumnAliase"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''  This routine takes ColumnAliase as a key, 
    '''  ColumnAliase = ColumName & ItemIndex
    ''' </remarks>
    Public Function AddColumnAliase(ByVal TableName As String, ByVal ColumnName As String, _
            ByVal ColumnDataType As ZALRONIXColumn.FieldType, ByVal ItemIndex As Short, _
            ByVal CheckedTemplateColumn As Boolean, ByVal SelectedTabColumn As Boolean, _
            ByVal ColumnAliase As String) As ZALRONIXColumn

        Dim columnDict As New ZALRONIXColumn

        With columnDict
            .TableName = TableName
            .ColumnName = ColumnName
            .ColumnAlias = ColumnAliase
            .DataType = ColumnDataType
            .itemIndex = ItemIndex
            .CheckedTemplateColumn = CheckedTemplateColumn
            .SelectedTabColumn = SelectedTabColumn
        End With
        ' Len returns 0 for both an empty string and Nothing, so either one falls back to
        ' ColumnName as the key.
        If Len(ColumnAliase) > 0 Then
            MyBase.Add(columnDict, ColumnAliase)
        Else
            MyBase.Add(columnDict, ColumnName)
        End If
        AddColumnAliase = columnDict


    End Function


    ''' <summary>Add ColumnAliase object to the collection 
    ''' </summary>
    ''' <param name="objColumn">ZALRONIXColumn Object</param>
    ''' <returns>The supplied ZALRONIXColumn object</returns>
    ''' <remarks>
    '''  This routine takes ColumnAlias as a key, or ColumnName when there is no alias
    ''' </remarks>
    Public Function AddColumnAliase(ByVal objColumn As ZALRONIXColumn) As ZALRONIXColumn
        ' Same fallback as the overload above: an alias of "" or Nothing keys the item by
        ' ColumnName. The same instance is returned to the caller.
        If Len(objColumn.ColumnAlias) > 0 Then
            MyBase.Add(objColumn, objColumn.ColumnAlias)
        Else
            MyBase.Add(objColumn, objColumn.ColumnName)
        End If
        Return objColumn

    End Function


    ''' <summary>Collection Constructor with optional ColumnName 
    ''' </summary>
    ''' <returns> ZALRONIXColumn </returns>
    ''' <remarks>
    ''' 1. if ColumnName parameter is supplied Collection key is set to ColumnName
    ''' 2. if the ColumnName already exists, a new column is returned without being added
    ''' </remarks>
    Public Function CollectionAddMethod(Optional ByVal ColumnName As String = "") As ZALRONIXColumn
        ' The column is created before the check so the caller always gets an object back. For
        ' a duplicate name it is blank and not in the collection, and nothing tells the caller
        ' which case occurred.
        Dim objColumn As New ZALRONIXColumn
        If CheckKeyExists(ColumnName) Then
            Return objColumn
        End If
        objColumn.ColumnName = ColumnName

        MyBase.Add(objColumn, ColumnName)
        Return objColumn

    End Function

    ''' <summary>
    ''' Linear scan that compares each item's Key property, not its ColumnName, with KeyName. It
    ''' visits every item even after a match. KeyName is passed ByRef but is never changed here.
    ''' </summary>
    Private Function CheckKeyExists(ByRef KeyName As String) As Boolean
        Dim blnColumnExists As Boolean = False
        Dim i As Int16
        Dim col As ZALRONIXColumn

        For i = 0 To MyBase.List.Count - 1
            col = MyBase.List(i)
            If col.Key = KeyName Then
                blnColumnExists = True
            End If
        Next

        Return blnColumnExists
    End Function

    ''' <summary>
    ''' True when at least one column is checked for the template. An empty collection gives
    ''' False.
    ''' </summary>
    Public Function CheckedTemplateColumns() As Boolean
        Dim iColumn As Int16
        Dim bTemp As Boolean = False

        For iColumn = 0 To MyBase.List.Count - 1
            If MyBase.List(iColumn).CheckedTemplateColumn Then
                bTemp = True
            End If
        Next

        Return bTemp
    End Function


    ''' <summary>
    ''' Delete by position, by key string or by the item itself. The overload is picked from the
    ''' argument's declared type.
    ''' </summary>
    Public Overloads Sub Delete(ByVal Index As Integer)
        MyBase.RemoveAt(Index)
    End Sub


    Public Overloads Sub Delete(ByVal Index As String)
        MyBase.RemoveAt(Index)
    End Sub

    Public Overloads Sub Delete(ByVal Index As Object)
        MyBase.Remove(Index)
    End Sub


    ''' <summary>
    ''' This function returns true if any of the column is "Drop-in and ANDOR = 2
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NegativeTemplateLogicColumns() As Boolean
        ' Only ANDOR is tested. Any column whose ANDOR is 2 makes the result True, and an
        ' empty collection gives False.
        Dim iColumn As Int16
        Dim bretVal As Boolean = False

        For iColumn = 0 To MyBase.List.Count - 1
            If MyBase.List(iColumn).ANDOR = 2 Then
                bretVal = True
            End If
        Next
        Return bretVal
    End Function

End Class

''' <summary>
''' A practice that can be picked for a report. Key returns PracticeID, which is also the
''' default key member of ZALRONIXPractices.
''' </summary>
<Serializable()> _
 Public Class ZALRONIXPractice
    Private msPracticeID As String
    Private msPracticeName As String
    Private mbSelected As Boolean
    Private mbDefaultPractice As Boolean

    Public Property PracticeID() As String
        Get
            Return msPracticeID
        End Get
        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property

    Public Property PracticeName() As String
        Get
            Return msPracticeName
        End Get
        Set(ByVal Value As String)
            msPracticeName = Value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return mbSelected
        End Get
        Set(ByVal Value As Boolean)
            mbSelected = Value
        End Set
    End Property

    Public ReadOnly Property Key() As String
        Get
            Return msPracticeID
        End Get
    End Property

    Public Property DefaultPractice() As Boolean
        Get
            Return mbDefaultPractice
        End Get
        Set(ByVal Value As Boolean)
            mbDefaultPractice = Value
        End Set
    End Property

End Class

''' <summary>
''' Keyed collection of practices, keyed by PracticeID unless another key member is passed in.
''' </summary>
<Serializable()> _
<System.Xml.Serialization.XmlInclude(GetType(ZALRONIXPractice))> _
Public Class ZALRONIXPractices
    Inherits KeyedCollectionBase

    ''' <summary>
    ''' Adds an object to the end of the KeyedCollection.
    ''' </summary>
    ''' <param name="Item">An object to be added to the KeyedCollection. The value can be null.</param>
    ''' <remarks>
    ''' If Item already exists in the KeyedCollection, then an 
    ''' exception occurs.
    ''' </remarks>
    Public Function Add(ByVal Item As ZALRONIXPractice) As Integer
        Return MyBase.Add(Item)
    End Function

    Public Function Add(ByVal Item As ZALRONIXPractice, ByVal Key As Object) As Integer
        Return MyBase.Add(Item, Key)
    End Function

    Default Public ReadOnly Property Item(ByVal Key As String) As ZALRONIXPractice
        Get
            Return MyBase.Item(Key)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ZALRONIXPractice
        Get
            Return MyBase.Item(Index)
        End Get
    End Property

    Public Sub Remove(ByVal Item As ZALRONIXPractice)
        MyBase.Remove(Item)
    End Sub

    Public Sub Insert(ByVal Key As Object, ByVal Item As ZALRONIXPractice)
        MyBase.Insert(IndexOf(Key), Item)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Item As ZALRONIXPractice)
        MyBase.Insert(Index, Item)
    End Sub

    Public Function Contains(ByVal Item As ZALRONIXPractice) As Boolean
        Return MyBase.Contains(Item)
    End Function

    Public Sub New()
        MyBase.New("PracticeID")
    End Sub


    ''' <summary> Constructor for KeyColumn Collection (PracticeID) 
    ''' </summary>
    ''' <remarks>
    '''  PracticeID KeyColumn is copied to the List object, hence should be unique 
    ''' </remarks>
    Public Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub

    ''' <summary>
    ''' Add Preactice to Collection
    ''' </summary>
    ''' <param name="PracticeID"></param>
    ''' <param name="PracticeName"></param>
    ''' <param name="SELECTED"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal PracticeID As String, ByVal PracticeName As String, ByVal SELECTED As Boolean) As ZALRONIXPractice

        ' The SELECTED flag sets both Selected and DefaultPractice, so a practice added as
        ' selected is also the default. No existing-key check is made before the base Add.
        Dim objPractice As ZALRONIXPractice
        Dim PracticeDict As New ZALRONIXPractice

        objPractice = PracticeDict
        With objPractice
            .PracticeID = PracticeID
            .PracticeName = PracticeName
            .Selected = SELECTED
            .DefaultPractice = SELECTED
        End With

        MyBase.Add(PracticeDict, PracticeID)
        Return PracticeDict
    End Function

    ''' <summary>
    ''' Declared without a return type, so callers get Object back and must cast it to
    ''' ZALRONIXPractice. Unlike ZALRONIXColumns.CollectionAddMethod, this one does not check for an
    ''' existing key.
    ''' </summary>
    Public Function CollectionAddMethod(Optional ByVal PracticeID As String = "")
        Dim objPractice As New ZALRONIXPractice

        With objPractice
            .PracticeID = PracticeID
        End With
        MyBase.Add(objPractice, PracticeID)
        Return objPractice

    End Function

    Public Overloads Sub Delete(ByVal Index As Integer)
        MyBase.RemoveAt(Index)
    End Sub


    Public Overloads Sub Delete(ByVal Index As String)
        MyBase.RemoveAt(Index)
    End Sub

    Public Overloads Sub Delete(ByVal Index As Object)
        MyBase.Remove(Index)
    End Sub

End Class

''' <summary>
''' A stored procedure or view used as a report source, with its result columns and its
''' parameter columns. Key returns DBObjectName.
''' </summary>
<Serializable()> _
Public Class ZALRONIXDbObject
    Private msDBObjectName As String
    Private mbSelected As Boolean
    Private mcColumns As ZALRONIXColumns
    Private mcParameterColumns As ZALRONIXColumns
    Private msTempTableName As String
    Private meDbObject As DbObjectType

    Public Enum DbObjectType
        NotDefind = 0
        StoredProcedure = 1
        View = 2
    End Enum

    ''' <summary>
    ''' Indicate if this DbObject is StoredProcedure or View
    ''' </summary>
    ''' <value>DbObjectType Enumarator</value>
    ''' <returns>DbObjectType Enumarator</returns>
    ''' <remarks></remarks>
    Public Property ReportDbObjectType() As DbObjectType
        Get
            Return meDbObject
        End Get
        Set(ByVal Value As DbObjectType)
            meDbObject = Value
        End Set
    End Property

    ''' <summary>
    ''' And you still need the constructor with nothing
    ''' </summary>
    Public Sub New()
        ' Both constructors create empty column collections, so Columns and ParameterColumns
        ' are Nothing only if a caller sets them that way.
        MyBase.New()
        meDbObject = DbObjectType.NotDefind
        mcColumns = New ZALRONIXColumns
        mcParameterColumns = New ZALRONIXColumns
    End Sub
    ''' <summary>
    ''' Every object of child class must be parameterized with DbObjectType
    ''' </summary>
    ''' <param name="DbObjecType">DbObjectType Enumerator</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal DbObjecType As DbObjectType)
        MyBase.New()
        meDbObject = DbObjecType
        mcColumns = New ZALRONIXColumns
        mcParameterColumns = New ZALRONIXColumns
    End Sub

    Public Property DBObjectName() As String
        Get
            Return msDBObjectName
        End Get
        Set(ByVal Value As String)
            msDBObjectName = Value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return mbSelected
        End Get
        Set(ByVal Value As Boolean)
            mbSelected = Value
        End Set
    End Property

    Public Property Columns() As ZALRONIXColumns
        Get
            Return mcColumns
        End Get
        Set(ByVal Value As ZALRONIXColumns)
            mcColumns = Value
        End Set
    End Property

    Public Property TempTableName() As String
        Get
            Return msTempTableName
        End Get
        Set(ByVal Value As String)
            msTempTableName = Value
        End Set
    End Property

    Public Property ParameterColumns() As ZALRONIXColumns
        Get
            Return mcParameterColumns
        End Get
        Set(ByVal Value As ZALRONIXColumns)
            mcParameterColumns = Value
        End Set
    End Property

    Public ReadOnly Property Key() As String
        Get
            Return msDBObjectName
        End Get
    End Property


    ''' <summary>
    ''' Clears the template check on the result columns only; Selected and ParameterColumns are
    ''' left as they are. The Nothing test covers a caller having set Columns to Nothing.
    ''' </summary>
    Public Sub UnselectAll()
        Dim col As ZALRONIXColumn

        If mcColumns Is Nothing Then
            Exit Sub
        End If


        For Each col In mcColumns
            col.CheckedTemplateColumn = False
        Next col

        col = Nothing

    End Sub


End Class

''' <summary>
''' Keyed collection of procedures and views, keyed by DBObjectName by default.
''' </summary>
<Serializable()> _
<System.Xml.Serialization.XmlInclude(GetType(ZALRONIXDbObject))> _
Public Class ZALRONIXDbObjects
    Inherits KeyedCollectionBase

    ''' <summary>
    ''' Holds the type of the object most recently added through Add or CollectionAddMethod.
    ''' Insert does not change it, and a collection that holds both types reports only the last
    ''' one added.
    ''' </summary>
    Private meDbObject As ZALRONIXDbObject.DbObjectType


    Public ReadOnly Property ReportDbObject() As ZALRONIXDbObject.DbObjectType
        Get
            Return meDbObject
        End Get
    End Property

    ''' <summary>
    ''' Adds an object to the end of the KeyedCollection.
    ''' </summary>
    ''' <param name="Item">An object to be added to the KeyedCollection. The value can be null.</param>
    ''' <remarks>
    ''' If Item already exists in the KeyedCollection, then an 
    ''' exception occurs.
    ''' </remarks>
    Public Function Add(ByVal Item As ZALRONIXDbObject) As Integer
        meDbObject = Item.ReportDbObjectType
        Return MyBase.Add(Item)
    End Function

    Public Function Add(ByVal Item As ZALRONIXDbObject, ByVal Key As Object) As Integer
        meDbObject = Item.ReportDbObjectType
        Return MyBase.Add(Item, Key)
    End Function

    Default Public ReadOnly Property Item(ByVal Key As String) As ZALRONIXDbObject
        Get
            Return MyBase.Item(Key)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ZALRONIXDbObject
        Get
            Return MyBase.Item(Index)
        End Get
    End Property

    Public Sub Remove(ByVal Item As ZALRONIXDbObject)
        MyBase.Remove(Item)
    End Sub
    Public Sub Insert(ByVal Index As Integer, ByVal Item As ZALRONIXDbObject)
        MyBase.Insert(Index, Item)
    End Sub


    Public Function Contains(ByVal Item As ZALRONIXDbObject) As Boolean
        Return MyBase.Contains(Item)
    End Function


    Public Sub New()
        MyBase.New("DBObjectName")
        meDbObject = ZALRONIXDbObject.DbObjectType.NotDefind
    End Sub


    ''' <summary> Constructor for KeyColumn Collection (DBObjectName) 
    ''' </summary>
    ''' <remarks>
    '''  DBObjectName KeyColumn is copied to the List object, hence should be unique 
    ''' </remarks>
    Public Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub


    Public Overloads Sub Delete(ByVal Index As Integer)
        MyBase.RemoveAt(Index)
    End Sub


    Public Overloads Sub Delete(ByVal Index As String)
        MyBase.RemoveAt(Index)
    End Sub

    Public Overloads Sub Delete(ByVal Index As Object)
        MyBase.Remove(Index)
    End Sub

    Public Sub UnselectAll()
        Dim col As ZALRONIXColumn
        Dim dbo As ZALRONIXDbObject

        ' Clears Selected on every object and the template check on every result column.
        If keys.Count = 0 Then
            Exit Sub
        End If


        For Each dbo In keys
            dbo.Selected = False
            dbo.UnselectAll()
            For Each col In dbo.Columns
                col.CheckedTemplateColumn = False
            Next col
        Next dbo

    End Sub


    ''' <summary>
    ''' When objColumns is given, the new object shares that same ZALRONIXColumns instance rather
    ''' than a copy, so changes made through either reference are seen by both. Without it, the
    ''' object keeps the empty collection from its constructor.
    ''' </summary>
    Public Function Add(ByVal DbObjName As String, ByVal eDbObjType As ZALRONIXDbObject.DbObjectType, Optional ByRef objColumns As ZALRONIXColumns = Nothing) As ZALRONIXDbObject

        Dim objTable As ZALRONIXDbObject
        Dim dictTable As New ZALRONIXDbObject(eDbObjType)
        meDbObject = eDbObjType
        objTable = dictTable
        With objTable
            .DBObjectName = DbObjName
            If objColumns IsNot Nothing Then .Columns = objColumns
        End With
        MyBase.Add(dictTable, DbObjName)
        Return dictTable

    End Function
    ''' <summary>
    ''' Same as Add, but without the option to supply columns.
    ''' </summary>
    Public Function CollectionAddMethod(ByVal DbObjName As String, ByVal eDbObjType As ZALRONIXDbObject.DbObjectType) As ZALRONIXDbObject

        Dim objTable As ZALRONIXDbObject
        Dim dictTable As New ZALRONIXDbObject(eDbObjType)
        meDbObject = eDbObjType
        objTable = dictTable
        With objTable
            .DBObjectName = DbObjName
        End With
        MyBase.Add(dictTable, DbObjName)
        Return dictTable

    End Function

End Class


''' <summary>
''' A saved report template holding its name, id, type and tables. Key returns TemplateName.
''' </summary>
<Serializable()> _
Public Class ZALRONIXTemplate
    Private msTemplateName As String
    Private mlTemplateID As Integer
    Private msTemplateType As String
    Private mcTables As ZALRONIXTables
    Private mbSelected As Boolean


    Public Property Tables() As ZALRONIXTables
        Get
            Return mcTables
        End Get
        Set(ByVal Value As ZALRONIXTables)
            mcTables = Value
        End Set
    End Property

    Public Property TemplateName() As String
        Get
            Return msTemplateName
        End Get
        Set(ByVal Value As String)
            msTemplateName = Value
        End Set
    End Property

    Public Property TemplateId() As Integer
        Get
            Return mlTemplateID
        End Get
        Set(ByVal Value As Integer)
            mlTemplateID = Value
        End Set
    End Property


    Public Property TemplateType() As String
        Get
            Return msTemplateType
        End Get
        Set(ByVal Value As String)
            msTemplateType = Value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return mbSelected
        End Get
        Set(ByVal Value As Boolean)
            mbSelected = Value
        End Set
    End Property

    Public ReadOnly Property Key() As String
        Get
            Return msTemplateName
        End Get
    End Property


    Private Sub Class_Initialize_Renamed()
        mcTables = New ZALRONIXTables
    End Sub

    ''' <summary>
    ''' Tables always starts as an empty collection.
    ''' </summary>
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Only the Selected flag of each table is changed here.
    ''' </summary>
    Public Sub UnselectAll()

        Dim mcTable As ZALRONIXTable

        If mcTables Is Nothing Then
            Exit Sub
        End If

        For Each mcTable In mcTables
            mcTable.Selected = False
        Next mcTable

        mcTable = Nothing

    End Sub

End Class
