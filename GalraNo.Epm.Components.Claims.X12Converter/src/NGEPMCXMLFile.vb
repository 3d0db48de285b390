Option Strict Off
Option Explicit On

''' <summary>
''' Calls must follow the order CreateNew, CreateRoot, CreateRecord, CreateRecordChild,
''' CreateRecordGrandchild, Save. Each level attaches to the latest node of the level above, found
''' by counters, so nodes under the current root must be added only through these routines.
''' </summary>
Friend Class NGEPMCXMLFile
	'---------------------------------------------------------------------------------------------------
	'   Object:   NGEPMCXMLFile
	'---------------------------------------------------------------------------------------------------
	Private msPath As String
	Private moDocument As System.Xml.XmlDocument
	Private moCurrNode As System.Xml.XmlNode
	Private moCurrChildNode As System.Xml.XmlNode
	Private miNumberOfRecords As Integer
	Private miChildren As Integer
	Private miGrandchildren As Integer
	
	Public Function CreateNew() As Boolean
		'********************************************************************************
		'*	Routine used to create a new XML Response Document
		'********************************************************************************
		Dim bRetVal As Boolean
		bRetVal = False

		Document = New System.Xml.XmlDocument
		' CreateRoot reads DocumentElement, so this must run before it.
		Document.LoadXml("<RESPONSES></RESPONSES>")
		
		bRetVal = True
		
		CreateNew = bRetVal
	End Function
	
	Public Function CreateRecord(ByRef RecordName As String, ByRef RecordValue As String, Optional ByRef RecordType As Short = 0) As Boolean
		'********************************************************************************
		'*	Routine used to create a new record within the XML Document.
		'*		If the RecordType is "1" then the record is designated as a PARENT_NODE.
		'*		If the RecordType is "2" or not specified then the record is designated
		'*			as a NODE.
		'********************************************************************************
		Dim bRetVal As Boolean
		bRetVal = False
		
		If RecordType = 0 Then
			' RecordType goes to CreateNode in its prefix position, where the child and grandchild
			' routines pass "1"; 0 or an omitted argument becomes that same 1.
			RecordType = 1
		End If

		' An empty name or value adds nothing and leaves the counters alone, yet True is still
		' returned; the child and grandchild routines behave the same.
		If Len(RecordName) <> 0 And Len(RecordValue) <> 0 Then
			' Because RecordName is ByRef, the caller's variable keeps these underscores. The
			' element is then upper-cased, so "Claim Status" becomes CLAIM_STATUS.
			RecordName = Replace(RecordName, " ", "_")
			RecordName = Replace(RecordName, "\", "_")
			
			Dim oTempNode As System.Xml.XmlNode = Document.CreateNode(System.Xml.XmlNodeType.Element, RecordType, UCase(RecordName), "")
			CurrNode.AppendChild(oTempNode)
			' NumberOfRecords equals the node count under CurrNode, so it indexes the node just
			' appended; after three records the new one is Item(3).
			CurrNode.ChildNodes.Item(NumberOfRecords).InnerText = Trim(RecordValue)
			
			NumberOfRecords = NumberOfRecords + 1
			' Setting InnerText puts a text node at index 0 of the record, so its child elements
			' start at index 1; Children is incremented before it is used as an index.
			Children = 0
		End If
		
		bRetVal = True
		
		CreateRecord = bRetVal
	End Function
	
	Public Function CreateRecordChild(ByRef RecordName As String, ByRef RecordValue As String) As Boolean
		'********************************************************************************
		'*	Routine used to create a new record as a child of the current record.
		'********************************************************************************
		Dim bRetVal As Boolean
		Dim oTempNode As System.Xml.XmlNode

		bRetVal = False
		
		If Len(RecordName) <> 0 And Len(RecordValue) <> 0 Then
			Children = Children + 1
			oTempNode = Document.CreateNode(System.Xml.XmlNodeType.Element, "1", UCase(RecordName), "")
			' Children attach to the latest record, so CreateRecord must have added one under the
			' current root first.
			CurrChildNode = CurrNode.ChildNodes.Item(NumberOfRecords - 1)
			CurrChildNode.AppendChild(oTempNode)
			CurrChildNode.ChildNodes.Item(Children).InnerText = Trim(RecordValue)
			
			' The child's text node also takes index 0, so grandchildren count from 1 again.
			Grandchildren = 0
		End If
		
		bRetVal = True
		
		CreateRecordChild = bRetVal
	End Function
	
	Public Function CreateRoot(ByRef RootName As String) As Boolean
		'********************************************************************************
		'*	Routine used to create the root level for a new XML Document.
		'********************************************************************************
		Dim bRetVal As Boolean
		bRetVal = False

		Dim oTempNode As System.Xml.XmlElement = Document.DocumentElement
		CurrNode = Document.CreateNode(System.Xml.XmlNodeType.Element, "1", UCase(RootName), "")
		oTempNode.AppendChild(CurrNode)
		
		' The counters cover only the current root; records under an earlier root can no longer be
		' extended.
		NumberOfRecords = 0
		Children = 0
		bRetVal = True
		
		CreateRoot = bRetVal
	End Function
	
	Public Function Save() As Boolean
		'********************************************************************************
		'*	Routine used to save the XML Document.
		'********************************************************************************
		If gbSaveXMLToHardDrive Then
			' Writes only when gbSaveXMLToHardDrive is set, and Path must be set then. CurrNode is
			' cleared either way, so CreateRoot must run again before more records.
			Document.Save(Path)
		End If

		CurrNode = Nothing
		
		Save = True
				
	End Function
	
	Public Property Path() As String
		Get
			'********************************************************************************
			'*  Routine used to get the Path Property.
			'********************************************************************************
			Path = msPath

		End Get
		Set(ByVal Value As String)
			'********************************************************************************
			'*  Routine used to set the Path Property.
			'********************************************************************************
			msPath = Value
		End Set
	End Property
	
	Public Property Document() As System.Xml.XmlDocument
		Get
			'********************************************************************************
			'*  Routine used to get the Document Property.
			'********************************************************************************
			Document = moDocument

		End Get
		Set(ByVal Value As System.Xml.XmlDocument)
			'********************************************************************************
			'*  Routine used to set the Document Property.
			'********************************************************************************
			moDocument = Value
		End Set
	End Property
	
	Private Property CurrNode() As System.Xml.XmlNode
		Get
			'********************************************************************************
			'*  Routine used to get the CurrNode Property.
			'********************************************************************************
			CurrNode = moCurrNode

		End Get
		Set(ByVal Value As System.Xml.XmlNode)
			'********************************************************************************
			'*  Routine used to set the CurrNode Property.
			'********************************************************************************
			moCurrNode = Value
		End Set
	End Property
	
	Private Property NumberOfRecords() As Integer
		Get
			'********************************************************************************
			'*  Routine used to get the NumberOfRecords Property.  The NumberOfRecords will
			'*	keep track of how many PARENT_NODEs are in the document.
			'********************************************************************************
			NumberOfRecords = miNumberOfRecords

		End Get
		Set(ByVal Value As Integer)
			'********************************************************************************
			'*  Routine used to set the NumberOfRecords Property.  The NumberOfRecords will
			'*	keep track of how many PARENT_NODEs are in the document.
			'********************************************************************************
			miNumberOfRecords = Value
		End Set
	End Property
	
	Private Property Children() As Integer
		Get
			'********************************************************************************
			'*  Routine used to get the Children Property.  The Children
			'*	Property will keep track of how many CHILD_NODEs are in the document.
			'********************************************************************************
			Children = miChildren

		End Get
		Set(ByVal Value As Integer)
			'********************************************************************************
			'*  Routine used to set the Children Property.  The Children
			'*	Property will keep track of how many CHILD_NODEs are in the document.
			'********************************************************************************
			miChildren = Value
		End Set
	End Property
	
	Private Property CurrChildNode() As System.Xml.XmlNode
		Get
			'********************************************************************************
			'*  Routine used to get the CurrChildNode Property.
			'********************************************************************************
			CurrChildNode = moCurrChildNode

		End Get
		Set(ByVal Value As System.Xml.XmlNode)
			'********************************************************************************
			'*  Routine used to set the CurrChildNode Property.
			'********************************************************************************
			moCurrChildNode = Value
		End Set
	End Property
	
	Private Property Grandchildren() As Integer
		Get
			'********************************************************************************
			'*  Routine used to get the Grandchildren Property.  The Grandchildren
			'*	Property will keep track of how many GRANDCHILD_NODEs are in the document.
			'********************************************************************************
			Grandchildren = miGrandchildren

		End Get
		Set(ByVal Value As Integer)
			'********************************************************************************
			'*  Routine used to set the Grandchildren Property.  The Grandchildren
			'*	Property will keep track of how many GRANDCHILD_NODEs are in the document.
			'********************************************************************************
			miGrandchildren = Value
		End Set
	End Property
	
	Public Function CreateRecordGrandchild(ByRef RecordName As String, ByRef RecordValue As String) As Boolean
		'********************************************************************************
		'*	Routine used to create a new record which is a child of the current child.
		'********************************************************************************
		Dim bRetVal As Boolean
		Dim oGrandChildNode As System.Xml.XmlNode
		Dim oTempNode As System.Xml.XmlNode

		bRetVal = False
		
		If Len(RecordName) <> 0 And Len(RecordValue) <> 0 Then
			Grandchildren = Grandchildren + 1
			
			oTempNode = Document.CreateNode(System.Xml.XmlNodeType.Element, "1", UCase(RecordName), "")
			' Index Children is the latest child element, because index 0 holds the record's text.
			oGrandChildNode = CurrNode.ChildNodes.Item(NumberOfRecords - 1).ChildNodes(Children)
			oGrandChildNode.AppendChild(oTempNode)
			' Stored as given, without the Trim used for records and children.
			oGrandChildNode.ChildNodes.Item(Grandchildren).InnerText = RecordValue
		End If
		
		bRetVal = True
		
		CreateRecordGrandchild = bRetVal
	End Function
End Class
