' Converts COM object graphs to XML text and fills existing objects back from that XML.
' SerializeObject reads each object's type information through TLI, writes every readable
' parameterless property as a child element, and recurses into object-valued properties and into
' the items of enumerable objects. Deserialize runs an MSXML SAX reader with this class as both
' content and error handler. startElement, characters and endElement share a stack of objects, the
' current element name and its accumulated text, so they depend on SAX calling them in document
' order. An element marked Object="True" pushes a child object, text sets a property on the top
' object, and the matching end element pops it.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms


<System.Runtime.InteropServices.ProgId("ZENREROXmlSerializer_NET.ZENREROXmlSerializer")> Public Class ZENREROXmlSerializer
	
	Implements MSXML2.IVBSAXContentHandler, MSXML2.IVBSAXErrorHandler
	
	Private m_oSaxContent As MSXML2.IVBSAXContentHandler
	''' <summary>
	''' Stack of objects being filled during Deserialize. Item 1 is the target, and the last item
	''' receives property values. It is set to Nothing after a parse that completes.
	''' </summary>
	Private m_cObjects As Collection
	Private m_oTLI As TLI.TLIApplication
	Private m_strIgnoreList As String
	''' <summary>
	''' TypeName of the object on top of the stack. An element whose name equals this value opens or
	''' closes that object instead of naming a property.
	''' </summary>
	Private m_sCurrentObject As String
	Private m_oSaxWriter As MSXML2.MXXMLWriter
	Private m_oSaxReader As MSXML2.SAXXMLReader
	Private m_sCurrentNode As String
	''' <summary>
	''' Text gathered since the current element started. SAX may split one element's text over
	''' several characters calls, so the pieces are joined here.
	''' </summary>
	Private m_sNodeText As String
	''' <summary>
	''' Name of the method called on a collection to create and add an item, with the item's Key
	''' attribute as its argument.
	''' </summary>
	Private m_strCollectionAddMethod As String 
	Public XMLString As String
	
	Public Property CollectionAddMethod() As String
		Get
			CollectionAddMethod = m_strCollectionAddMethod
		End Get
		Set(ByVal Value As String)
			m_strCollectionAddMethod = Value
		End Set
	End Property
	
	Public Property IgnoreList() As String
		Get
			IgnoreList = m_strIgnoreList
		End Get
		Set(ByVal Value As String)
			' Spaces are removed so that a list such as "Parent; Tag" becomes "Parent;Tag" and
			' still matches the exact-name test in IsIgnored.
			m_strIgnoreList = Replace(Value, " ", "")
		End Set
	End Property
	
	Private WriteOnly Property MSXML2_IVBSAXContentHandler_documentLocator() As MSXML2.IVBSAXLocator Implements MSXML2.IVBSAXContentHandler.documentLocator
		Set(ByVal Value As MSXML2.IVBSAXLocator)
			
		End Set
	End Property
	
	
	''' <summary>
	''' By default the add method is "CollectionAddMethod" and only a property named Parent is
	''' skipped during serialization.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
        m_oTLI = New TLI.TLIApplication
        m_strCollectionAddMethod = "CollectionAddMethod"
		m_strIgnoreList = "Parent"
	End Sub
	Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
	End Sub

    ''' <summary>
    ''' Each call appends its chunk and then sets the property to the whole text gathered so far, so
    ''' the last call leaves the full value. For example, "A" then "b" sets Name to "A" and then to
    ''' "Ab". A chunk is not applied when it is whitespace only, when the element is the one that
    ''' opened the current object, or when no element is open. Whitespace-only chunks are still
    ''' appended to the gathered text.
    ''' </summary>
    Private Sub MSXML2_IVBSAXContentHandler_characters(ByRef strChars As String) Implements MSXML2.IVBSAXContentHandler.characters
        On Error GoTo L1

        Dim bHandled As Boolean
        Dim strTrace As String = "CurrentObject: " & m_sCurrentObject
        m_sNodeText = m_sNodeText & strChars
        If (m_sCurrentObject <> m_sCurrentNode) And _
            (Trim(strChars) <> "") And _
            (m_sCurrentNode <> "") Then

            If UCase(m_sCurrentObject) = "NGEMRCREPORT" And strChars = "Patient" Then
                'The defacto code for a patient report.  Report Template Patients are 
                'stored in the LetProperty Call.
                Exit Sub
            End If

            ' These element names are sent to properties with a "_Renamed" suffix. TemplateType is
            ' redirected only when the top object's type name is NGEMRCREPORT.
            If m_sCurrentNode.ToUpper = "FIELDFILTER" Then
                LetProperty(m_cObjects(m_cObjects.Count), "FieldFilter_Renamed", m_sNodeText)
            ElseIf m_sCurrentNode.ToUpper = "FIELDFILTERDATE" Then
                LetProperty(m_cObjects(m_cObjects.Count), "FieldFilterDate_Renamed", m_sNodeText)
            ElseIf m_sCurrentNode.ToUpper = "TEMPLATETYPE" And m_sCurrentObject.ToUpper = "NGEMRCREPORT" Then
                LetProperty(m_cObjects(m_cObjects.Count), "TemplateType_Renamed", m_sNodeText)
            Else
                LetProperty(m_cObjects(m_cObjects.Count), m_sCurrentNode, m_sNodeText)
            End If
        End If
L0:
        Exit Sub
' A failed property set is cleared. Because bHandled is False, Resume L0 leaves the handler and
' the parse moves on to the next event.
L1:
        Err.Clear()
        If bHandled Then
            Resume Next
        End If
        Resume L0

    End Sub

    Private Sub MSXML2_IVBSAXContentHandler_endDocument() Implements MSXML2.IVBSAXContentHandler.endDocument
    End Sub

    Private Sub MSXML2_IVBSAXContentHandler_endElement(ByRef strNamespaceURI As String, ByRef strLocalName As String, ByRef strQName As String) Implements MSXML2.IVBSAXContentHandler.endElement
        On Error GoTo L1

        Dim bHandled As Boolean
        Dim strTrace As String = "CurrentObject: " & m_sCurrentObject
        ' Clearing the node name stops text that follows a closed child, such as whitespace
        ' between siblings, from being applied to that child's property.
        m_sCurrentNode = ""

        ' The same case-insensitive renames as in startElement, so both ends of an element compare
        ' against the same name.
        If LCase(strLocalName) = LCase("ZALRONIXReportColumns") Then
            strLocalName = "MITAREXReportColumns"
        End If
        If LCase(strLocalName) = LCase("ZALRONIXReportHeader") Then
            strLocalName = "MITAREXReportHeader"
        End If
        If LCase(strLocalName) = LCase("ZALRONIXReportFooter") Then
            strLocalName = "MITAREXReportFooter"
        End If

        ' The test is case-sensitive. An object is popped only when an end element carries its
        ' exact TypeName, and SerializeObject writes object elements under that name. After the
        ' root closes, the stack is empty and m_sCurrentObject keeps its last value.
        If strLocalName = m_sCurrentObject Then
            m_cObjects.Remove(m_cObjects.Count)
            If m_cObjects.Count > 0 Then
                m_sCurrentObject = TypeName(m_cObjects(m_cObjects.Count))
            End If
        End If
L0:
        Exit Sub
L1:
        Err.Clear()
        If bHandled Then
            Resume Next
        End If
        Resume L0
    End Sub

    Private Sub MSXML2_IVBSAXContentHandler_endPrefixMapping(ByRef strPrefix As String) Implements MSXML2.IVBSAXContentHandler.endPrefixMapping

    End Sub

    Private Sub MSXML2_IVBSAXContentHandler_ignorableWhitespace(ByRef strChars As String) Implements MSXML2.IVBSAXContentHandler.ignorableWhitespace

    End Sub

    Private Sub MSXML2_IVBSAXContentHandler_processingInstruction(ByRef strTarget As String, ByRef strData As String) Implements MSXML2.IVBSAXContentHandler.processingInstruction

    End Sub

    Private Sub MSXML2_IVBSAXContentHandler_skippedEntity(ByRef strName As String) Implements MSXML2.IVBSAXContentHandler.skippedEntity

    End Sub

    Private Sub MSXML2_IVBSAXContentHandler_startDocument() Implements MSXML2.IVBSAXContentHandler.startDocument

    End Sub

    ''' <summary>
    ''' Reads the Object, Index and Key attributes. With Object="True" and a numeric Index, the add
    ''' method on the top object creates a new item. With Object="True" and no numeric Index, the
    ''' property named by the element is read. Example: with a target of type Report, the root
    ''' &lt;Report Object="True"&gt; pushes nothing, and &lt;Column Object="True" Index="1"
    ''' Key="k"&gt; calls CollectionAddMethod("k").
    ''' </summary>
    Private Sub MSXML2_IVBSAXContentHandler_startElement(ByRef strNamespaceURI As String, ByRef strLocalName As String, ByRef strQName As String, ByVal oAttributes As MSXML2.IVBSAXAttributes) Implements MSXML2.IVBSAXContentHandler.startElement
        On Error GoTo L1

        Dim strObject As String = ""
        Dim vObject As Object = Nothing
        Dim strIndex As String = ""
        Dim strKey As String = ""
        Dim strPrefix As String = ""
        ' Here bHandled is True, so any error resumes at the next statement. vObject then stays
        ' Nothing and nothing is pushed.
        Dim bHandled As Boolean = True
        Dim i As Integer
        Dim strTrace As String = "CurrentObject: " & m_sCurrentObject

        If LCase(strLocalName) = LCase("ZALRONIXReportColumns") Then
            strLocalName = "MITAREXReportColumns"
        End If
        If LCase(strLocalName) = LCase("ZALRONIXReportHeader") Then
            strLocalName = "MITAREXReportHeader"
        End If
        If LCase(strLocalName) = LCase("ZALRONIXReportFooter") Then
            strLocalName = "MITAREXReportFooter"
        End If

        m_sCurrentNode = strLocalName
        m_sNodeText = ""
        With oAttributes
            For i = 0 To .length - 1
                Select Case .getLocalName(i)

                    Case "Object"
                        strObject = .getValue(i)
                    Case "Index"
                        strIndex = .getValue(i)
                    Case "Key"
                        strKey = .getValue(i)

                End Select
            Next
        End With

        If (strLocalName <> m_sCurrentObject) And (strObject = "True") Then
            If IsNumeric(strIndex) Then
                GetObjectProperty(m_cObjects(m_cObjects.Count), m_strCollectionAddMethod, vObject, CallType.Method, strKey)
            Else
                GetObjectProperty(m_cObjects(m_cObjects.Count), m_sCurrentNode, vObject, CallType.Get)
            End If
            If Not vObject Is Nothing Then
                m_sCurrentObject = TypeName(vObject)
                m_cObjects.Add(vObject)
            End If
        End If

L0:
        Exit Sub
L1:
        Err.Clear()
        If bHandled Then
            Resume Next
        End If
        Resume L0
    End Sub

    Private Sub MSXML2_IVBSAXContentHandler_startPrefixMapping(ByRef strPrefix As String, ByRef strURI As String) Implements MSXML2.IVBSAXContentHandler.startPrefixMapping

    End Sub

    ''' <summary>
    ''' With On Error GoTo 0, the raised error leaves this routine and reaches Deserialize. Its
    ''' handler sends Deserialize to L0, and Deserialize returns False.
    ''' </summary>
    Private Sub MSXML2_IVBSAXErrorHandler_error(ByVal oLocator As MSXML2.IVBSAXLocator, ByRef strErrorMessage As String, ByVal nErrorCode As Integer) Implements MSXML2.IVBSAXErrorHandler.error
        On Error GoTo 0

        Dim bHandled As Boolean
        Dim strTrace As String = "CurrentObject: " & m_sCurrentObject
        Err.Raise(nErrorCode, "SAXXMLReader", strErrorMessage)
L0:
        Exit Sub
L1:
        Err.Clear()
        If bHandled Then
            Resume Next
        End If
        Resume L0
    End Sub

    ''' <summary>
    ''' The raise is caught by this routine's own handler and cleared, so nothing reaches the caller
    ''' from here. ignorableWarning behaves the same way.
    ''' </summary>
    Private Sub MSXML2_IVBSAXErrorHandler_fatalError(ByVal oLocator As MSXML2.IVBSAXLocator, ByRef strErrorMessage As String, ByVal nErrorCode As Integer) Implements MSXML2.IVBSAXErrorHandler.fatalError
        On Error GoTo L1

        Dim bHandled As Boolean
        Dim strTrace As String = "CurrentObject: " & m_sCurrentObject
        Err.Raise(nErrorCode, "SAXXMLReader", strErrorMessage)
L0:
        Exit Sub
L1:
        Err.Clear()
        If bHandled Then
            Resume Next
        End If
        Resume L0
    End Sub

    Private Sub MSXML2_IVBSAXErrorHandler_ignorableWarning(ByVal oLocator As MSXML2.IVBSAXLocator, ByRef strErrorMessage As String, ByVal nErrorCode As Integer) Implements MSXML2.IVBSAXErrorHandler.ignorableWarning
        On Error GoTo L1

        Dim bHandled As Boolean
        Dim strTrace As String = "CurrentObject: " & m_sCurrentObject
        Err.Raise(nErrorCode, "SAXXMLReader", strErrorMessage)
L0:
        Exit Sub
L1:
        Err.Clear()
        If bHandled Then
            Resume Next
        End If
        Resume L0
    End Sub

    ''' <summary>
    ''' Object elements carry the child's TypeName, so these mappings turn type names into the
    ''' property names used on the parent. Returns True only when CallByName succeeds; any error
    ''' jumps to L0 and leaves the result False.
    ''' </summary>
    Private Function GetObjectProperty(ByVal oSourceObject As Object, ByVal sName As String, ByRef oReturnObject As Object, Optional ByVal tCallType As CallType = CallType.Get, Optional ByVal sKey As String = "") As Boolean
        On Error GoTo L0

        Select Case sName
            Case "ZALRONIXPractices"
                sName = "Practices"
            Case "ZALRONIXTabs"
                sName = "Tabs"
            Case "ZALRONIXColumns", "MITAREXColumns"
                sName = "Columns"
            Case "ZALRONIXTables"
                sName = "Tables"
            Case "ZALRONIXTemplates"
                sName = "Templates"
            Case "ZALRONIXSelectedSQLs"
                sName = "SelectedSQLs"
            Case "MITAREXReportFooter", "ZALRONIXReportFooter"
                sName = "RptFooter"
            Case "MITAREXReportHeader", "ZALRONIXReportHeader"
                sName = "RptHeader"
            Case "ZALRONIXReports"
                sName = "Reports"
            Case "MITAREXRptProperties"
                sName = "RptProperties"
        End Select

        ' Only the add method receives the key argument. Property reads take no arguments.
        If sName = m_strCollectionAddMethod Then
            oReturnObject = CallByName(oSourceObject, sName, tCallType, sKey)
        Else
            oReturnObject = CallByName(oSourceObject, sName, tCallType)
        End If

        GetObjectProperty = True

L0:
    End Function

    ''' <summary>
    ''' Reads a property and escapes XML characters. Properties holding SQL or XML have only the
    ''' ampersand escaped. For an object value without a string conversion, CStr raises and the function
    ''' returns False. SerializeObject then falls through to GetObjectProperty.
    ''' </summary>
    Private Function GetProperty(ByVal oSourceObject As Object, ByVal sName As String, ByRef vValue As Object) As Boolean
        On Error GoTo L0
        Dim sTemp As String
        sTemp = UCase(sName)
        vValue = CallByName(oSourceObject, sName, CallType.Get)

        ' The names are compared in upper case, so "TabSql" is also treated as a SQL property and
        ' keeps its < and > characters.
        If sTemp <> "SQL" And _
           sTemp <> "RESTORESQL" And _
           sTemp <> "XML" And _
           sTemp <> "TABRESTORESQL" And _
           sTemp <> "TABSQL" And _
           sTemp <> "TABXML" Then
            vValue = ConvertCharacters(CStr(vValue))
        Else
            vValue = Replace(CStr(vValue), "&", "&amp;")
        End If

        GetProperty = True

L0:
    End Function

    Private Function IsIgnored(ByVal sName As String) As Boolean
        On Error Resume Next

        ' Both sides are wrapped in semicolons so that only whole names match. With "Parent;Tag",
        ' "Tag" matches but "Ta" does not. The comparison is case-sensitive.
        IsIgnored = InStr(1, ";" & m_strIgnoreList & ";", ";" & sName & ";") <> 0

    End Function

    Private Function LetProperty(ByVal oSourceObject As Object, ByVal sName As String, ByRef vValue As Object) As Boolean
        On Error GoTo L0

        ' Key values are not set as properties. Collection items receive their key through the add
        ' method in startElement.
        If LCase(sName) = "key" Then Return True

        ' Only the exact text "True" or "False" becomes a Boolean. PracticeID and properties declared
        ' as String are passed as text. Other numeric text goes through Val, so "007" is set as 7.
        If vValue = "True" Or vValue = "False" Then
            Dim bValue As Boolean
            bValue = IIf(vValue = "True", True, False)
            CallByName(oSourceObject, sName, CallType.Set, bValue)
        ElseIf sName.ToLower = "practiceid" OrElse oSourceObject.GetType().GetProperty(sName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase).PropertyType Is GetType(String) Then
            CallByName(oSourceObject, sName, CallType.Set, vValue)
        Else
            ' Val reads only the leading number, so "12.5" is set as 12.5 and "1e3" as 1000.
            CallByName(oSourceObject, sName, CallType.Set, IIf(IsNumeric(vValue), Val(vValue), vValue))
        End If
        LetProperty = True

L0:
    End Function

    ''' <summary>
    ''' The stack starts with the target, so the root element names an object that is already
    ''' current. Returns True only when parse completes. Any raised error goes to L1 and then L0,
    ''' which leaves the result False.
    ''' </summary>
    Public Function Deserialize(ByRef TargetObject As Object, ByVal sXML As String) As Boolean
        On Error GoTo L1

        Dim bHandled As Boolean
        m_cObjects = New Collection
        m_sCurrentObject = TypeName(TargetObject)
        m_cObjects.Add(TargetObject)

        m_oSaxReader = New MSXML2.SAXXMLReader
        With m_oSaxReader
            .contentHandler = Me
            .errorHandler = Me
            ' External entities are turned off, so parsing uses only the text passed in.
            .putFeature("external-general-entities", False)
            .putFeature("external-parameter-entities", False)
            .parse(sXML)
        End With

        m_oSaxReader = Nothing
        m_cObjects = Nothing

        Deserialize = True
L0:
        Exit Function
L1:
        Err.Clear()
        If bHandled Then
            Resume Next
        End If
        Resume L0
    End Function


    ''' <summary>
    ''' Writes the object's opening element, its members and its closing tag. bHandled is True, so
    ''' an error in any member resumes at the next statement, and the closing tag at L0 is still
    ''' written.
    ''' </summary>
    Public Function SerializeObject(ByRef oSourceObject As Object, Optional ByVal lItemIndex As Integer = 0, Optional ByVal sKey As String = "") As String
        Dim bHandled As Boolean
        Dim sXML As String = ""
        Dim i As Integer
        Dim s As String = ""
        Dim ifcInfo As TLI.InterfaceInfo
        Dim memInfo As TLI.MemberInfo
        Dim sName As String = ""
        Dim m_AVSTracking As Object = Nothing
        Dim oCurrentObject As Object = Nothing
        Dim sItemKey As String = ""
        Dim sIndexString As String = ""
        On Error GoTo L1
        bHandled = True

        ifcInfo = m_oTLI.InterfaceInfoFromObject(oSourceObject)
        s = TypeName(oSourceObject)
        ' Only collection items are given Index and Key attributes. Nested properties and the
        ' top-level call use index 0 and get a plain Object="True" element.
        If lItemIndex > 0 Then
            sXML = "<" & s & " Object=""True"" Index=""" & lItemIndex & """ Key=""" & sKey & """ > " & vbCrLf

        Else
            sXML = "<" & s & " Object=""True"">" & vbCrLf
        End If
        For Each memInfo In ifcInfo.Members
			sName = memInfo.Name
			' -4 is the COM DISPID of the standard enumerator. Each item is written as a numbered
			' child, starting at 1, with its Key property if it can be read.
			If (LCase(sName) = "newenum" Or LCase(sName) = "_newenum") And memInfo.MemberId = -4 Then
                i = 0
                For Each oCurrentObject In oSourceObject
                    sItemKey = ""
					If GetProperty(oCurrentObject, "Key", m_AVSTracking) Then
						sItemKey = CStr(m_AVSTracking)
					End If
					i = i + 1
					sXML = sXML & SerializeObject(oCurrentObject, i, sItemKey)
				Next
				oCurrentObject = Nothing 
            End If
            ' Only property gets without parameters are written, so indexed properties and methods
            ' are skipped.
            If memInfo.InvokeKind = TLI.InvokeKinds.INVOKE_PROPERTYGET And memInfo.Parameters.Count = 0 And Not IsIgnored(sName) Then
                If GetProperty(oSourceObject, sName, m_AVSTracking) Then

                    ' Only plain values and strings become text elements. When GetProperty fails,
                    ' for example on an object that CStr cannot convert, the ElseIf branch
                    ' serializes the value as a nested object instead.
                    If VarType(m_AVSTracking) <> VariantType.UserDefinedType And _
                        Not (IsReference(m_AVSTracking) And Not TypeOf m_AVSTracking Is String) And _
                        Not IsDBNull(m_AVSTracking) And _
                        Not IsArray(m_AVSTracking) Then
                        sXML = sXML & "<" & sName
                        m_AVSTracking = Trim(CStr(m_AVSTracking))
                        ' A value that is empty after trimming, or that still contains < or >, is
                        ' written as an empty element. For example, a TabSQL value of "a < b"
                        ' keeps its "<" from GetProperty and is written as <TabSQL />.
                        If m_AVSTracking <> "" _
                            And CheckValue(CStr(m_AVSTracking)) = False _
                            Then
                            sXML = sXML & ">" & CStr(m_AVSTracking)
                            sXML = sXML & "</" & sName & ">" & vbCrLf
                        Else
                            sXML = sXML & " />" & vbCrLf
                        End If
                    End If
                ElseIf GetObjectProperty(oSourceObject, sName, oCurrentObject) Then
                    If Not oCurrentObject Is Nothing Then
                        sXML = sXML & SerializeObject(oCurrentObject)
                    End If
                End If
            End If
        Next
L0:
        sXML = sXML & "</" & s & ">" & vbCrLf
        SerializeObject = sXML
        Exit Function
L1:
        Err.Clear()
        If bHandled Then
            Resume Next
        End If
        Resume L0

    End Function

    ''' <summary>
    ''' True when the text contains &lt; or &gt;. Values escaped by ConvertCharacters no longer
    ''' contain either character.
    ''' </summary>
    Private Function CheckValue(ByRef strValue As String) As Boolean

        CheckValue = (InStr(strValue, "<") > 0 Or InStr(strValue, ">") > 0)
    End Function

    Private Function ConvertCharacters(ByRef strValue As String) As String

        Dim sValue As String
        sValue = strValue
        ' & is replaced first so that later entities are not escaped twice. For example, "<"
        ' becomes "&lt;" and not "&amp;lt;".
        sValue = Replace(sValue, "&", "&amp;")
        sValue = Replace(sValue, "'", "&apos;")
        sValue = Replace(sValue, """", "&quot;")
        sValue = Replace(sValue, "<", "&lt;")
        sValue = Replace(sValue, ">", "&gt;")
        ConvertCharacters = sValue

    End Function
End Class
