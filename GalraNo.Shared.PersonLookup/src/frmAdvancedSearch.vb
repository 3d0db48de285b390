' Builds a search form at run time from tab-separated field descriptions, then turns what the user
' enters into either a SQL filter or a saved XML setting. Go starts everything. In silent mode it
' calls the Load and OK handlers directly; otherwise it shows the form modally. Load lays out one
' row of controls per entry through DisplayControls and DisplayControlsForICS, then refills saved
' values through LoadControlsFromXML. The control events set mbDirty, which cmdOK_Click checks
' along with the global source and XML flags. It then runs either GenerateSQLICS (Results,
' HavingCount, OCRSearchString) or StoreAdvancedSearchSettings (gsCustomChartXML). Closing only
' hides the form, so the caller can still read the properties afterwards.
Option Strict Off
Option Explicit On
''' <summary>
''' Every loop here works on control-array indexes 1 to UBound. Element 0 of each array is read only
''' for reference sizes (lblField, txtField) and date limits (txtBeginning, txtThru), and rows are
''' created at UBound + 1.
''' </summary>
Friend Class frmAdvancedSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Positions of the parts inside each tab-separated masFields entry, as passed to
    ''' gcMisc.StringParse: description, field type, document field id and index type id.
    ''' </summary>
    Private Enum ICSFields
        ngDescription = 1
        ngType = 2
        ngDocFieldID = 3
        ngIndexTypeID = 4
        ngSQL = 5
    End Enum
    ''' <summary>
    ''' Raised only while frmAdvancedSearch_Load builds and restores the controls.
    ''' </summary>
    Private mbLoading As Boolean
    ''' <summary>
    ''' Filter text built by GenerateSQLICS and returned through Results. It is set to vbNullString
    ''' when OK is pressed with no edits.
    ''' </summary>
    Private msResults As String
    ''' <summary>
    ''' One tab-separated entry per search field, set through Fields before Go.
    ''' DisplayControlsForICS skips entries that are empty.
    ''' </summary>
    Private masFields() As String
    ''' <summary>
    ''' Query description shared by every database call in the form. Each use calls Init first and
    ''' then sets Trans, Table, Columns and Where again, so two loads must never be in progress at
    ''' the same time.
    ''' </summary>
    Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
    Private masSQLData() As String
    ''' <summary>
    ''' Only element 1 is filled, with the rendering provider combo, before it is passed to
    ''' DBSetMaxLengths.
    ''' </summary>
    Private moTrans(4) As Object
    ''' <summary>
    ''' First input control created during layout, in field order. DisplayControlsForICS sets it
    ''' once, guarded by bTagFound.
    ''' </summary>
    Private mctlFirstControl As System.Windows.Forms.Control
    ''' <summary>
    ''' Kind of the last input made by CreateControl_Renamed ("TextBox", "Pick list", "Date", "Payer
    ''' Name"). It decides which control the next label is placed under.
    ''' </summary>
    Private msLastControlSpot As String
    ''' <summary>
    ''' Bottom edge plus 5 pixels of the last control placed by PlaceBelowControl.
    ''' </summary>
    Private mlMaxControlTop As Integer
    ''' <summary>
    ''' True while NGSyncDateCombo writes into the begin and thru boxes. While it is set, their
    ''' Change handlers skip the ComboFindString call and leave mbDirty alone.
    ''' </summary>
    Private mbDateChange As Boolean
    ''' <summary>
    ''' Set by user edits and selections. If it is still False when OK is pressed, no SQL or XML is
    ''' produced and Results is cleared.
    ''' </summary>
    Private mbDirty As Boolean
    ''' <summary>
    ''' Number of non-label inputs created by CreateControl_Renamed. A value above 10 turns on
    ''' scrolling. Nothing in this form resets it.
    ''' </summary>
    Private miControlCount As Short
    ''' <summary>
    ''' Column and row counts filled by the DBTransMulti calls that load pick lists.
    ''' </summary>
    Private miNumCols As Short
    Private mlNumRows As Integer
    ''' <summary>
    ''' Number of text-box conditions added by the last GenerateSQLICS run.
    ''' </summary>
    Private miHavingCount As Short
    ''' <summary>
    ''' Payer type-ahead helper, wired to txtPayer, cmdPayer, lstPayer and tmrSearch by InitSearch.
    ''' All payer control events are forwarded to it.
    ''' </summary>
    Private mcPayerSearch As GalraNo.Epm.Components.Search.Search.MITAREXSearch
    ''' <summary>
    ''' Text of the OCR 'like' field from the last GenerateSQLICS run. It is left unchanged when
    ''' that field is empty.
    ''' </summary>
    Private msOCRSearchString As String
    ''' <summary>
    ''' Loaded from sys_info.ocr_free_text_search_ind, where 'Y' gives True. It decides which of the
    ''' two OCR text fields gets a text box.
    ''' </summary>
    Private mbOCRFreeTextEnabled As Boolean
    'Constants for fields that use guids for document field id
    Const ngDocFieldIDNode As Short = 1
    Const ngXMLValue As Short = 2
    Const ngBeginningDate As Short = 3
    Const ngEndDate As Short = 4
    Const ngCustomDatePickListValue As Short = 8
    ''' <summary>
    ''' Index type ids compared with a pick list's TagVariant, the index-type part of a masFields
    ''' entry, or a control Tag. The match decides how a field is loaded, saved to XML and turned
    ''' into SQL.
    ''' </summary>
    Const ngPickListDTGuid As String = "65988B88-A24C-4EE1-A8ED-5D55605C1D6D"
    Const ngRenderingDTGuid As String = "7C902379-BD8D-4707-993E-D41C42F91F3D"
    Const ngScannedDateGuid As String = "59EBA669-50B6-4C25-BE2A-C545D36C24F1"
    Const ngScannedByGuid As String = "75BDC735-BBF1-4FCA-8CF2-C98D263D790D"
    Const ngFiledByGuid As String = "89CFF094-8410-4242-B8D2-93BA4DEE0310"
    Const ngPayerNameDTGuid As String = "3124AF79-18A6-452E-8372-9DC1B2BE1875"
    Const ngEncounterIndexTypeId As String = "FB803A80-B918-430E-B984-0B8EC65AB74A"
    Const ngOCRLikeSearchID As String = "A4D41620-F503-47B8-84CA-FCC493F27BDE"
    Const ngOCRFreeTextID As String = "8BF4313D-8ED7-4E99-B30B-59F4A2B83722"

    ''' <summary>
    ''' Frees the icon handle made by Bitmap.GetHicon in FormUseObjects. Icon.FromHandle does not
    ''' take ownership of the handle, which is why the icon is cloned before the handle is
    ''' destroyed.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ' Assisting controls vertical distance
    Const VERT_CTRL_SPACE As Short = 5
    Const VERT_LBL_SPACE As Short = 1
    Const VERT_CMD_SPACE As Short = 8

    ' Assisting controls horizontal distance
    Const HORZ_CTRL_SPACE As Short = 3

    Public ReadOnly Property OCRSearchString() As String
        Get
            Return msOCRSearchString
        End Get
    End Property

    ''' <summary>
    ''' The array is stored through CopyArray. It must be set before Go, which reads
    ''' UBound(masFields) first.
    ''' </summary>
    Public WriteOnly Property Fields() As String()
        Set(ByVal Value() As String)
            masFields = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(Value)
        End Set
    End Property

    ''' <summary>
    ''' Value recorded by the last GenerateSQLICS run. It counts only text-box conditions, not pick
    ''' lists, payer or dates.
    ''' </summary>
    Public ReadOnly Property HavingCount() As Short
        Get
            HavingCount = miHavingCount
        End Get
    End Property

    Public ReadOnly Property Results() As String
        Get
            Results = msResults
        End Get
    End Property

    ''' <summary>
    ''' Replays the click handler when focus leaves a date combo. A selection made with the keyboard
    ''' then fills the date boxes and marks the form dirty just as a mouse click does.
    ''' </summary>
    Private Sub cboDate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDate.Leave
        Dim Index As Short = cboDate.GetIndex(eventSender)
        cboDate_ClickEvent(cboDate.Item(Index), New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Fills the begin and thru boxes for the filter chosen in date combo iIndex. The filter type
    ''' is the first tab-separated part of the selected item's TagVariant. For type "18" the boxes
    ''' are left as the user typed them. For any other type, MMLoadDateControls writes the begin box
    ''' and hands back the end date in sDate, which is copied into the thru box. mbDateChange
    ''' brackets these writes so the box Change handlers ignore them.
    ''' </summary>
    Private Sub NGSyncDateCombo(ByRef iIndex As Short)

        'Synchronize mask with filter selection
        Dim sFilterType As String
        Dim sDate As String
        sFilterType = String.Empty
        sDate = String.Empty
        ' No filter selected: the boxes are left as they are.
        If cboDate.Item(iIndex).ListIndex = -1 Then

        Else
            sFilterType = gcMisc.StringParse(cboDate.Item(iIndex).ListItems.Item(cboDate.Item(iIndex).ListIndex).TagVariant, vbTab, 1, 1)
            If sFilterType = CStr(18) Then
            Else
                mbDateChange = True
                gcMisc.MMLoadDateControls(sFilterType, txtBeginning.Item(iIndex), sDate, True)
                txtThru.Item(iIndex).Text = sDate
                mbDateChange = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only the Down arrow is reported to the shared event settings, as a key-down action on this
    ''' combo.
    ''' </summary>
    Private Sub cboDate_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboDate.KeyDownEvent
        Dim Index As Short = cboDate.GetIndex(eventSender)
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(CType(cboDate.Item(Index), System.Object), GalraNo.Epm.Components.EventSettings.EventAction.ngKeyDown, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Only a real selection (index above -1) marks the form dirty, but the drop-down action is
    ''' reported in every case.
    ''' </summary>
    Private Sub cboPickList_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPickList.ClickEvent
        Dim Index As Short = cboPickList.GetIndex(eventSender)
        If CType(eventSender, GalraNo.Epm.Components.UI.MITAREXComboEx).SelectedIndex > -1 Then
            mbDirty = True
        End If
        gcEventsSettings.UseObject(CType(cboPickList.Item(Index), System.Object), GalraNo.Epm.Components.EventSettings.EventAction.ngDropDown, Nothing)
    End Sub

    ''' <summary>
    ''' Scrolling into view only matters when DisplayControlsForICS turned on AutoScroll, which
    ''' happens with more than 10 inputs.
    ''' </summary>
    Private Sub cboPickList_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPickList.Leave
        Dim Index As Short = cboPickList.GetIndex(eventSender)
        ' Scroll the control into view
        If Me.scrollSearch.AutoScroll Then
            Scroll_Renamed(Index, "COMBO")
        End If
    End Sub

    Private Sub frmAdvancedSearch_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed


    End Sub

    ''' <summary>
    ''' The lstPayer, tmrSearch, txtPayer and cmdPayer handlers pass every event straight to
    ''' mcPayerSearch, which runs the payer lookup list. They assume InitSearch has already wired
    ''' the helper to these controls.
    ''' </summary>
    Private Sub lstPayer_CaretChange(ByVal Index As Integer) Handles lstPayer.CaretChange
        mcPayerSearch.ListBoxItemChange(Index, False)
    End Sub

    Private Sub lstPayer_ColumnSize() Handles lstPayer.ColumnSize
        mcPayerSearch.ListBoxColumnSize()
    End Sub

    Private Sub lstPayer_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstPayer.ItemClick
        mcPayerSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)
    End Sub

    Private Sub lstPayer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstPayer.MouseMove
        mcPayerSearch.ListBoxMouseMove(Button, Shift, x, y)
    End Sub

    Private Sub lstPayer_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstPayer.MouseUp
        mcPayerSearch.ListBoxMouseUp(Button, Shift, x, y)
    End Sub

    Private Sub tmrSearch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSearch.Tick
        mcPayerSearch.TimerEvent()
    End Sub

    Private Sub txtPayer_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPayer.Enter
        mcPayerSearch.TextBoxGotFocus()
    End Sub

    Private Sub txtPayer_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPayer.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Modifier keys sit in the high word of KeyData, and integer division by &H10000 moves
        ' them down. For example, Shift (&H10000) gives 1, Control (&H20000) gives 2 and Alt
        ' (&H40000) gives 4.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        mcPayerSearch.TextBoxKeyDown(eventArgs, Shift)
    End Sub

    Private Sub txtPayer_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPayer.KeyPressEvent
        mcPayerSearch.TextBoxKeyPress(eventArgs)
    End Sub

    Private Sub txtPayer_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPayer.Leave
        mcPayerSearch.TextBoxLostFocus()
    End Sub

    Private Sub cmdPayer_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPayer.ClickEvent
        mcPayerSearch.ButtonClick()
    End Sub

    Private Sub txtBeginning_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBeginning.Change
        Dim Index As Short = txtBeginning.GetIndex(eventSender)
        ' Changes written by NGSyncDateCombo stop here. A typed change moves the combo to the item
        ' found by ComboFindString with "18" and marks the form dirty.
        If mbDateChange Then Exit Sub
        gcMisc.ComboFindString(cboDate.Item(Index), CStr(18), 1)
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Any text change marks the form dirty, even clearing a box. GenerateSQLICS and
    ''' StoreAdvancedSearchSettings still skip boxes that are empty.
    ''' </summary>
    Private Sub txtField_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.TextChanged
        Dim Index As Short = txtField.GetIndex(eventSender)
        mbDirty = True
    End Sub

    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.Leave
        Dim Index As Short = txtField.GetIndex(eventSender)
        ' Scroll the control into view
        If Me.scrollSearch.AutoScroll Then
            Scroll_Renamed(Index, "TEXT")
        End If
    End Sub

    ''' <summary>
    ''' Same rule as txtBeginning_Change: changes written by the code are ignored, while a typed end
    ''' date moves the combo to the "18" item and marks the form dirty.
    ''' </summary>
    Private Sub txtThru_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtThru.Change
        Dim Index As Short = txtThru.GetIndex(eventSender)
        If mbDateChange Then Exit Sub
        gcMisc.ComboFindString(cboDate.Item(Index), CStr(18), 1)
        mbDirty = True
    End Sub

    Private Sub txtThru_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtThru.Leave
        Dim Index As Short = txtThru.GetIndex(eventSender)
        ' Scroll the control into view
        If Me.scrollSearch.AutoScroll Then
            Scroll_Renamed(Index, "DATE")
        End If
    End Sub

    ''' <summary>
    ''' Close does not dispose the form: FormClosing cancels it and hides the form, also dropping
    ''' the payer helper and clearing the payer text.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click


        Me.Close()

    End Sub

    ''' <summary>
    ''' Chooses what OK produces, and only for the custom-chart source. Without XML mode, or in
    ''' silent mode, GenerateSQLICS builds Results. Otherwise StoreAdvancedSearchSettings rewrites
    ''' gsCustomChartXML. With no edits, Results is cleared. In silent mode, mbDirty can only have
    ''' been set by events raised while LoadControlsFromXML restored values.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        If mbDirty Then
            ' The tests run in order, so silent mode combined with XML mode reaches the second
            ' branch and generates SQL rather than storing XML.
            If geSource = GalraNo.Epm.Components.Misc.SourceApplication.ngSourceCustomChart And Not gbUseCustomChartXML Then
                GenerateSQLICS()
            ElseIf geSource = GalraNo.Epm.Components.Misc.SourceApplication.ngSourceCustomChart And gbCustomChartSilentMode Then
                GenerateSQLICS()
            ElseIf geSource = GalraNo.Epm.Components.Misc.SourceApplication.ngSourceCustomChart Then
                StoreAdvancedSearchSettings()
            End If
        Else
            msResults = vbNullString
        End If
        ' Hidden rather than closed, so ShowDialog returns to Go and the caller can still read
        ' Results, HavingCount and OCRSearchString.
        Me.Hide()
    End Sub

    Private Sub SetTabOrder()
    End Sub

    ''' <summary>
    ''' Rebuilds the Fields section of gsCustomChartXML from the current control values, and keeps
    ''' every other child of Root. Each filled field becomes a FieldN element, numbered from 1
    ''' across all sections in this order: text boxes, general pick lists, scanned by, filed by and
    ''' rendering provider, payer, then dates. LoadControlsFromXML reads child 1 as the id and child
    ''' 2 as the value, and for dates children 3 and 4 as the range. FieldType, DocFieldID, Value,
    ''' BeginDate and EndDate must therefore stay in this order.
    ''' </summary>
    Private Sub StoreAdvancedSearchSettings()
        'Sample XML
        '<Root>
        'this is the main root node
        '   <Fields>
        'this node holds all the field elements
        '       <Field1>
        'this node is a container for one search field entry
        '           <FieldType>Pick List</FieldType>
        '           <DocFieldID>DT_GUID</DocFieldID>
        '           <Value>"name"</Value>
        '           <Description><Description>
        '       </Field1>
        '       <Field2>
        'this node is a container for one search field entry
        '           <FieldType>Date</FieldType>
        '           <DocFieldID>DT_DATE</DocFieldID>
        '           <BeginDate>19991231</BeginDate>
        '           <EndDate>20050101</EndDate>
        '           <Description><Description>
        '       </Field2>
        '   <Fields>
        '</Root>
        Dim sValue As String
        Dim sFieldValue As String
        Dim iFieldID As Short
        Dim iNumControls As Short
        Dim lCurrentControl As Short
        Dim objXMLDoc As New System.Xml.XmlDocument
        Dim objRoot As System.Xml.XmlElement
        Dim objNodeParent As System.Xml.XmlNode
        Dim objNodeChild As System.Xml.XmlNode
        Dim objNodeAttributeParent As System.Xml.XmlNode
        Dim objNodeSub As System.Xml.XmlNode
        Dim objElement As System.Xml.XmlElement
        ' Any failure jumps to ErrorHandler, which reports it and skips the write-back, so
        ' gsCustomChartXML keeps its earlier value.
        On Error GoTo ErrorHandler

        'Load XML string into node
        If gsCustomChartXML = vbNullString Then
            ' An empty setting starts from a bare Root element so that LoadXml has something to
            ' parse.
            gsCustomChartXML = "<Root></Root>"
        End If
        objXMLDoc.LoadXml(gsCustomChartXML)

        objRoot = objXMLDoc.DocumentElement 'Get Main root

        'Find Fields node and remove it
        objNodeParent = objRoot.SelectSingleNode("Fields") ' locate "Fields" node
        ' The old field list is discarded by removing the children and then the Fields node
        ' itself, so no earlier entries survive into the new list.
        If Not objNodeParent Is Nothing Then

            'Create enumerator for child nodes
            Dim xmlEnumerator As System.Collections.IEnumerator = objNodeParent.ChildNodes.GetEnumerator
            While xmlEnumerator.MoveNext
                'Remove all child nodes of parent prior to adding parent back to current doc
                objNodeChild = CType(xmlEnumerator.Current, System.Xml.XmlNode)
                objNodeSub = objNodeParent.RemoveChild(objNodeChild)
            End While
            If TypeOf xmlEnumerator Is IDisposable Then
                CType(xmlEnumerator, IDisposable).Dispose()
            End If
            objNodeChild = Nothing

            'Delete Parent Node
            objNodeAttributeParent = objRoot.RemoveChild(objNodeParent)
        End If

        '2.  Create new Fields node
        objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Fields", "")
        ' Appended last, so this Fields node is the last child of Root. Each later lookup through
        ' ChildNodes.Count - 1 depends on that.
        objRoot.AppendChild(objNodeParent)

        ' Get Search Field Criteria
        iFieldID = 0
        '' If field is empty skip - dont add to xml
        For lCurrentControl = 1 To txtField.UBound
            ' Only non-empty text boxes are saved. iFieldID keeps counting across all the sections
            ' below, so two filled text boxes and one pick list become Field1, Field2 and Field3.
            If txtField(lCurrentControl).Text <> vbNullString Then
                iFieldID = iFieldID + 1
                objElement = objRoot.SelectSingleNode("Fields")
                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Field" & CStr(iFieldID), "")
                objElement.AppendChild(objNodeParent)

                ' Finds the FieldN just added through Root's last child, the Fields node, so that
                ' the following elements are appended inside it as an XmlElement.
                objElement = CType(objRoot.ChildNodes.Item(objRoot.ChildNodes.Count - 1).SelectSingleNode("Field" & CStr(iFieldID)), System.Xml.XmlElement)

                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "FieldType", "")
                objNodeParent.InnerText = "TEXT BOX"
                objElement.AppendChild(objNodeParent)

                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "DocFieldID", "")
                ' The text box Tag is the document field id that DisplayControlsForICS stored.
                ' LoadControlsFromXML matches on it to refill the box.
                objNodeParent.InnerText = CStr(CType(txtField(lCurrentControl).Tag, String))
                objElement.AppendChild(objNodeParent)

                ' Get field value TEXT BOX
                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Value", "")
                objNodeParent.InnerText = txtField(lCurrentControl).Text
                objElement.AppendChild(objNodeParent)

                ' Create field Description (Document Field Name)
                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Description", "")
                ' The Description is taken from the label whose Tag matches the field. If no label
                ' matches, no Description element is written.
                For iNumControls = 1 To lblField.UBound
                    If lblField(iNumControls).Tag = txtField(lCurrentControl).Tag Then
                        objNodeParent.InnerText = lblField(iNumControls).Text
                        objElement.AppendChild(objNodeParent)
                        iNumControls = iNumControls + 1
                    End If
                Next

            End If
        Next

        ' Use unique identifiers for pick lists
        For lCurrentControl = 1 To cboPickList.UBound
            ' Only pick lists with a selection and the general pick-list index type are saved
            ' here. The special index types are written by the next loop.
            If cboPickList.Item(lCurrentControl).ListIndex > -1 Then
                If cboPickList.Item(lCurrentControl).TagVariant = ngPickListDTGuid Then
                    iFieldID = iFieldID + 1
                    objElement = objRoot.SelectSingleNode("Fields")
                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Field" & CStr(iFieldID), "")
                    objElement.AppendChild(objNodeParent)

                    'set to child node of document  
                    objElement = CType(objRoot.ChildNodes.Item(objRoot.ChildNodes.Count - 1).SelectSingleNode("Field" & CStr(iFieldID)), System.Xml.XmlElement)

                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "FieldType", "")
                    objNodeParent.InnerText = "PICKLIST"
                    objElement.AppendChild(objNodeParent)

                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "DocFieldID", "")
                    ' DocFieldID is the combo's Tag and Value is the displayed text. On load, the
                    ' general pick lists are matched back by Tag and then by item text.
                    objNodeParent.InnerText = CStr(cboPickList.Item(lCurrentControl).Tag)
                    objElement.AppendChild(objNodeParent)

                    ' Get field value
                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Value", "")
                    objNodeParent.InnerText = cboPickList.Item(lCurrentControl).Text
                    objElement.AppendChild(objNodeParent)

                    ' Create field Description (Document Field Name)
                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Description", "")
                    For iNumControls = 1 To lblField.UBound
                        If lblField(iNumControls).Tag = cboPickList.Item(lCurrentControl).Tag Then
                            objNodeParent.InnerText = lblField(iNumControls).Text
                            objElement.AppendChild(objNodeParent)
                            iNumControls = iNumControls + 1
                        End If
                    Next iNumControls
                End If
            End If
        Next
        ' Get scanned by, filed by and rendering provider fields
        For lCurrentControl = 1 To cboPickList.UBound
            ' Second pass over the pick lists, for scanned by, filed by and rendering provider.
            ' These save the value from MMGetCurrentComboValue column 1 instead of the shown text,
            ' and LoadControlsFromXML looks them up by that value.
            If cboPickList.Item(lCurrentControl).ListIndex > -1 Then
                'Make sure a selection was made
                If cboPickList.Item(lCurrentControl).TagVariant = ngScannedByGuid Or cboPickList.Item(lCurrentControl).TagVariant = ngFiledByGuid Then
                    iFieldID = iFieldID + 1
                    objElement = objRoot.SelectSingleNode("Fields")
                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Field" & CStr(iFieldID), "")
                    objElement.AppendChild(objNodeParent)

                    'set to child node of document
                    objElement = CType(objRoot.ChildNodes.Item(objRoot.ChildNodes.Count - 1).SelectSingleNode("Field" & CStr(iFieldID)), System.Xml.XmlElement)

                    ' Get field type (Pick List name)
                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "FieldType", "")
                    If cboPickList.Item(lCurrentControl).TagVariant = ngScannedByGuid Then
                        objNodeParent.InnerText = "SCANNED BY"
                    Else
                        objNodeParent.InnerText = "FILED BY"
                    End If
                    objElement.AppendChild(objNodeParent)

                    ' Get doc field id
                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "DocFieldID", "")
                    ' DocFieldID is the index type constant itself, not the control Tag. This is
                    ' what LoadControlsFromXML's Select Case recognises to pick the value-based
                    ' match.
                    If cboPickList.Item(lCurrentControl).TagVariant = ngScannedByGuid Then
                        objNodeParent.InnerText = ngScannedByGuid
                    Else
                        objNodeParent.InnerText = ngFiledByGuid
                    End If
                    objElement.AppendChild(objNodeParent)

                    ' Get field value
                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Value", "")
                    sFieldValue = CStr(gcMisc.MMGetCurrentComboValue(cboPickList.Item(lCurrentControl), 1, cboPickList.Item(lCurrentControl).ListIndex))
                    objNodeParent.InnerText = sFieldValue
                    objElement.AppendChild(objNodeParent)

                    ' Create Description (Document Field Name)
                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Description", "")
                    If cboPickList.Item(lCurrentControl).TagVariant = ngScannedByGuid Then
                        objNodeParent.InnerText = "Scanned By"
                    Else
                        objNodeParent.InnerText = "Filed By"
                    End If
                    objElement.AppendChild(objNodeParent)

                    ' Extra element holding the shown name. It is the fifth child; only children 1
                    ' and 2 are read back for pick lists.
                    objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Name", "")
                    objNodeParent.InnerText = cboPickList.Item(lCurrentControl).Text
                    objElement.AppendChild(objNodeParent)
                ElseIf cboPickList.Item(lCurrentControl).TagVariant = ngRenderingDTGuid Then
                    If cboPickList.Item(lCurrentControl).ListIndex > -1 Then
                        iFieldID = iFieldID + 1
                        objElement = objRoot.SelectSingleNode("Fields")
                        objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Field" & CStr(iFieldID), "")
                        objElement.AppendChild(objNodeParent)

                        'set to child node of document
                        objElement = CType(objRoot.ChildNodes.Item(objRoot.ChildNodes.Count - 1).SelectSingleNode("Field" & CStr(iFieldID)), System.Xml.XmlElement)

                        ' Get field type (Pick List name)
                        objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "FieldType", "")
                        objNodeParent.InnerText = "RENDERING PROVIDER"
                        objElement.AppendChild(objNodeParent)

                        ' Get doc field id
                        objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "DocFieldID", "")
                        objNodeParent.InnerText = ngRenderingDTGuid
                        objElement.AppendChild(objNodeParent)

                        ' Get field value
                        objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Value", "")
                        sValue = CStr(gcMisc.MMGetCurrentComboValue(cboPickList.Item(lCurrentControl), 1, cboPickList.Item(lCurrentControl).ListIndex))
                        objNodeParent.InnerText = sValue
                        objElement.AppendChild(objNodeParent)

                        ' Create field Description (Document Field Name)
                        objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Description", "")
                        objNodeParent.InnerText = "Rendering Provider"
                        objElement.AppendChild(objNodeParent)
                        iNumControls = iNumControls + 1
                    End If
                End If
            End If
        Next lCurrentControl
        ' Get payer name
        If txtPayer.Text <> vbNullString Then
            iFieldID = iFieldID + 1
            objElement = objRoot.SelectSingleNode("Fields")
            objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Field" & CStr(iFieldID), "")
            objElement.AppendChild(objNodeParent)

            'set to child node of document
            objElement = CType(objRoot.ChildNodes.Item(objRoot.ChildNodes.Count - 1).SelectSingleNode("Field" & CStr(iFieldID)), System.Xml.XmlElement)

            ' Get field type
            objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "FieldType", "")
            objNodeParent.InnerText = "PAYER"
            objElement.AppendChild(objNodeParent)

            ' Get payer guid id
            objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "DocFieldID", "")
            objNodeParent.InnerText = "3124AF79-18A6-452E-8372-9DC1B2BE1875"
            objElement.AppendChild(objNodeParent)

            ' Get field value
            objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Value", "")
            objNodeParent.InnerText = txtPayer.Text
            objElement.AppendChild(objNodeParent)

            ' Create field Description (Document Field Name)
            objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Description", "")
            objNodeParent.InnerText = "Payer Name"
            objElement.AppendChild(objNodeParent)
            iNumControls = iNumControls + 1
        End If

        ' Get Date Criteria
        For lCurrentControl = 1 To cboDate.UBound
            ' A row with a filter chosen but a begin box still showing the empty mask is treated
            ' as unfinished and skipped. Rows with no filter are skipped because neither branch
            ' applies.
            If (cboDate.Item(lCurrentControl).ListIndex > -1 AndAlso txtBeginning.Item(lCurrentControl).Text = "__/__/____") Then
                'Do nothing, user is creating a partial, incomplete search field row
            ElseIf cboDate.Item(lCurrentControl).ListIndex > -1 Then

                ' A begin date later than the thru date is swapped in the boxes themselves, so the
                ' form also shows the corrected order. After that, an empty thru box takes the
                ' begin date, giving a single-day range.
                If gcODBC.DBFormat(txtBeginning.Item(lCurrentControl).Text, GalraNo.Epm.Components.Odbc.TransTypeFormat.ngDate, False) > gcODBC.DBFormat(txtThru.Item(lCurrentControl).Text, GalraNo.Epm.Components.Odbc.TransTypeFormat.ngDate, False) Then
                    Dim sTempDate As String
                    sTempDate = txtBeginning.Item(lCurrentControl).Text
                    txtBeginning.Item(lCurrentControl).Text = txtThru.Item(lCurrentControl).Text
                    txtThru.Item(lCurrentControl).Text = sTempDate
                End If
                If txtThru.Item(lCurrentControl).Text = "__/__/____" Then
                    txtThru.Item(lCurrentControl).Text = txtBeginning.Item(lCurrentControl).Text
                End If

                iFieldID = iFieldID + 1
                objElement = objRoot.SelectSingleNode("Fields")
                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Field" & CStr(iFieldID), "")
                objElement.AppendChild(objNodeParent)
                objElement = CType(objRoot.ChildNodes.Item(objRoot.ChildNodes.Count - 1).SelectSingleNode("Field" & CStr(iFieldID)), System.Xml.XmlElement)

                'get field type
                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "FieldType", "")
                objNodeParent.InnerText = "DATE"
                objElement.AppendChild(objNodeParent)

                'get field guid
                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "DocFieldID", "")
                objNodeParent.InnerText = CStr(CType(cboDate.Item(lCurrentControl).Tag, String))
                objElement.AppendChild(objNodeParent)

                ' Get field value
                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Value", "")
                ' Value holds the filter's display text, which LoadControlsFromXML matches against
                ' the combo's item text.
                objNodeParent.InnerText = cboDate.Item(lCurrentControl).Text
                objElement.AppendChild(objNodeParent)

                'get begin date
                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "BeginDate", "")
                ' Begin and end dates are stored as yyyymmdd text. LoadControlsFromXML converts
                ' them back with the 0000/00/00 mask followed by MM/DD/YYYY.
                objNodeParent.InnerText = Microsoft.VisualBasic.Compatibility.VB6.Format(CStr(txtBeginning.Item(lCurrentControl).Text), "yyyymmdd")
                objElement.AppendChild(objNodeParent)

                'get end date
                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "EndDate", "")
                objNodeParent.InnerText = Microsoft.VisualBasic.Compatibility.VB6.Format(CStr(txtThru.Item(lCurrentControl).Text), "yyyymmdd")
                objElement.AppendChild(objNodeParent)

                ' Create field Description (Document Field Name)
                objNodeParent = objXMLDoc.CreateNode(System.Xml.XmlNodeType.Element, "Description", "")
                For iNumControls = 1 To lblField.UBound
                    If lblField(iNumControls).Tag = cboDate.Item(lCurrentControl).Tag Then
                        objNodeParent.InnerText = lblField(iNumControls).Text
                        objElement.AppendChild(objNodeParent)
                        iNumControls = iNumControls + 1
                    End If
                Next
            End If
        Next

        'Note: If Payer ID just need GUID
        'If Scanned by, Filed By just need GUID

        objRoot = Nothing
        objNodeParent = Nothing
        ' The whole document, not just Fields, becomes the new setting.
        gsCustomChartXML = objXMLDoc.InnerXml
ExitProc:

        objXMLDoc = Nothing
        objRoot = Nothing
        objElement = Nothing
        objNodeParent = Nothing

        Exit Sub
' The error is reported and execution continues at ExitProc, so the caller sees a normal return
' and the old setting stays in place.
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "StoreAdvancedSearchSettingsError")
        GoTo ExitProc

    End Sub

    ''' <summary>
    ''' Cancels every close, whether from the caption button or from cmdCancel, and hides the form
    ''' instead, so the instance and its properties remain usable. The payer helper reference and
    ''' the payer text are cleared at the same time.
    ''' </summary>
    Private Sub frmAdvancedSearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        mcPayerSearch = Nothing
        txtPayer.Text = Nothing
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Runs on the first show, or is called directly by Go in silent mode. mbDirty is cleared
    ''' before the layout, so events fired while controls are built and restored can still set it.
    ''' The order matters: defaults, centring, images and date limits come first, then
    ''' DisplayControls creates the rows and restores saved values.
    ''' </summary>
    Private Sub frmAdvancedSearch_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        mbDirty = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        gcMisc.SetFormDefaults(Me, True)
        SetTabOrder()
        mbLoading = True

        If geSource = GalraNo.Epm.Components.Misc.SourceApplication.ngSourceCustomChart Then
        
        End If

        ' Center Form
        CenterForm()

        ' Init form elements
        FormUseObjects()

        'Initialize the controls
        DisplayControls()

        mbLoading = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Sizes the form to end 600 twips below cmdOK and centres it on the primary screen. The work
    ''' is done in twips and converted back to pixels. At 15 twips per pixel, cmdOK at Top 300 px
    ''' with Height 25 px gives 4500 + 375 + 600 = 5475 twips, or 365 px tall.
    ''' </summary>
    Private Sub CenterForm()
        Me.Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(cmdOK.Top) + Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(cmdOK.Height) + 600))
        Dim lTop As Integer = CInt(((Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY((Me.Height))) \ 2)
        Dim lLeft As Short = (Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX((Me.Width))) \ 2
        ' Only X and Y are applied; because of the BoundsSpecified flags, the zero width and
        ' height are ignored.
        Me.SetBounds(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(lLeft), Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(lTop), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
    End Sub

    Private Sub FormUseObjects()

        On Error GoTo ErrorHandler

        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgAdvanced, "ADVANCEDSEARCH")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(CType(cmdOK, System.Object), "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(CType(cmdCancel, System.Object), "")
        ' The form icon is made from the image just loaded. The handle is cloned into an owned
        ' Icon and then released with DestroyIcon.
        Dim hIcon As IntPtr = CType(imgAdvanced.Image, System.Drawing.Bitmap).GetHicon
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)
        ' The date pickers accept only years 1900 through 2050. The limits are set on element 0 of
        ' each date array.
        With txtBeginning.Item(0)
            .MinDate = CDate("1/1/1900")
            .MaxDate = CDate("12/31/2050")
        End With
        With txtThru.Item(0)
            .MinDate = CDate("1/1/1900")
            .MaxDate = CDate("12/31/2050")
        End With

        FormatForm()

ExitProc:
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "FormUseObjects")
        GoTo ExitProc
    End Sub

    Private Sub FormatForm()

    End Sub

    ''' <summary>
    ''' Entry point for callers once Fields is set. If Fields was never set, UBound(masFields)
    ''' raises an error, which the handler reports as an undimensioned field array. In silent mode,
    ''' Load and the OK click run directly with no window shown. Otherwise the form is shown
    ''' modally, and control returns here once it hides.
    ''' </summary>
    Public Sub Go()

        On Error GoTo ErrorHandler

        'ok to launch there needs to be two dimensions

        If UBound(masFields, 1) < 0 Then

        End If
        If gbCustomChartSilentMode = True Then
            Call Me.frmAdvancedSearch_Load(Me, New System.EventArgs())
            Call Me.cmdOK_Click(cmdOK, New System.EventArgs())
        Else
            ShowDialog()
        End If


ExitProc:
        Exit Sub
ErrorHandler:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "Field Array not dimensioned: GoExit")
        GoTo ExitProc
    End Sub
    ''' <summary>
    ''' Builds the field rows and then restores saved values, but only for the custom-chart source.
    ''' LoadControlsFromXML must run after DisplayControlsForICS because it finds controls by the
    ''' Tag and TagVariant set there. The help panel is filled last in every case.
    ''' </summary>
    Private Sub DisplayControls()

        On Error GoTo ErrorHandler

        If geSource = GalraNo.Epm.Components.Misc.SourceApplication.ngSourceCustomChart Then
            DisplayControlsForICS()
        End If
        If geSource = GalraNo.Epm.Components.Misc.SourceApplication.ngSourceCustomChart And gbUseCustomChartXML Then
            LoadControlsFromXML()
        End If

        With ctlHelp
            .Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.HelpMode.InitForm
            .Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.HelpMode.AddTitle
            .TitleText = "Advanced Search Criteria Notes:"
            .HelpText = "When using multiple search fields on this form, each value must be true to find results."
            .Go()
        End With

ExitProc:
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DisplayControls")
        GoTo ExitProc
    End Sub
    ''' <summary>
    ''' Restores control values from gsCustomChartXML. For each FieldN element, child 1 (DocFieldID)
    ''' selects the control and child 2 (Value) gives the value. Controls are tried in this order:
    ''' text boxes by Tag, then pick lists, then payer, then date combos. bFound stops the search at
    ''' the first match. An empty setting restores nothing.
    ''' </summary>
    Private Sub LoadControlsFromXML()
        Dim bFound As Boolean
        Dim lCurrentControl As Short
        Dim objParentNode As System.Xml.XmlNode
        Dim objChildNode As System.Xml.XmlNode
        Dim objElement As System.Xml.XmlElement

        Dim objXMLDoc As New System.Xml.XmlDocument
        Dim objRoot As System.Xml.XmlElement
        Dim objNodeParent As System.Xml.XmlNode
        Dim objNodeList As System.Xml.XmlNodeList
        Dim iListIndex As Short
        Dim sTagValue As String
        On Error GoTo ErrorHandler

        If gsCustomChartXML = vbNullString Then Exit Sub
        objXMLDoc.LoadXml(gsCustomChartXML)

        objNodeList = objXMLDoc.GetElementsByTagName("Fields")

        'Loop through field items
        'Display the controls for each search field
        Dim xmlEnumerator As System.Collections.IEnumerator = objNodeList.GetEnumerator
        While xmlEnumerator.MoveNext
            objParentNode = CType(xmlEnumerator.Current, System.Xml.XmlNode)
            Dim xmlEnumerator2 As System.Collections.IEnumerator = objParentNode.ChildNodes.GetEnumerator
            While xmlEnumerator2.MoveNext
                objChildNode = CType(xmlEnumerator2.Current, System.Xml.XmlNode)
                bFound = False
                ' Get controls
                For lCurrentControl = 1 To txtField.UBound
                    ' The first text box whose Tag equals the saved id receives the saved value.
                    If objChildNode.ChildNodes.Item(1).InnerText = txtField(lCurrentControl).Tag Then
                        txtField(lCurrentControl).Text = CStr(objChildNode.ChildNodes.Item(2).InnerText)
                        bFound = True
                        Exit For
                    End If
                Next lCurrentControl
                ' If field is NOT a text control then test pick lists
                If Not bFound Then
                    For lCurrentControl = 1 To cboPickList.UBound
                        ' Scanned by, rendering provider and filed by lists hold ids, so each
                        ' row's column-1 value is compared with the saved value. Every other pick
                        ' list is matched by its visible item text.
                        Select Case objChildNode.ChildNodes.Item(1).InnerText
                            Case ngScannedByGuid, ngRenderingDTGuid, ngFiledByGuid
                                ' For these fields the saved DocFieldID is the index type id,
                                ' which matches the combo's TagVariant rather than its Tag.
                                If cboPickList.Item(lCurrentControl).TagVariant = CStr(objChildNode.ChildNodes.Item(1).InnerText) Then
                                    For iListIndex = 0 To cboPickList.Item(lCurrentControl).ListCount - 1
                                        sTagValue = gcMisc.MMGetCurrentComboValue(cboPickList.Item(lCurrentControl), 1, iListIndex)
                                        If sTagValue = CStr(objChildNode.ChildNodes.Item(2).InnerText) Then
                                            cboPickList.Item(lCurrentControl).ListIndex = iListIndex
                                            bFound = True
                                            Exit For
                                        End If
                                    Next iListIndex
                                End If
                            Case Else
                                ' General pick lists are found through the document field id kept
                                ' in their Tag.
                                If objChildNode.ChildNodes.Item(1).InnerText = cboPickList.Item(lCurrentControl).Tag Then
                                    For iListIndex = 0 To cboPickList.Item(lCurrentControl).ListCount - 1
                                        If cboPickList.Item(lCurrentControl).ListItems.Item(iListIndex).Text = CStr(objChildNode.ChildNodes.Item(2).InnerText) Then
                                            cboPickList.Item(lCurrentControl).ListIndex = iListIndex
                                            bFound = True
                                            Exit For
                                        End If
                                    Next iListIndex
                                End If
                        End Select
                    Next lCurrentControl
                End If
                If Not bFound Then
                    ' The payer is checked only after the text boxes and pick lists have failed to
                    ' match the id.
                    If CStr(objChildNode.ChildNodes.Item(1).InnerText) = ngPayerNameDTGuid Then
                        txtPayer.Text = CStr(objChildNode.ChildNodes.Item(2).InnerText)
                        bFound = True
                    End If
                End If
                ' If field is NOT a text control then test date pick list
                If Not bFound Then
                    For lCurrentControl = 1 To cboDate.UBound
                        ' Date combos are found by Tag, then the filter item is found by its text.
                        If objChildNode.ChildNodes.Item(1).InnerText = cboDate.Item(lCurrentControl).Tag Then
                            For iListIndex = 0 To cboDate.Item(lCurrentControl).ListCount - 1
                                If cboDate.Item(lCurrentControl).ListItems.Item(iListIndex).Text = CStr(objChildNode.ChildNodes.Item(2).InnerText) Then
                                    cboDate.Item(lCurrentControl).ListIndex = iListIndex
                                    ' Only the "Custom Date" filter restores the saved range.
                                    ' Children 3 and 4 hold yyyymmdd text, which the 0000/00/00
                                    ' mask turns into yyyy/mm/dd before it is reformatted as
                                    ' MM/DD/YYYY for the boxes.
                                    If cboDate.Item(lCurrentControl).ListItems.Item(iListIndex).Text = "Custom Date" Then
                                        txtBeginning.Item(lCurrentControl).Text = Microsoft.VisualBasic.Compatibility.VB6.Format(CStr(Microsoft.VisualBasic.Compatibility.VB6.Format(CStr(objChildNode.ChildNodes.Item(3).InnerText), "0000/00/00")), "MM/DD/YYYY")
                                        txtThru.Item(lCurrentControl).Text = Microsoft.VisualBasic.Compatibility.VB6.Format(CStr(Microsoft.VisualBasic.Compatibility.VB6.Format(CStr(objChildNode.ChildNodes.Item(4).InnerText), "0000/00/00")), "MM/DD/YYYY")
                                    End If
                                    bFound = True
                                    ' Runs the click handler as a user click would:
                                    ' NGSyncDateCombo updates the boxes for the chosen filter, and
                                    ' mbDirty can be set.
                                    cboDate_ClickEvent(cboDate.Item(lCurrentControl), New System.EventArgs())
                                    Exit For
                                End If
                            Next iListIndex

                        End If
                    Next lCurrentControl
                End If
            End While
            ' Enumerators that implement IDisposable are disposed once their loop ends.
            If TypeOf xmlEnumerator2 Is IDisposable Then
                CType(xmlEnumerator2, IDisposable).Dispose()
            End If
            objChildNode = Nothing
        End While
        If TypeOf xmlEnumerator Is IDisposable Then
            CType(xmlEnumerator, IDisposable).Dispose()
        End If
        objParentNode = Nothing
ExitProc:
        objXMLDoc = Nothing
        objRoot = Nothing
        objElement = Nothing
        objNodeParent = Nothing
        objNodeList = Nothing
        objParentNode = Nothing
        objChildNode = Nothing

        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadControlsFromXMLError")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Puts oChild on the same row, iSpace pixels to the right of oParent. For example, a parent
    ''' with Left 8 and Width 100 and a space of 3 gives a child Left of 111. The parameters are
    ''' Object with Option Strict Off, so any control with Top, Left and Width can be passed.
    ''' </summary>
    Private Sub PlaceBesideControl(ByRef oParent As Object, ByRef oChild As Object, Optional ByVal iSpace As Short = 5)
        On Error GoTo ErrorHandler
        oChild.Top = oParent.Top

        oChild.Left = oParent.Left + oParent.Width + iSpace

ExitProc:
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "PlaceBesideControl")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Starts a new row iSpace pixels (default 5) below oParent, at the same Left, and records the
    ''' child's bottom plus 5 in mlMaxControlTop. For example, a parent with Top 40 and Height 21
    ''' gives a child Top of 66.
    ''' </summary>
    Private Sub PlaceBelowControl(ByRef oParent As Object, ByRef oChild As Object, Optional ByVal iSpace As Short = 5)
        On Error GoTo ErrorHandler

        oChild.Top = oParent.Top + oParent.Height + iSpace
        oChild.Left = oParent.Left
        mlMaxControlTop = oChild.Top + oChild.Height + 5.0


ExitProc:
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "PlaceBelowControl")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Removes every created control from index 1 upward, or with bValuesOnly only blanks their
    ''' values and selections. Labels are kept in values-only mode, and element 0 of each array is
    ''' never touched. The combo arrays are walked from UBound downward.
    ''' </summary>
    Private Sub UnloadControls(Optional ByRef bValuesOnly As Boolean = False)
        Dim lCurrentControl As Short

        On Error GoTo ErrorHandler

        For lCurrentControl = 1 To txtField.UBound
            If Not bValuesOnly Then
                txtField.Unload(lCurrentControl)
            Else
                txtField(lCurrentControl).Text = vbNullString
            End If
        Next lCurrentControl
        For lCurrentControl = 1 To txtBeginning.UBound
            If Not bValuesOnly Then
                txtBeginning.Unload(lCurrentControl)
            Else
                txtBeginning.Item(lCurrentControl).Text = vbNullString
            End If
        Next lCurrentControl
        For lCurrentControl = 1 To txtThru.UBound
            If Not bValuesOnly Then
                txtThru.Unload(lCurrentControl)
            Else
                txtThru.Item(lCurrentControl).Text = vbNullString
            End If
        Next lCurrentControl
        For lCurrentControl = cboDate.UBound To 1 Step -1
            If Not bValuesOnly Then
                cboDate.Unload(lCurrentControl)
            Else
                cboDate.Item(lCurrentControl).Text = vbNullString
            End If
        Next lCurrentControl
        For lCurrentControl = 1 To lblField.UBound
            If Not bValuesOnly Then
                lblField.Unload(lCurrentControl)
            End If
        Next lCurrentControl
        For lCurrentControl = 1 To lblBeginDate.UBound
            If Not bValuesOnly Then
                lblBeginDate.Unload(lCurrentControl)
            End If
        Next lCurrentControl
        For lCurrentControl = 1 To lblEndDate.UBound
            If Not bValuesOnly Then
                lblEndDate.Unload(lCurrentControl)
            End If
        Next lCurrentControl
        For lCurrentControl = cboPickList.UBound To 1 Step -1
            ' The selection is cleared before the unload. In values-only mode, clearing it is the
            ' only change made to pick lists.
            cboPickList.Item(lCurrentControl).ListIndex = -1
            If Not bValuesOnly Then
                cboPickList.Unload(lCurrentControl)
            End If
        Next lCurrentControl
        For lCurrentControl = cboDate.UBound To 1 Step -1
            cboDate.Item(lCurrentControl).ListIndex = -1
            If Not bValuesOnly Then
                cboDate.Unload(lCurrentControl)
            End If
        Next lCurrentControl
ExitProc:
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UnloadControls")
        GoTo ExitProc
    End Sub
    ''' <summary>
    ''' Loads array element lCurrentIndex of the kind named by sType, unloading any element already
    ''' at that index first, and makes it visible. "Date" creates a whole row: the combo, the begin
    ''' and thru boxes and their two labels, with the combo filled by MMLoadDateCombo and left
    ''' unselected. "Payer Name" loads nothing and runs InitSearch on the fixed payer controls.
    ''' Every kind except "Label", including an unknown name, becomes msLastControlSpot and adds one
    ''' to miControlCount.
    ''' </summary>
    Private Sub CreateControl_Renamed(ByRef sType As String, ByRef lCurrentIndex As Integer)
        On Error GoTo ErrorHandler

        Select Case sType
            Case "Pick list"
                If cboPickList.UBound >= lCurrentIndex Then cboPickList.Unload(lCurrentIndex)
                cboPickList.Load(lCurrentIndex)
                cboPickList.Item(lCurrentIndex).Visible = True
            Case "Date"
                If cboDate.UBound >= lCurrentIndex Then cboDate.Unload(lCurrentIndex)
                cboDate.Load(lCurrentIndex)
                cboDate.Item(lCurrentIndex).Visible = True
                If txtBeginning.UBound >= lCurrentIndex Then txtBeginning.Unload(lCurrentIndex)
                txtBeginning.Load(lCurrentIndex)
                txtBeginning.Item(lCurrentIndex).Visible = True
                If txtThru.UBound >= lCurrentIndex Then txtThru.Unload(lCurrentIndex)
                txtThru.Load(lCurrentIndex)
                txtThru.Item(lCurrentIndex).Visible = True
                If lblBeginDate.UBound >= lCurrentIndex Then lblBeginDate.Unload(CShort(lCurrentIndex))
                lblBeginDate.Load(CShort(lCurrentIndex))
                lblBeginDate.Item(lCurrentIndex).Visible = True
                lblBeginDate.Item(lCurrentIndex).ForeColor = System.Drawing.Color.Black
                lblBeginDate.Item(lCurrentIndex).Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeBold(lblBeginDate.Item(lCurrentIndex).Font, False)

                If lblEndDate.UBound >= lCurrentIndex Then lblEndDate.Unload(CShort(lCurrentIndex))
                lblEndDate.Load(CShort(lCurrentIndex))
                lblEndDate.Item(lCurrentIndex).Visible = True
                lblEndDate.Item(lCurrentIndex).ForeColor = System.Drawing.Color.Black
                lblEndDate.Item(lCurrentIndex).Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeBold(lblEndDate.Item(lCurrentIndex).Font, False)
                gcMisc.MMLoadDateCombo(cboDate.Item(lCurrentIndex), -1)
                cboDate.Item(lCurrentIndex).ListIndex = -1
                cboDate.Item(lCurrentIndex).Text = vbNullString
            Case "Label"
                If lblField.UBound >= lCurrentIndex Then lblField.Unload(CShort(lCurrentIndex))
                lblField.Load(CShort(lCurrentIndex))
                lblField.Item(lCurrentIndex).Visible = True
                lblField.Item(lCurrentIndex).ForeColor = System.Drawing.Color.Black
                lblField.Item(lCurrentIndex).Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeBold(lblField.Item(lCurrentIndex).Font, False)

            Case "TextBox"
                If txtField.UBound >= lCurrentIndex Then txtField.Unload(CShort(lCurrentIndex))
                txtField.Load(CShort(lCurrentIndex))
                txtField.Item(lCurrentIndex).Visible = True
            Case "Payer Name"
                InitSearch()
        End Select

        ' Only set label if it is not a label
        If sType <> "Label" Then
            msLastControlSpot = sType
            miControlCount = miControlCount + 1
        End If

ExitProc:
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CreateControl")
        GoTo ExitProc
    End Sub
    Private Sub Scroll_Renamed(ByRef iIndex As Short, ByRef sType As String)
        ' Topic: Scroll control into view
        ' Parameter: Passed Control Index and Control Type
        ' Purpose: Scroll control into view that is currently located outside the
        '           range of the Panel Container

        Dim iHeight As Object = (lblField.Item(0).Height + 5.0)
        ' iHeight is one label height plus 5. A control is scrolled into view when Top + 5 +
        ' Height + iHeight reaches the panel height. For example, Top 300, Height 21 and a label
        ' height of 13 give 300 + 5 + 21 + 18 = 344, which triggers a scroll when the panel is 344
        ' px tall or less. Date rows are tested on their thru box.
        Select Case sType
            Case "TEXT" ' Text control
                ' If bottom of control is outside the container move control
                If (txtField.Item(iIndex).Top + 5.0 + txtField.Item(iIndex).Height + iHeight >= scrollSearch.Height) Then
                    scrollSearch.ScrollControlIntoView(txtField.Item(iIndex))
                End If
            Case "COMBO" ' Combo control
                ' If bottom of control is outside the container move control
                If (cboPickList.Item(iIndex).Top + 5.0 + cboPickList.Item(iIndex).Height + iHeight >= scrollSearch.Height) Then
                    scrollSearch.ScrollControlIntoView(cboPickList.Item(iIndex))
                End If
            Case "DATE" ' Date control
                ' If bottom of control is outside the container move control
                If (txtThru.Item(iIndex).Top + 5.0 + txtThru.Item(iIndex).Height + iHeight >= scrollSearch.Height) Then
                    scrollSearch.ScrollControlIntoView(txtThru.Item(iIndex))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Lays out one row per non-empty masFields entry: a label on the left, then an input chosen by
    ''' the entry's type part. "Pick List" or "Rendering Provider" gives a combo, "Payer Name" gives
    ''' the single payer box, "Date" gives a date row, and anything else gives a text box. The first
    ''' label is placed absolutely; each later label goes under the previous row's input. Tab
    ''' indexes follow creation order through iFieldID.
    ''' </summary>
    Private Sub DisplayControlsForICS()
        Dim iField As Short
        Dim iNumControls As Short
        Dim iFieldID As Short
        Dim iError As Short
        Dim lCurrentIndex As Integer
        Dim bTagFound As Boolean

        On Error GoTo ErrorHandler

        Dim asCurrentRows(,) As String = Nothing

        ' Initialize variables
        mctlFirstControl = Nothing

        ' Initialize controls
        UnloadControls()

        ' The OCR free-text flag is read before the layout because it decides which OCR text row
        ' is hidden below. If no row comes back, the flag stays False.
        mbOCRFreeTextEnabled = False
        With mcTrans
            .Init()
            .Trans = "Select"
            .Columns = "ocr_free_text_search_ind"
            .Table = "sys_info"
        End With
        ' lCurrentIndex receives a count from DBLoadArray here and is tested above zero before
        ' element (1, 1) is read. It is reused for control indexes afterwards.
        iError = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asCurrentRows, iNumControls, lCurrentIndex, Nothing))
        If lCurrentIndex > 0 Then
            mbOCRFreeTextEnabled = IIf(asCurrentRows(1, 1) = "Y", True, False)
        End If

        ' Start on textbox loop
        For iField = 0 To UBound(masFields, 1) ' Get each control from masFields
            ' Make sure that something is in there. It will be bypassed if Null
            If masFields(iField) <> vbNullString Then
                ' Create a label control
                lCurrentIndex = lblField.UBound + 1
                ' Labels are loaded at the next free index, so they are numbered 1, 2, 3 in field
                ' order.
                CreateControl_Renamed("Label", lCurrentIndex)

                ' Set location
                If lCurrentIndex = 1 Then
                    With lblField.Item(lCurrentIndex)
                        ' The first row starts 120 twips from the top and left, which is 8 pixels
                        ' at 15 twips per pixel.
                        .Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(120))
                        .Left = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(120))
                        .Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(1500))
                        .Tag = gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngDocFieldID, 0)
                        .Text = gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngDescription, 0)
                        .Visible = True
                    End With
                Else
                    ' Place control beside or below the last control
                    Select Case msLastControlSpot
                        ' A later label goes under the input that ended the previous row. If the
                        ' previous row was payer, the payer button is also moved to 35 twips below
                        ' the payer box top.
                        Case "TextBox"
                            PlaceBelowControl(txtField.Item(txtField.UBound), lblField.Item(lCurrentIndex))
                        Case "Pick list"
                            PlaceBelowControl(cboPickList.Item(cboPickList.UBound), lblField.Item(lCurrentIndex))
                        Case "Date"
                            PlaceBelowControl(cboDate.Item(cboDate.UBound), lblField.Item(lCurrentIndex))
                        Case "Payer Name"
                            PlaceBelowControl(txtPayer, lblField.Item(lCurrentIndex))
                            ' Set command button below text box
                            cmdPayer.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY((Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(txtPayer.Top) + 35)))
                    End Select
                End If
                'Set field second property since first label control width has been set to custom
                With lblField.Item(lCurrentIndex)
                    ' Applied to every label, including the first, so all rows share the same
                    ' width, left edge, text and Tag. The Tag is what StoreAdvancedSearchSettings
                    ' matches on to find descriptions.
                    .Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(1500))
                    .Left = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(120))
                    .Text = gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngDescription, 0)
                    .Visible = True
                    .Tag = gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngDocFieldID, 0)
                End With
                lblField.Item(lCurrentIndex).Text = gcMisc.ClipText(lblField.Item(lCurrentIndex).Text, lblField.Item(lCurrentIndex))

                ' If Type is Pick List, create a combo control
                If gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngType, 0) = "Pick List" Or gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngType, 0) = "Rendering Provider" Then
                    lCurrentIndex = cboPickList.UBound + 1
                    CreateControl_Renamed("Pick list", lCurrentIndex)

                    ' Set combo control display fields
                    With cboPickList.Item(lCurrentIndex)
                        ' Set combo location and size
                        .Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(2000))
                        .Clear()
                        .Tag = gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngDocFieldID, 0)
                        .TagVariant = gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngIndexTypeID, 0)

                        ' TabIndex follows creation order. For example, a first pick list gets 0,
                        ' and a following date row takes 1, 2 and 3 for its combo, begin box and
                        ' thru box.
                        .TabIndex = iFieldID
                        iFieldID = iFieldID + 1
                        .DropDownList = Windows.Forms.ComboBoxStyle.DropDownList
                        .BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                        .TabStop = True
                        ' Selects the list source by index type. General pick lists read
                        ' pick_list_mstr rows for this field's doc_field_id; rendering provider
                        ' goes through DBSetMaxLengths with a code list file; scanned by and filed
                        ' by both load the user list. Any other index type leaves the combo empty.
                        Select Case gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngIndexTypeID, 0)
                            Case ngPickListDTGuid
                                ' If document type then get document types from doc_type_mstr
                                With mcTrans
                                    .Init()
                                    .Trans = "select"
                                    .Table = "pick_list_mstr"
                                    .Columns = "description,pick_list_id"
                                    ' The combo Tag, set just above from the document field id,
                                    ' filters the pick list rows.
                                    .Where = " where doc_field_id='" & cboPickList.Item(lCurrentIndex).Tag & "'"
                                End With
                                iError = gcMisc.Process(gcODBC.DBTransMulti(cboPickList.Item(lCurrentIndex), mcTrans, miNumCols, mlNumRows))

                                'Populate from rendering provider sql
                            Case ngRenderingDTGuid
                                With mcTrans
                                    .Init()
                                    .Table = "provider_mstr"
                                    .Columns = "provider_id"
                                    moTrans(1) = cboPickList.Item(lCurrentIndex)
                                    .CodeListFile(1) = "mfATT0"
                                End With
                                iError = gcMisc.Process(gcODBC.DBSetMaxLengths(moTrans, mcTrans, Nothing))
                            Case ngScannedByGuid
                                LoadScannedByUsers(lCurrentIndex)
                            Case ngFiledByGuid
                                LoadScannedByUsers(lCurrentIndex)
                        End Select
                        .Refresh()
                    End With
                    ' Only the first input created, whatever its kind, becomes mctlFirstControl.
                    If Not bTagFound Then
                        mctlFirstControl = cboPickList.Item(lCurrentIndex)
                        bTagFound = True
                    End If


                    ' The input is placed 3 pixels to the right of the newest label, which is the
                    ' label of this row.
                    PlaceBesideControl(lblField.Item(lblField.UBound), cboPickList.Item(lCurrentIndex), HORZ_CTRL_SPACE)
                    cboPickList.Item(lCurrentIndex).Refresh()


                Else ' Or create a text box
                    ' If type is Payer Name, set up txtPayer
                    If gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngType, 0) = "Payer Name" Then
                        ' lCurrentIndex is only passed along in this case; the "Payer Name" case
                        ' uses the fixed txtPayer and cmdPayer, not a control array.
                        lCurrentIndex = txtField.UBound + 1
                        CreateControl_Renamed("Payer Name", lCurrentIndex)

                        ' Set Payer size
                        With txtPayer
                            .Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(4000))
                            .Tag = gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngDocFieldID, 0)
                            .TabIndex = iFieldID
                            iFieldID = iFieldID + 1
                            .TabStop = True
                        End With

                        ' Set first control
                        If Not bTagFound Then
                            mctlFirstControl = Me.txtPayer
                            bTagFound = True
                        End If

                        PlaceBesideControl(lblField.Item(lblField.UBound), txtPayer, HORZ_CTRL_SPACE)
                        With cmdPayer
                            .Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(270))
                            .Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(270))
                            ' Right-aligns the button inside the payer box: box Left plus Width,
                            ' minus button width, minus 35 twips. At 15 twips per pixel, Left 108
                            ' px, Width 267 px and a button of 18 px give (1620 + 4005) - 270 - 35
                            ' = 5320 twips, about 355 px.
                            .Left = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX((Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(txtPayer.Width) + Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(txtPayer.Left)) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(cmdPayer.Width) - 35))
                            .Visible = True
                        End With
                        With txtPayer
                            .Visible = True
                        End With


                        ' If type is Date, create date combobox
                    ElseIf gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngType, 0) = "Date" Then
                        ' A date row runs left to right: combo, begin label, begin box, end label,
                        ' thru box, each placed 3 pixels after the one before.
                        lCurrentIndex = cboDate.UBound + 1
                        CreateControl_Renamed("Date", lCurrentIndex)

                        ' Widen combo control display fields
                        With cboDate.Item(lCurrentIndex)
                            .Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(1550))
                            .Tag = gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngDocFieldID, 0)
                            .TabIndex = iFieldID
                            iFieldID = iFieldID + 1
                            .DropDownList = Windows.Forms.ComboBoxStyle.DropDownList
                            .BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                            .TabStop = True
                            .Refresh()
                        End With
                        '' Place first date control
                        PlaceBesideControl(lblField.Item(lblField.UBound), cboDate.Item(lCurrentIndex), HORZ_CTRL_SPACE)

                        '' Place begin date label control
                        PlaceBesideControl(cboDate.Item(lCurrentIndex), lblBeginDate.Item(lCurrentIndex), HORZ_CTRL_SPACE)
                        '' Begin date settings
                        With txtBeginning.Item(lCurrentIndex)
                            .Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(315))
                            .Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(1260))
                            .Tag = vbNullString
                            .TabIndex = iFieldID
                            iFieldID = iFieldID + 1
                            .TabStop = True
                        End With
                        PlaceBesideControl(lblBeginDate.Item(lCurrentIndex), txtBeginning.Item(lCurrentIndex), HORZ_CTRL_SPACE)
                        PlaceBesideControl(txtBeginning.Item(lCurrentIndex), lblEndDate.Item(lCurrentIndex), HORZ_CTRL_SPACE)
                        '' Second, End Date settings
                        With txtThru.Item(lCurrentIndex)
                            .Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(315))
                            .Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(1260))
                            .Tag = vbNullString
                            .TabIndex = iFieldID
                            iFieldID = iFieldID + 1
                            .TabStop = True
                        End With
                        '' Place end date control
                        PlaceBesideControl(lblEndDate.Item(lCurrentIndex), txtThru.Item(lCurrentIndex), HORZ_CTRL_SPACE)

                        ' Set first control
                        If Not bTagFound Then
                            mctlFirstControl = cboDate.Item(lCurrentIndex)
                            bTagFound = True
                        End If
                    Else
                        Dim bExitSub As Boolean
                        bExitSub = False
                        ' Only one of the two OCR text fields gets a text box. With free-text
                        ' search enabled the 'like' field is hidden, and with it disabled the
                        ' free-text field is hidden. The hidden field's label is made invisible
                        ' and msLastControlSpot is unchanged, so the next label sits under the
                        ' previous input.
                        If gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngDocFieldID, 0) = ngOCRFreeTextID And Not mbOCRFreeTextEnabled Then
                            bExitSub = True
                            lblField.Item(lCurrentIndex).Visible = False
                        End If
                        If gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngDocFieldID, 0) = ngOCRLikeSearchID And mbOCRFreeTextEnabled Then
                            bExitSub = True
                            lblField.Item(lCurrentIndex).Visible = False
                        End If

                        If Not bExitSub Then

                            ' If type is Textbox, create textbox control
                            lCurrentIndex = txtField.UBound + 1
                            CreateControl_Renamed("TextBox", lCurrentIndex)

                            ' Set control values
                            With txtField.Item(lCurrentIndex)
                                .Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(1500))
                                .Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(315))
                                .Tag = gcMisc.StringParse(masFields(iField), vbTab, ICSFields.ngDocFieldID, 0)
                                .TabIndex = iFieldID
                                iFieldID = iFieldID + 1
                                .TabStop = True
                            End With

                            ' If first control then set tab order
                            If Not bTagFound Then
                                mctlFirstControl = txtField.Item(lCurrentIndex)
                                bTagFound = True
                            End If

                            ' Place the control beside the label
                            PlaceBesideControl(lblField.Item(lblField.UBound), txtField.Item(lCurrentIndex), HORZ_CTRL_SPACE)
                        End If
                    End If
                End If
            End If


        Next

        ' If there are more than 10 controls then allow the form to scroll
        If miControlCount > 10 Then
            With scrollSearch
                ' Allow the form to scroll
                .AutoScroll = True

                ' Disable Horizontal scroll bar
                .HorizontalScroll.Maximum = 1
                .HorizontalScroll.Minimum = 1
                .HorizontalScroll.Enabled = False

                ' Set the restore size of the form so that it scrolls (Form WxH - Frame WxH = AllowScrollW,H)
                .AutoScrollMinSize = New System.Drawing.Size(scrollSearch.Width, scrollSearch.Height)

                ' Set the Large Change value used when clicking above or below the slider button
                .VerticalScroll.LargeChange = ((txtField.Item(0).Height + 75 + lblField.Item(0).Height + 75) * 3)

                ' Set the Small Change value used when using the up and down arrows
                .VerticalScroll.SmallChange = (txtField.Item(0).Height + 75 + lblField.Item(0).Height + 75)
            End With
        Else
            ' Disable scrolling if there are 10 controls or fewer
            With scrollSearch
                .AutoScroll = False
            End With
        End If

ExitProc:
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DisplayControlsForICS")
        GoTo ExitProc
    End Sub
    ''' <summary>
    ''' Wires the payer helper to the payer box, button, list and timer, then configures its query
    ''' before Go. Matching starts at the beginning of column 1, at most 100 rows are fetched, and
    ''' the list shows three columns with widths 0, 100 and 7. The FormCancel button is set to
    ''' cmdOK.
    ''' </summary>
    Private Sub InitSearch()
        On Error GoTo ErrorHandler

        With mcPayerSearch
            .TextBox = txtPayer
            .Button = cmdPayer
            .ListBox = lstPayer
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .ListBox.MMMisc = .MMMisc
            .ListBox.MMODBC = .MMODBC
            .Timer = tmrSearch
            .FormCancel = cmdOK
            .SetDefault()
            .TextBoxLeftOffset = 9
            ' Offset is the payer box height plus a little over 3, rounded by CShort. For example,
            ' a height of 20 gives 23.
            .TextBoxTopOffset = CShort(txtPayer.Height + 3.3333333333333335)
            .SelectFromList = True
            .ListItems = 3
            .SearchMode = .mmSearchModeBegin
            .SearchColumn = 1
            .TransColumns = "payer_id,payer_name,address_line_1,address_line_2,city,state,zip,country_id"
            ' The enterprise preference decides the payer source. When it is set, payers are
            ' joined to this practice's master file links of type 'PY'; otherwise every payer not
            ' marked deleted is listed.
            If gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.ngenterpriseBasedPayerMaster, False) Then
                .TransTables = "payer_mstr, practice_mstr_files pmf"
                .TransWhereBase = "where pmf.practice_id = '" & gcMisc.PracticeID & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = payer_mstr.payer_id and (delete_ind IS NULL or delete_ind <> 'Y')"
            Else
                .TransTables = "payer_mstr"
                .TransWhereBase = "where (delete_ind IS NULL or delete_ind <> 'Y')"
            End If

            .TransFormat(3) = 63
            .TransMaxRecords = 100
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 100
            .ColumnWidth(2) = 7
            .Go()
        End With

ExitProc:
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "InitSearch")
        GoTo ExitProc
    End Sub




    ''' <summary>
    ''' Builds msResults as a chain of " and exists (...)" clauses, each tied to the outer document
    ''' through d.document_id. The caller appends the chain to a query over documents aliased d, so
    ''' every filled field must match. Clauses are added in this order: text boxes, general pick
    ''' lists, special pick lists, payer, dates. User text passes through DBCheckSingleQuotes before
    ''' it is embedded.
    ''' </summary>
    Private Sub GenerateSQLICS()

        ' Notes:
        ' Payer, Pick lists, and text boxes are based on the ID of the key_mstr or table.
        ' The one exception is the Custom Labels; they are based on the text.
        '   This is because there are names like Serial Number, ID Number, etc. that are numbers but need the text.

        ' Just as a little note, the rendered provider is a pick list in the custom charts.
        'If need be, that can be changed to rendering provider.

        Dim lCurrentControl As Short
        Dim sScannedBy As String
        Dim sRenderProv As String
        Dim sFiledBy As String
        Dim sDate As String
        Dim iHaving As Short
        Dim sName As String
        Dim sTemp As String
        Dim sSearchString As String
        sScannedBy = String.Empty
        sRenderProv = String.Empty
        sFiledBy = String.Empty
        sDate = String.Empty
        sSearchString = String.Empty

        On Error GoTo ErrorHandler

        ' Cleared first, so if an error occurs before the end, Results stays empty.
        msResults = vbNullString

        ' Get Payer and custom text box fields
        ' (The field ID is the same for custom pick lists as it is the same
        ' for private key pick lists)
        For lCurrentControl = 1 To txtField.UBound
            ' Plain text fields (not either OCR field) match index_value for this Tag's
            ' doc_field_id by substring. For example, the text 123 adds ivx.value like ('%123%').
            If txtField.Item(lCurrentControl).Text <> vbNullString And txtField(lCurrentControl).Tag <> ngOCRLikeSearchID And txtField(lCurrentControl).Tag <> ngOCRFreeTextID Then
                iHaving = iHaving + 1
                sSearchString = sSearchString & " and exists (select 1 from index_value ivx (nolock) where ivx.value like ('%" & gcODBC.DBCheckSingleQuotes(txtField.Item(lCurrentControl).Text) & "%') and ivx.doc_field_id='" & CStr(txtField.Item(lCurrentControl).Tag) & "' and ivx.document_id=d.document_id)"
            ElseIf txtField.Item(lCurrentControl).Text <> vbNullString And txtField(lCurrentControl).Tag <> ngOCRLikeSearchID Then
                iHaving = iHaving + 1
                sTemp = Replace(txtField.Item(lCurrentControl).Text, Chr(34), vbNullString)

                ' Generate string search variable
                If sSearchString = vbNullString Then
                    sSearchString = sSearchString & " and exists (SELECT 1 FROM ocr_header_mstr om (nolock) join ocr_detail od (nolock) on od.ocr_id=om.ocr_id WHERE CONTAINS(ocr_data, '" & Chr(34) & gcODBC.DBCheckSingleQuotes(sTemp) & Chr(34) & "') and om.document_id =d.document_id)"
                Else
                    sSearchString = sSearchString & " and exists (SELECT 1 FROM ocr_header_mstr om (nolock) join ocr_detail od (nolock) on od.ocr_id=om.ocr_id WHERE CONTAINS(ocr_data, '" & Chr(34) & gcODBC.DBCheckSingleQuotes(sTemp) & Chr(34) & "') and om.document_id =d.document_id)"
                End If
            ElseIf txtField.Item(lCurrentControl).Text <> vbNullString And txtField(lCurrentControl).Tag <> ngOCRFreeTextID Then
                ' Reached only for the OCR 'like' field. The raw text is also kept in
                ' msOCRSearchString for the caller, and ocr_data is searched by substring.
                msOCRSearchString = txtField.Item(lCurrentControl).Text
                iHaving = iHaving + 1

                If sSearchString = vbNullString Then
                    sSearchString = sSearchString & " and exists (SELECT 1 FROM ocr_header_mstr om (nolock) join ocr_detail od (nolock) on od.ocr_id=om.ocr_id WHERE ocr_data like( '%" & gcODBC.DBCheckSingleQuotes(txtField.Item(lCurrentControl).Text) & "%') and om.document_id =d.document_id)"
                Else
                    sSearchString = sSearchString & " and exists (SELECT 1 FROM ocr_header_mstr om (nolock) join ocr_detail od (nolock) on od.ocr_id=om.ocr_id WHERE ocr_data like( '%" & gcODBC.DBCheckSingleQuotes(txtField.Item(lCurrentControl).Text) & "%') and om.document_id =d.document_id)"
                End If
            End If
        Next

        ' Get pick lists
        For lCurrentControl = 1 To cboPickList.UBound
            If cboPickList.Item(lCurrentControl).ListIndex > -1 Then
                ' General pick lists need an exact match of the shown text on this field's
                ' doc_field_id.
                If cboPickList.Item(lCurrentControl).TagVariant = ngPickListDTGuid Then ' If pick list then get id
                    sSearchString = sSearchString & " and exists (select 1 from index_value iv (nolock) where iv.value='" & gcODBC.DBCheckSingleQuotes(cboPickList.Item(lCurrentControl).Text) & "' and iv.doc_field_id='" & CStr(cboPickList.Item(lCurrentControl).Tag) & "' and iv.document_id =d.document_id)"
                End If
            End If
        Next

        For lCurrentControl = 1 To cboPickList.UBound
            If cboPickList.Item(lCurrentControl).ListIndex > -1 Then ' If cell was selected or not
                ' Scanned by compares page.created_by with the column-1 value of the selected row,
                ' which is inserted without quotes.
                If cboPickList.Item(lCurrentControl).TagVariant = ngScannedByGuid Then ' scanned by ?
                    sScannedBy = CStr(gcMisc.MMGetCurrentComboValue(cboPickList.Item(lCurrentControl), 1, cboPickList.Item(lCurrentControl).ListIndex))
                    sSearchString = sSearchString & " and exists (select 1 from page p (nolock) where p.document_id =d.document_id and p.created_by =" & sScannedBy & ")"
                ElseIf cboPickList.Item(lCurrentControl).TagVariant = ngRenderingDTGuid Then
                    If cboPickList.Item(lCurrentControl).ListIndex > -1 Then ' rendering provider
                        sRenderProv = CStr(gcMisc.MMGetCurrentComboValue(cboPickList.Item(lCurrentControl), 1, cboPickList.Item(lCurrentControl).ListIndex))
                        sSearchString = sSearchString & " and exists (select 1 from index_value iv (nolock) where iv.value='" & gcODBC.DBCheckSingleQuotes(sRenderProv) & "' and iv.doc_field_id='" & CStr(cboPickList.Item(lCurrentControl).Tag) & "' and iv.document_id=d.document_id)"
                    End If
                ElseIf cboPickList.Item(lCurrentControl).TagVariant = ngFiledByGuid Then
                    sFiledBy = CStr(gcMisc.MMGetCurrentComboValue(cboPickList.Item(lCurrentControl), 1, cboPickList.Item(lCurrentControl).ListIndex))
                    sSearchString = sSearchString & " and exists (select iv.document_id from index_value iv (nolock) where iv.document_id =d.document_id and iv.created_by =" & sFiledBy & ")"
                End If
            End If
        Next

        ' Get payer ID from listbox
        'if changes made to alter pattern it must be done in modCustomChart as well (CreateArrayFromSQLData_CustomChart)

        If txtPayer.Text <> vbNullString Then
            sName = CType(lstPayer.List(lstPayer.ListIndex, 0), GalraNo.Epm.Components.ListBox.MITAREXListBox.NGEPMListBoxCell).Text
            sSearchString = sSearchString & " and exists (select iv.value from index_value iv (nolock) where exists (select t.payer_id from transactions t (nolock) where t.trans_id=iv.value and t.payer_id='" & gcODBC.DBCheckSingleQuotes(sName) & "'"
            sSearchString = sSearchString & " and iv.doc_field_id=COALESCE((select doc_field_id from doc_field_mstr (nolock) where index_type_id='166D5FBE-430E-4B51-B8A4-4372AA177FCB'),'')  and  iv.document_id=d.document_id))"
        End If

        ' Get dates
        For lCurrentControl = 1 To cboDate.UBound
            If cboDate.Item(lCurrentControl).ListIndex > -1 Then ' If cell was selected or not
                ' Same correction as StoreAdvancedSearchSettings: reversed dates are swapped in
                ' the boxes, and an empty thru box takes the begin date.
                If txtBeginning.Item(lCurrentControl).Text <> "__/__/____" Then
                    If gcODBC.DBFormat((txtBeginning.Item(lCurrentControl).Text), GalraNo.Epm.Components.Odbc.TransTypeFormat.ngDate, False) > gcODBC.DBFormat((txtThru.Item(lCurrentControl).Text), GalraNo.Epm.Components.Odbc.TransTypeFormat.ngDate, False) Then
                        Dim sTempDate As String
                        sTempDate = txtBeginning.Item(lCurrentControl).Text
                        txtBeginning.Item(lCurrentControl).Text = txtThru.Item(lCurrentControl).Text
                        txtThru.Item(lCurrentControl).Text = sTempDate
                    End If
                    If txtThru.Item(lCurrentControl).Text = "__/__/____" Then
                        txtThru.Item(lCurrentControl).Text = txtBeginning.Item(lCurrentControl).Text
                    End If
                End If

                ' The Tag decides what the range is tested against. Scanned date uses page
                ' creation timestamps. The encounter index type uses the billable timestamp of the
                ' encounter whose number is stored as an index value. Any other field uses the
                ' stored index value itself. Every test is inclusive at both ends and compares
                ' yyyyMMdd text, which sorts in date order.
                Select Case cboDate.Item(lCurrentControl).Tag
                    Case ngScannedDateGuid
                        If txtBeginning.Item(lCurrentControl).Text <> "__/__/____" Then
                            ' GetDBConvert produces the database expression that turns the
                            ' timestamp into yyyymmdd text. Convert.ToDateTime reads the box text
                            ' with the current culture before it is formatted.
                            sSearchString = sSearchString & " and exists (select  1 from page p (nolock) where p.document_id =d.document_id and d.delete_ind<>'Y' and " & gcODBC.GetDBConvert("p.create_timestamp", "char(10)", "YYYYMMDD") & " >= '" & Convert.ToDateTime(txtBeginning.Item(lCurrentControl).Text).ToString("yyyyMMdd") & "' and " & gcODBC.GetDBConvert("p.create_timestamp", "char(10)", "YYYYMMDD") & "  <= '" & Convert.ToDateTime(txtThru.Item(lCurrentControl).Text).ToString("yyyyMMdd") & "')"
                        End If
                    Case ngEncounterIndexTypeId
                        If txtBeginning.Item(lCurrentControl).Text <> "__/__/____" Then
                            sSearchString = sSearchString & " and exists (select 1 from index_value iv (nolock) where exists "
                            sSearchString = sSearchString & " (select df.doc_field_id from doc_field_mstr df (nolock) where df.index_type_id='" & ngEncounterIndexTypeId & "' and iv.doc_field_id=df.doc_field_id"
                            sSearchString = sSearchString & " and exists (select  1 from patient_encounter pe (nolock) where " & gcODBC.GetDBConvert("pe.enc_nbr", "Char(12)", "") & "=iv.value and " & gcODBC.GetDBConvert("pe.billable_timestamp", "char(10)", "YYYYMMDD") & "  >= '" & Convert.ToDateTime(txtBeginning.Item(lCurrentControl).Text).ToString("yyyyMMdd") & "' and " & gcODBC.GetDBConvert("pe.billable_timestamp", "char(10)", "YYYYMMDD") & " <= '" & Convert.ToDateTime(txtThru.Item(lCurrentControl).Text).ToString("yyyyMMdd") & "')"
                            sSearchString = sSearchString & " )and iv.document_id=d.document_id)"
                        End If
                    Case Else
                        If txtBeginning.Item(lCurrentControl).Text <> "__/__/____" Then
                            sSearchString = sSearchString & " and exists (select  1 from index_value iv (nolock) where   iv.document_id=d.document_id and iv.value >= '" & Convert.ToDateTime(txtBeginning.Item(lCurrentControl).Text).ToString("yyyyMMdd") & "' and iv.value <= '" & Convert.ToDateTime(txtThru.Item(lCurrentControl).Text).ToString("yyyyMMdd") & "' and iv.doc_field_id='" & CStr(cboDate.Item(lCurrentControl).Tag) & "') "
                        End If
                End Select
            End If
        Next

        ' Both values are published only once every clause has been built.
        miHavingCount = iHaving
        msResults = sSearchString

ExitProc:
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GenerateSQLICS")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Fills pick list iComboIndex with distinct users not marked deleted ('N') who belong to
    ''' security groups of the current enterprise and practice, ordered by last name and then first
    ''' name. The same list is used for both scanned by and filed by.
    ''' </summary>
    Private Sub LoadScannedByUsers(ByRef iComboIndex As Short)
        Dim iError As Short

        On Error GoTo ErrorHandler

        With mcTrans
            .Init()
            .Trans = "select distinct"
            .Table = "security_groups sg inner join user_group_xref ugx on sg.group_id = ugx.group_id  inner join user_mstr um on ugx.user_id = um.user_id "
            .Columns = "um.last_name , um.first_name, um.mi, ugx.user_id"
            .Where = "where  sg.enterprise_id = '" & gcMisc.EnterpriseID & "' and sg.practice_id = '" & gcMisc.PracticeID & "' and um.delete_ind = 'N' "
            .OrderBy = "order by um.last_name, um.first_name"
            .FormatCol(1) = CType(GalraNo.Epm.Components.Odbc.TransTypeFormat.ngCombo, GalraNo.Epm.Components.Odbc.TransTypeFormat)
        End With
        iError = gcMisc.Process(gcODBC.DBTransMulti(cboPickList.Item(iComboIndex), mcTrans, miNumCols, mlNumRows))

ExitProc:
        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadScannedByUsers")

        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Fills the date boxes for the chosen filter before reporting the drop-down action, and only a
    ''' real selection marks the form dirty. cboDate_Leave and LoadControlsFromXML also call this
    ''' handler directly.
    ''' </summary>
    Private Sub cboDate_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDate.ClickEvent
        Dim Index As Short = cboDate.GetIndex(eventSender)
        NGSyncDateCombo(Index)
        gcEventsSettings.UseObject(CType(cboDate.Item(Index), System.Object), GalraNo.Epm.Components.EventSettings.EventAction.ngDropDown, Nothing)
        If CType(eventSender, GalraNo.Epm.Components.UI.MITAREXComboEx).SelectedIndex > -1 Then
            mbDirty = True
        End If
    End Sub

End Class
