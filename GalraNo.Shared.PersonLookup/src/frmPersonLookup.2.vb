' Holds the person lookup form's search criteria and results, loads per-user search defaults, and
' arranges the search controls for the current search mode. Callers set criteria through the
' write-only properties and read results such as PersonID, DocumentId and MyStatus after the
' search. LoadDefaults reads three settings from the database one row at a time and decides
' whether add-to-inclusion is allowed. It then calls PositionControls, which relies on
' meSearchMode already being set. When the source application is Enterprise and a custom chart XML
' is configured, LoadControlsFromXML runs last and preselects categories, document types and
' non-person options from that XML.
Imports GalraNo.Epm.Components.Misc.GEnums
Imports GalraNo.Epm.Components.SystemForms.GEnums

Imports System.Drawing.Printing

Imports GalraNo.NextMD
Imports GalraNo.Epm.Components.BusinessModel

Imports GalraNo.Epm.Components.Insurance.EligibilityReferral

Imports System.IO.Path
Imports System.Xml
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.BusinessModel.PersonHelper
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.App

Partial Friend Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Implements IMessageFilter

    Public WithEvents txtEncounterNbr As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents _lblLabel_32 As System.Windows.Forms.Label
    Public WithEvents txtL4DSSN As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents chkPhoneticSearch As System.Windows.Forms.CheckBox

    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' The array is declared with upper bound 9, so it has ten slots, indexes 0 through 9.
    ''' </summary>
    Private moTrans(9) As Object
    'DAtabound control Arrays Setup

    Private mbTextValueChanged As Boolean = False

    'GE_OBSIDIA_PATIENT_FILE

    Private mnuPopup As New MITAREXPopupMenuList
    Private mnuPopupPractice As New MITAREXPopupMenuList
    Private mclstListing As New MITAREXListBox
    ''' <summary>
    ''' Each image field starts as a 1x1 bitmap, so it holds a valid Image from construction rather
    ''' than Nothing.
    ''' </summary>
    Private pSortAsc As Image = New Bitmap(1, 1)
    Private pSortDesc As Image = New Bitmap(1, 1)
    Private pPractice As Image = New Bitmap(1, 1)
    Private pEarth As Image = New Bitmap(1, 1)
    Private pFolder As Image = New Bitmap(1, 1)
    Private pEntChart As Image = New Bitmap(1, 1)
    Public mbDocNbr As Boolean = False
    Public mbfraICS As Boolean = False          'The ICS frame Visible, or not
    Private mnuEnrollment As New MITAREXPopupMenuList
    Private mnuOnlineForms As New MITAREXPopupMenuList

    Private mobjNextMDServices As New NextMDServices

    ''' <summary>
    ''' The form registers itself as an application message filter before the designer builds its
    ''' controls. mbLoading stays True for the whole of InitializeComponent, so code that checks the
    ''' flag can tell designer-driven property changes apart from user actions.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Through the IMessageFilter implementation, the form sees application messages before
        ' they are dispatched, for as long as it stays registered.
        Application.AddMessageFilter(Me)

        ' This call is required by the Windows Form Designer.
        mbLoading = True
        InitializeComponent()
        ' The flag is cleared only after InitializeComponent returns. If InitializeComponent
        ' throws, the flag stays True.
        mbLoading = False
    End Sub

    Public WriteOnly Property AdditionalCaptionText() As String
        Set(ByVal Value As String)
            msAdditionalCaptionText = Value
        End Set
    End Property

    Public ReadOnly Property EntPatientInd() As String
        Get
            EntPatientInd = msEntPatientInd
        End Get
    End Property

    Public Property ShowDemAlerts() As Boolean
        Get
            ShowDemAlerts = mbShowDemAlerts
        End Get
        Set(ByVal Value As Boolean)
            mbShowDemAlerts = Value
        End Set
    End Property

    Public WriteOnly Property EnterpriseChart() As Boolean
        Set(ByVal Value As Boolean)
            mbEntChartInd = Value
        End Set
    End Property

    Public WriteOnly Property DefEntChartInd() As String
        Set(ByVal Value As String)
            msDefEntChartInd = Value
        End Set
    End Property

    Public WriteOnly Property ExternalID() As String
        Set(ByVal Value As String)
            msExternalID = Value
        End Set
    End Property

    ''' <summary>
    ''' CopyArray hands back a copy of masDocIDS, so a caller that changes the returned array does
    ''' not change the form's own list. Categories and DocumentTypes work the same way.
    ''' </summary>
    Public ReadOnly Property DocumentIDS() As String()
        Get
            DocumentIDS = Microsoft.VisualBasic.Compatibility.VB6.Support.CopyArray(masDocIDS)
        End Get
    End Property

    Public ReadOnly Property Categories() As String()
        Get
            Categories = Microsoft.VisualBasic.Compatibility.VB6.Support.CopyArray(masCategories)
        End Get
    End Property
    ''' <summary>
    ''' The stored list is a comma-joined set of single-quoted values. The getter strips every quote
    ''' and splits on commas, so "'12','34'" becomes {"12","34"}. An empty string gives a
    ''' one-element array holding an empty string, while Nothing gives Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedCategories() As String()
        Get
            If msCategoryList Is Nothing Then
                Return Nothing
            Else
                Return msCategoryList.Replace("'", String.Empty).Split(New Char() {","c})
            End If
        End Get
    End Property

    Public ReadOnly Property DocumentTypes() As String()
        Get
            DocumentTypes = Microsoft.VisualBasic.Compatibility.VB6.Support.CopyArray(masDocTypes)
        End Get
    End Property


    Public WriteOnly Property LastName() As String
        Set(ByVal Value As String)
            msLastName = Value
        End Set
    End Property

    Public WriteOnly Property FirstName() As String
        Set(ByVal Value As String)
            msFirstName = Value
        End Set
    End Property

    Public WriteOnly Property MiddleName() As String
        Set(ByVal Value As String)
            msMiddleName = Value
        End Set
    End Property

    Public WriteOnly Property AddModifyPerson() As Boolean
        Set(ByVal Value As Boolean)
            mbAddModifyPerson = Value
        End Set
    End Property

    Public WriteOnly Property AddModifyPatient() As Boolean
        Set(ByVal Value As Boolean)
            mbAddModifyPatient = Value
        End Set
    End Property

    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    Public Property DocTypeList() As String
        Get
            DocTypeList = msDocTypeList
        End Get
        Set(ByVal Value As String)
            msDocTypeList = Value
        End Set
    End Property


    Public ReadOnly Property PersonStatus() As Short
        Get
            PersonStatus = miPersonStatus
        End Get
    End Property

    Public Property PatientPersonID() As String
        Get
            PatientPersonID = msPatientPersonID
        End Get
        Set(ByVal Value As String)
            msPatientPersonID = Value
        End Set
    End Property


    Public Property KeepPLOpenOverride() As Boolean
        Get
            KeepPLOpenOverride = mbKeepPLOpenOverride
        End Get
        Set(ByVal Value As Boolean)
            mbKeepPLOpenOverride = Value
        End Set
    End Property


    Public ReadOnly Property MyStatus() As LookupSearchStatus
        Get
            MyStatus = meSearchStatus
        End Get
    End Property

    Public ReadOnly Property DocFieldId() As String
        Get
            DocFieldId = msDocFieldId
        End Get
    End Property

    Public ReadOnly Property IndexValue() As String
        Get
            IndexValue = msIndexValue
        End Get
    End Property

    Public ReadOnly Property CategoryId() As String
        Get
            CategoryId = msCategoryId
        End Get
    End Property

    Public ReadOnly Property DocTypeId() As String
        Get
            DocTypeId = msDocTypeId
        End Get
    End Property

    Public ReadOnly Property DocumentId() As String
        Get
            DocumentId = msDocumentId
        End Get
    End Property

    Public Property EncounterID() As String
        Get
            EncounterID = msEncID
        End Get
        Set(ByVal Value As String)
            msEncID = Value
        End Set
    End Property


    Public WriteOnly Property HideArrow() As Boolean
        Set(ByVal Value As Boolean)
            mbHideArrow = Value
        End Set
    End Property

    Public WriteOnly Property myMode() As SearchMode
        Set(ByVal Value As SearchMode)
            meSearchMode = Value
        End Set
    End Property

    Public WriteOnly Property SearchOnly() As Boolean
        Set(ByVal Value As Boolean)
            mbSearchOnly = Value
        End Set
    End Property

    Public WriteOnly Property ReturnPatientsOnly() As Boolean
        Set(ByVal Value As Boolean)
            mbReturnPatientsOnly = Value
        End Set
    End Property

    Public WriteOnly Property EnrollStatus() As String
        Set(ByVal Value As String)
            msEnrollStatus = Value
        End Set
    End Property

    Public WriteOnly Property PrevName() As String
        Set(ByVal Value As String)
            msPrevName = Value
        End Set
    End Property

    Public WriteOnly Property City() As String
        Set(ByVal Value As String)
            msCity = Value
        End Set
    End Property

    Public WriteOnly Property Address1() As String
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property

    Public WriteOnly Property Zip() As String
        Set(ByVal Value As String)
            msZip = Value
        End Set
    End Property

    Public WriteOnly Property MothersMaidenName() As String
        Set(ByVal Value As String)
            msMothersMaidenName = Value
        End Set
    End Property

    Public WriteOnly Property SSN() As String
        Set(ByVal Value As String)
            msSSN = Value
        End Set
    End Property

    Public WriteOnly Property HomePhone() As String
        Set(ByVal Value As String)
            msHomePhone = Value
        End Set
    End Property

    Public WriteOnly Property MedRec() As String
        Set(ByVal Value As String)
            msMedRec = Value
        End Set
    End Property

    Public WriteOnly Property PolicyNbr() As String
        Set(ByVal Value As String)
            msPolicyNbr = Value
        End Set
    End Property

    Public WriteOnly Property EncounterNbr() As String
        Set(ByVal Value As String)
            msEncounterNbr = Value
        End Set
    End Property

    Public WriteOnly Property BirthDate() As String
        Set(ByVal Value As String)
            msBirthDate = Value
        End Set
    End Property

    Public WriteOnly Property Gender() As String
        Set(ByVal Value As String)
            msGender = Value
        End Set
    End Property

    ''' <summary>
    ''' The result is True only when the entry assembly's name, upper-cased, equals "GALRANOICS".
    ''' Any exception is swallowed, which leaves the default False. GetEntryAssembly can return
    ''' Nothing, for example when the entry point is unmanaged code.
    ''' </summary>
    Private ReadOnly Property IsSourceApplicationICS() As Boolean
        Get
            Try
                IsSourceApplicationICS = System.Reflection.Assembly.GetEntryAssembly.GetName.Name.ToUpper = "GALRANOICS"
            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Each query reuses oProp after Init and reads its single result from oProp.Vars(1).
    ''' </summary>
    Private Sub LoadDefaults()
        Dim lRetcode As Short
        Dim oProp As New MITAREXTransType
        Dim oVars(1) As Object

        On Error GoTo LoadDataError

        ' Get the privacy level at transaction level
        With oProp
            .Init()
            .Trans = "SELECT "
            .VarColumns = "privacy_level "
            .Table = "user_mstr "
            ' The user ID is appended as a bare number. In the next query, single quotes in the
            ' enterprise and practice IDs are doubled so the values stay inside their SQL string
            ' literals.
            .Where = "WHERE user_id = " & gcMisc.User
        End With
        lRetcode = gcMisc.Process(gcODBC.DBTransSingle(oVars, oProp, Nothing))

        ' Val turns the text into a number and gives 0 for empty or non-numeric text, so "3"
        ' becomes 3 and "" becomes 0.
        mlPrivacyLevel = Val(oProp.Vars(1))

        'Get User Pat Share Type
        With oProp
            .Init()
            .Trans = "SELECT "
            .VarColumns = "patient_share_type "
            .Table = "user_filter "
            .Where = "WHERE user_id = " & gcMisc.User & " and enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
        End With
        lRetcode = gcMisc.Process(gcODBC.DBTransSingle(oVars, oProp, Nothing))
        ' The share type is trimmed and upper-cased so the comparison with "" and "E" below does
        ' not depend on case or padding.
        msPatientShareType = Trim(UCase(oProp.Vars(1)))

        ' Only patient, person and waitlist searches read the add-to-inclusion preference. MAX
        ' across the system rows (user_id 0 or -1) gives one value even when both rows exist.
        If meSearchMode = SearchMode.ngSearchPatients Or meSearchMode = SearchMode.ngSearchPersons Or meSearchMode = SearchMode.ngSearchWaitlist Then
            With oProp
                .Init()
                .Trans = "SELECT "
                .VarColumns = " MAX(preference_value) "
                .Table = "preference_list"
                .Where = "WHERE preference_id = " & PreferenceKeyID.AllowAdd2Inclusion & " AND " & "(user_id = 0 OR user_id = -1) "
            End With
            lRetcode = gcMisc.Process(gcODBC.DBTransSingle(oVars, oProp, Nothing))
            ' Only the exact value "1" turns the option on. Any other value leaves mbAdd2Incl as
            ' it was, because it is not reset to False here.
            If Trim(UCase(oProp.Vars(1))) = "1" Then
                mbAdd2Incl = True
            End If
        End If
        ' An empty or "E" share type turns add-to-inclusion off whatever the preference says, so
        ' the permission check below is skipped.
        If msPatientShareType = "" Or msPatientShareType = "E" Then mbAdd2Incl = False
        ' Even when the preference allows it, the option survives only if the user has the
        ' addpat2include operation permission.
        If mbAdd2Incl = True Then     'verify add2include permission
            'Check Operation according to patient searchmode
            If gcSecurity.CheckOperation(PermPosOperation.addpat2include) Then
                mbAdd2Incl = True
            Else
                mbAdd2Incl = False
            End If
        End If
        ' Layout runs only after the defaults are read, and it depends on meSearchMode, which the
        ' caller must set beforehand through myMode.
        Call PositionControls()

        ' In VB, comparing a string with Nothing treats Nothing as "", so an empty custom XML
        ' string also skips LoadControlsFromXML.
        If geSource = SourceApplication.GalraNoEnterprise Then
            If gbUseCustomChartXML = True Then
                If gsCustomChartXML <> Nothing Then
                    LoadControlsFromXML()
                End If
            End If
        End If

' Both the normal exit and the error path end here. Resume L0 reports the error and then runs this
' cleanup, so a failed query skips every later step, layout included, and does not propagate.
L0:
        oProp = Nothing
        Array.Clear(oVars, 0, oVars.Length)
        Exit Sub
LoadDataError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadDefaults")
        Resume L0

    End Sub


    ''' <summary>
    ''' The XML is parsed into a DOM, and each section found by tag name is applied to the matching
    ''' combo or checkbox. Each entry is matched by comparing the entry's first child text with the
    ''' tab-delimited value StringParse takes from each item's ItemData.
    ''' </summary>
    Private Sub LoadControlsFromXML()
        Dim x As Short
        Dim xDoc As New XmlDocument
        Dim node As XmlNode, eList As XmlNodeList, element As XmlElement, pnode As XmlNode
        Dim childNode As XmlNode, childElement As XmlElement

        On Error GoTo LoadControlsFromXMLError

        If gsCustomChartXML <> Nothing Then
            xDoc.LoadXml(gsCustomChartXML)

            'Set correct categories
            eList = xDoc.GetElementsByTagName("Categories")
            For Each node In eList
                For Each pnode In node.ChildNodes
                    For x = 0 To cboCategory.ListCount - 1
                        ' Only the first matching combo item is selected, because of Exit For, and
                        ' any match marks the category list dirty. Entries with no matching item
                        ' are ignored. A child node with no FirstChild raises an error, which
                        ' jumps to the handler.
                        If pnode.FirstChild.InnerText = gcMisc.StringParse(cboCategory.ItemData(x), vbTab, 1, 0) Then
                            cboCategory.ListItems(x).Selected = True
                            mbCategoryDirty = True
                            Exit For
                        End If
                    Next
                Next
                pnode = Nothing
            Next node

            node = Nothing

            'Set correct doc types
            eList = xDoc.GetElementsByTagName("DocTypes")
            For Each node In eList
                For Each pnode In node.ChildNodes
                    For x = 0 To cboDocType.ListCount - 1
                        ' Document types follow the same matching rule as categories, and a match
                        ' sets mbDocTypeDirty instead.
                        If pnode.FirstChild.InnerText = gcMisc.StringParse(cboDocType.ItemData(x), vbTab, 1, 0) Then
                            cboDocType.ListItems(x).Selected = True
                            mbDocTypeDirty = True
                            Exit For
                        End If
                    Next
                Next
                pnode = Nothing
            Next node
            node = Nothing

            ' Each NonPerson section first clears the ICS search text. A NonPersonInd of exactly
            ' "Y" checks the box and any other value unchecks it. A NonPersonValue child then
            ' refills the search text, so
            ' "<NonPersonInd>N</NonPersonInd><NonPersonValue>ABC</NonPersonValue>" leaves the box
            ' unchecked and the text set to "ABC".
            eList = xDoc.GetElementsByTagName("NonPerson")
            For Each node In eList
                txtIcsSearch.Text = Nothing
                For Each pnode In node.ChildNodes
                    If pnode.LocalName = "NonPersonInd" And pnode.InnerText = "Y" Then
                        chkNonPerson.CheckState = CheckState.Checked
                    ElseIf pnode.LocalName = "NonPersonInd" Then
                        chkNonPerson.CheckState = CheckState.Unchecked
                    End If
                    If pnode.LocalName = "NonPersonValue" Then
                        txtIcsSearch.Text = pnode.InnerText
                    End If
                Next
                pnode = Nothing
            Next node
            node = Nothing

            'Prepare the dirty lists
            BuildDocTypeList()
            BuildCategoryList()

            'Get the document parameters
            If gbCustomChartSilentMode Then
                Call GetDocTypeFields()
            End If

        End If

L0:
        xDoc = Nothing
        childElement = Nothing
        element = Nothing
        childNode = Nothing
        eList = Nothing
        node = Nothing
        pnode = Nothing
        Exit Sub
LoadControlsFromXMLError:
        ' The text passed as the method name is the error label's name,
        ' "LoadControlsFromXMLError".
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadControlsFromXMLError")
        Resume L0

    End Sub

    ''' <summary>
    ''' Layout is suspended while controls move so the form redraws once, at ResumeLayout. iLeft is
    ''' a running x position: each visible control is placed at iLeft, and iLeft then moves to its
    ''' right edge plus a 6-pixel gap.
    ''' </summary>
    Private Sub PositionControls()
        Dim iLeft As Short

        Me.SuspendLayout()

        ' When the practice preference hides City, each control moves into its neighbour's old
        ' slot, and the order matters because each line reads a Left before it is overwritten. For
        ' example, with City at 300, Address1 at 400 and Zip at 500, Maiden Name moves to 471, Zip
        ' to 400 and Address1 to 300.
        If Not gcODBC.GetPracticePref(PreferenceKeyID.CityOnPatSearch, False) Then
            Me.txtCity.Visible = False
            Me.lblLabel(29).Visible = False
            Me.txtMaidenName.Left = Me.txtZipCode.Left - 29
            Me.lblLabel(48).Left = Me.txtZipCode.Left - 29
            Me.txtZipCode.Left = txtAddress1.Left
            Me.lblLabel(44).Left = txtAddress1.Left
            Me.txtAddress1.Left = txtCity.Left
            Me.lblLabel(46).Left = txtCity.Left
        End If

        iLeft = Me.cboSex.Left + Me.cboSex.Width + 6

        If imgBolt(3).Visible Then
        End If

        iLeft = txtHomePhone.Left + txtHomePhone.Width + 6
        ' The site ID field is shown only for patient searches when the session has a RepRole. Any
        ' session site ID is copied into it.
        If Me.meSearchMode = SearchMode.ngSearchPatients And gcMisc.RepRole <> Nothing Then
            Me.lblSiteID.Visible = True
            Me.txtSiteID.Visible = True
            Me.txtSiteID.Enabled = True
            If gcMisc.SessionSettingSiteID <> Nothing Then
                Me.txtSiteID.Text = gcMisc.SessionSettingSiteID
            End If
        Else
            Me.lblSiteID.Visible = False
            Me.txtSiteID.Visible = False
            Me.txtSiteID.Enabled = False
            ' Guarantor, contact and head-of-household searches put the policy number just right
            ' of the home phone. All other modes reuse the hidden site ID field's position.
            If meSearchMode = SearchMode.ngSearchGuarantor Or meSearchMode = SearchMode.ngSearchEncGuarantor Or meSearchMode = SearchMode.ngSearchCaseGuarantor Or meSearchMode = SearchMode.ngSearchContact Or meSearchMode = SearchMode.ngSearchHOH Then
                txtPolicyNbr.Left = txtHomePhone.Left + txtHomePhone.Width + 6

                lblLabel(27).Left = txtPolicyNbr.Left
            Else
                txtPolicyNbr.Left = Me.txtSiteID.Left
                lblLabel(27).Left = txtPolicyNbr.Left

            End If

        End If

        ' These modes override the placement above and move the policy number to cboSearchBy's
        ' current Left. Any later move of cboSearchBy does not shift it.
        If meSearchMode = SearchMode.ngSearchPatientSync Or meSearchMode = SearchMode.ngSearchPersons Or meSearchMode = SearchMode.ngSearchWaitlist Or meSearchMode = SearchMode.ngSearchRelationship Then
            txtPolicyNbr.Left = cboSearchBy.Left
            lblLabel(27).Left = txtPolicyNbr.Left
        End If

        ' Worked example: with txtHomePhone at Left 100 and Width 120, iLeft is 226. If label 16
        ' is visible, cboSearchBy moves to 226, and a width of 100 leaves iLeft at 332 for the
        ' medical record field.
        If lblLabel(16).Visible = True Then
            lblLabel(16).Left = iLeft
            cboSearchBy.Left = iLeft
            iLeft = Me.cboSearchBy.Left + cboSearchBy.Width + 6
        End If

        ' The bolt images are put 8 pixels left of the field that follows, inside the 6-pixel gap.
        If imgBolt(1).Visible = True Then
            imgBolt(1).Left = iLeft - 8
        End If
        If lblLabel(7).Visible = True Then
            lblLabel(7).Left = iLeft
            Me.txtMedRec.Left = iLeft
            iLeft = Me.txtMedRec.Left + Me.txtMedRec.Width + 6
        End If
        'move policy nbr frame to the right a little away from medrec 
        If meSearchMode = (SearchMode.ngSearchApptSched) Then
            txtPolicyNbr.Left = txtMedRec.Left + txtMedRec.Width + 6
            lblLabel(27).Left = txtPolicyNbr.Left
        End If

        ' The encounter number chain starts from wherever the policy number ended up, not from the
        ' earlier iLeft.
        iLeft = txtPolicyNbr.Left + txtPolicyNbr.Width + 6
        If imgBolt(2).Visible = True Then
            imgBolt(2).Left = iLeft - 8
        End If
        If lblLabel(17).Visible = True Then
            lblLabel(17).Left = iLeft
            txtEncounterNbr.Left = iLeft
            ' The encounter number box is always set to width 80 when its label is visible, so the
            ' next position is its Left plus 86.
            txtEncounterNbr.Width = 80
            iLeft = Me.txtEncounterNbr.Left + Me.txtEncounterNbr.Width + 6
        End If

        'Move phonetic search controls to the right when no "View By" control.
        If geViewBy = ViewByDefaultValues.ngViewByUndefined Then
            iLeft = cboViewBy.Left + cboViewBy.Width + 6
            lblLabel(14).Left = iLeft
            cboExtType.Left = iLeft
            iLeft = cboExtType.Left + cboExtType.Width + 6
            lblLabel(13).Left = iLeft
            txtExternalID.Left = iLeft

            iLeft = txtExternalID.Left + txtExternalID.Width + 6
            chkExpired.Left = iLeft
            chkRelations.Left = iLeft
            chkPhoneticSearch.Left = iLeft

            chkPhoneticSearch.Top = chkExpired.Top + 20
        End If

        ' For relationship, contact, head-of-household and guarantor searches, the checkboxes are
        ' stacked below label 13 with 5-pixel gaps. This overrides any Top set in the View By
        ' block.
        If meSearchMode = SearchMode.ngSearchRelationship Or meSearchMode = SearchMode.ngSearchContact Or meSearchMode = SearchMode.ngSearchHOH Or meSearchMode = SearchMode.ngSearchGuarantor Or meSearchMode = SearchMode.ngSearchEncGuarantor Or meSearchMode = SearchMode.ngSearchCaseGuarantor Then

            chkExpired.Top = lblLabel(13).Top + 6
            chkRelations.Top = chkExpired.Top + chkExpired.Height + 5
            chkPhoneticSearch.Top = chkRelations.Top + chkRelations.Height + 5
        End If
        Me.ResumeLayout()
    End Sub
End Class
