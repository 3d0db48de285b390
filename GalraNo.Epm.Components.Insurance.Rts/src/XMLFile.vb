' Builds an XML response document in memory and saves it to a file. A cursor of counters lets
' records, and up to four levels of elements nested under them, each be appended beneath the most
' recently added parent. CreateNew loads a RESPONSES root, and CreateRoot adds a section under it
' that becomes the current node. The CreateRecord methods then add one level at a time, in order.
' Save writes the document to Path and clears the current section. Each builder reports an error
' through the misc object passed to the constructor and then returns False.
Imports System.Xml
Imports GalraNo.Epm.Components.Misc

Class XMLFile

    Inherits GalraNo.Epm.Base.NGEPMBase

    Dim sPath As String
    Dim oDocument As XmlDocument
    Dim oCurrNode As XmlNode
    Dim oCurrChildNode As XmlNode
    Dim oCurrGrandchildNode As XmlNode
    ''' <summary>
    ''' These counters index into the ChildNodes of the current section and of the last node added
    ''' at each level. Each deeper counter is reset to 0 whenever its parent level gets a new
    ''' element.
    ''' </summary>
    Dim iNumebrOfRecords As Short
    Dim iChildren As Short
    Dim iGrandchildren As Short
    Dim iGreatGrandChildren As Short
    Dim iGreatGreatGrandChildren As Short

    Public Function CreateNew() As Boolean
        On Error GoTo ErrorHandler
        CreateNew = False

        ' Any document set earlier is replaced, so sections built before this call are lost.
        Document = New XmlDocument
        Document.LoadXml("<RESPONSES></RESPONSES>")

        CreateNew = True
        Exit Function
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "XMLFile")
        Return CreateNew
    End Function

    ''' <summary>
    ''' RecordType is only changed from 0 to 1 and, being ByRef, written back to the caller; it
    ''' never affects the element. Spaces and backslashes in RecordName become underscores, also in
    ''' the caller's variable.
    ''' </summary>
    Public Function CreateRecord(ByRef RecordName As String, ByRef RecordValue As String, Optional ByRef RecordType As Short = 0) As Boolean
        On Error GoTo ErrorHandler
        CreateRecord = False
        If RecordType = 0 Then RecordType = 1
        ' If the name or the value is empty, nothing is appended and no counter moves, yet the
        ' call still returns True.
        If Len(RecordName) <> 0 And Len(RecordValue) <> 0 Then
            RecordName = Replace(RecordName, " ", "_")
            RecordName = Replace(RecordName, "\", "_")
            Dim oNode = Document.CreateNode(XmlNodeType.Element, UCase(RecordName), "")
            CurrNode.AppendChild(oNode)
            ' Index NumebrOfRecords points at the node just appended only while every child of the
            ' section was added here since CreateRoot. For example, the first call has count 0,
            ' appends at index 0 and sets its text, and the count then becomes 1.
            CurrNode.ChildNodes.Item(NumebrOfRecords).InnerText = Trim(RecordValue)
            ' The Short counter cannot pass 32767; an overflow raises an error that goes to the
            ' handler.
            NumebrOfRecords += 1
            Children = 0
        End If
        CreateRecord = True
        Exit Function
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateRecord")
        Return CreateRecord
    End Function

    Public Function CreateRecordChild(ByRef RecordName As String, ByRef RecordValue As String) As Boolean
        On Error GoTo ErrorHandler
        CreateRecordChild = False

        If Len(RecordName) <> 0 And Len(RecordValue) <> 0 Then
            ' Children is raised before use because the record already holds its value as a text
            ' node at index 0. The first child element lands at index 1, matching Children = 1.
            Children += 1
            Dim oNode = Document.CreateNode(XmlNodeType.Element, UCase(RecordName), "")
            ' The parent is always the last record created, so children must follow their record
            ' before the next CreateRecord call.
            CurrChildNode = CurrNode.ChildNodes.Item(NumebrOfRecords - 1)
            CurrChildNode.AppendChild(oNode)
            CurrChildNode.ChildNodes.Item(Children).InnerText = Trim(RecordValue)
            Grandchildren = 0
        End If

        CreateRecordChild = True
        Exit Function
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateRecordChild")
        Return CreateRecordChild
    End Function

    Public Function CreateRoot(ByRef RootName As String) As Boolean
        On Error GoTo ErrorHandler
        CreateRoot = False

        Dim oRoot As XmlElement
        oRoot = Document.DocumentElement()
        CurrNode = Document.CreateNode(XmlNodeType.Element, UCase(RootName), "")
        oRoot.AppendChild(CurrNode)
        NumebrOfRecords = 0
        Children = 0

        CreateRoot = True
        Exit Function
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateRoot")
        Return CreateRoot
    End Function

    Public Function Save() As Boolean
        ' Save has no error handler, so a failing save, such as one with an unset Path, throws to
        ' the caller. Because CurrNode is cleared, CreateRoot must run again before any more
        ' records are added.
        Document.Save(Path)
        CurrNode = Nothing
        Save = True
    End Function

    Public Property Path() As String
        Get
            Path = Me.sPath
        End Get
        Set(ByVal value As String)
            sPath = value
        End Set
    End Property

    Public Property Document() As XmlDocument
        Get
            Document = oDocument
        End Get
        Set(ByVal value As XmlDocument)
            oDocument = value
        End Set
    End Property

    Private Property CurrNode() As XmlNode
        Get
            CurrNode = oCurrNode
        End Get
        Set(ByVal value As XmlNode)
            oCurrNode = value
        End Set
    End Property

    Private Property NumebrOfRecords() As Short
        Get
            NumebrOfRecords = iNumebrOfRecords
        End Get
        Set(ByVal value As Short)
            iNumebrOfRecords = value
        End Set
    End Property

    Private Property Children() As Short
        Get
            Children = iChildren
        End Get
        Set(ByVal value As Short)
            iChildren = value
        End Set
    End Property

    Private Property CurrChildNode() As XmlNode
        Get
            CurrChildNode = oCurrChildNode
        End Get
        Set(ByVal value As XmlNode)
            oCurrChildNode = value
        End Set
    End Property

    Private Property CurrGrandchildNode() As XmlNode
        Get
            CurrGrandchildNode = oCurrGrandchildNode
        End Get
        Set(ByVal value As XmlNode)
            oCurrGrandchildNode = value
        End Set
    End Property

    Private Property Grandchildren() As Short
        Get
            Grandchildren = iGrandchildren
        End Get
        Set(ByVal value As Short)
            iGrandchildren = value
        End Set
    End Property

    Private Property GreatGrandChildren() As Short
        Get
            GreatGrandChildren = iGreatGrandChildren
        End Get
        Set(ByVal value As Short)
            iGreatGrandChildren = value
        End Set
    End Property

    Private Property GreatGreatGrandChildren() As Short
        Get
            GreatGreatGrandChildren = iGreatGreatGrandChildren
        End Get
        Set(ByVal value As Short)
            iGreatGreatGrandChildren = value
        End Set
    End Property

    Public Function CreateRecordGrandchild(ByRef RecordName As String, ByRef RecordValue As String) As Boolean
        On Error GoTo ErrorHandler
        CreateRecordGrandchild = False

        If Len(RecordName) <> 0 And Len(RecordValue) <> 0 Then
            Grandchildren += 1
            Dim oNode = Document.CreateNode(XmlNodeType.Element, UCase(RecordName), "")
            ' Walks from the last record down to its child at index Children. That child's own
            ' text node sits at index 0, so the first grandchild lands at index 1, as
            ' Grandchildren counts.
            Dim oGrand As XmlNode = CurrNode.ChildNodes.Item(NumebrOfRecords - 1).Childnodes(Children)

            oGrand.AppendChild(oNode)
            ' Unlike records and children, grandchild values are stored untrimmed.
            oGrand.ChildNodes.Item(Grandchildren).InnerText = RecordValue
            GreatGrandChildren = 0
        End If

        CreateRecordGrandchild = True
        Exit Function
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateRecordGrandchild")
        Return CreateRecordGrandchild
    End Function

    Public Function CreateRecordGreatGrandchild(ByRef RecordName As String, ByRef RecordValue As String) As Boolean
        On Error GoTo ErrorHandler
        CreateRecordGreatGrandchild = False

        If Len(RecordName) <> 0 And Len(RecordValue) <> 0 Then
            GreatGrandChildren += 1
            Dim oNode = Document.CreateNode(XmlNodeType.Element, UCase(RecordName), "")
            ' Same walk one level deeper: Grandchildren picks the last grandchild, and index 1 is
            ' its first element after its text node.
            Dim oGreatGrand As XmlNode = CurrNode.ChildNodes.Item(NumebrOfRecords - 1).ChildNodes(Children).ChildNodes(Grandchildren)

            oGreatGrand.AppendChild(oNode)
            oGreatGrand.ChildNodes.Item(GreatGrandChildren).InnerText = RecordValue
            iGreatGreatGrandChildren = 0

        End If

        CreateRecordGreatGrandchild = True
        Exit Function
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateRecordGreatGrandchild")
        Return CreateRecordGreatGrandchild
    End Function

    Public Function CreateRecordGreatGreatGrandchild(ByRef RecordName As String, ByRef RecordValue As String) As Boolean
        On Error GoTo ErrorHandler
        CreateRecordGreatGreatGrandchild = False

        If Len(RecordName) <> 0 And Len(RecordValue) <> 0 Then
            GreatGreatGrandChildren += 1
            Dim oNode = Document.CreateNode(XmlNodeType.Element, UCase(RecordName), "")
            ' Needs each of the three upper levels to have been added first, so that every index
            ' along this path exists.
            Dim oGreat As XmlNode = CurrNode.ChildNodes.Item(NumebrOfRecords - 1).ChildNodes(Children).ChildNodes(Grandchildren).ChildNodes(GreatGrandChildren)

            oGreat.AppendChild(oNode)
            oGreat.ChildNodes.Item(GreatGreatGrandChildren).InnerText = RecordValue
        End If
        CreateRecordGreatGreatGrandchild = True
        Exit Function
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateRecordGreatGreatGrandchild")
        Return CreateRecordGreatGreatGrandchild
    End Function

    Public Sub New(oMisc As MITAREXMisc)
        ' The misc object stored here is the one every error handler reports through.
        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        mcMisc = oMisc
    End Sub
End Class
