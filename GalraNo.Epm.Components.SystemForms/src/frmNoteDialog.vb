' Shows a modal dialog where the user enters a note subject and picks an editor, and, for the Word
' editor, a note template and practice logo, footer and seal options. After it closes, the caller
' reads the choices through read-only properties. The Load handler wires up the controls in a
' fixed order and then applies the practice image preference, the user's default editor and the
' seal permission. Choosing an editor in the combo decides whether templates are loaded from
' note_templates and whether the logo and footer boxes can be used. OK validates the form, records
' the selected template and sets Status to 1; any other close leaves the value set during Load.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Public Class frmNoteDialog
    Inherits System.Windows.Forms.Form
    Private mcMisc As Misc.MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mcPlaybook As Playbook.MITAREXPlayBook
    Private mcSecurity As Security.MITAREXSecurity
	''' <summary>
	''' Status is 0 before Load, 2 once Load finishes, and 1 only after OK passes validation.
	''' </summary>
	Private miStatus As Short
	Private msSubject As String = String.Empty
	''' <summary>
	''' Stays 0 until an editor is resolved, either from the saved default in MMPopulateControls or
	''' from a combo click.
	''' </summary>
	Private miEditorEnum As Short
	Private msTemplatePath As String = String.Empty
	Private msTemplateID As String = String.Empty
    ''' <summary>
    ''' Set directly during population and then kept in step with the two checkboxes by their
    ''' CheckStateChanged handlers.
    ''' </summary>
    Private mbPracLogo, mbPracFooter As Boolean
    ''' <summary>
    ''' MMSetupListBoxes replaces this instance with the designer's lstTemplate, so the list box
    ''' that is used is the one on the form.
    ''' </summary>
    Private mclstTemplate As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Load calls all four helpers, so they must be supplied here before the form is shown.
    ''' </summary>
    Sub New(oMisc As Misc.MITAREXMisc, oODBC As Odbc.NGEPMCDB, oPlaybook As Playbook.MITAREXPlayBook, oSecurity As Security.MITAREXSecurity)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mcSecurity = oSecurity
    End Sub
    Private Sub MMPopulateControls()
        Dim mmsql As New MITAREXTransType
        Dim mmResult As Short
        Dim MajorList() As Object = New Object(2) {}
        Dim editor As String

        chkPracImage.Enabled = False
        chkPracFooter.Enabled = False
        ' With no practice image preference, the logo box is hidden and the footer box, seal box
        ' and buttons move up into the freed space.
        If mcODBC.GetPracticePref(PreferenceKeyID.mmImageID, False) = Nothing Then
            chkPracImage.Visible = False
            chkPracFooter.Top = lstTemplate.Top + lstTemplate.Height + 5
            chkSeal.Top = chkPracImage.Top
            cmdOK.Top = chkSeal.Top + chkSeal.Height + 8
            cmdCancel.Top = cmdOK.Top
            ' The form height is worked out in twips as the OK button's bottom edge plus 675 twips
            ' of margin, which is 45 pixels at 15 twips per pixel, and then converted back to
            ' pixels.
            Height = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(cmdOK.Top) + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(cmdOK.Height) + 675)
            mbPracLogo = False
        Else
            ' Setting CheckState also raises the CheckStateChanged handlers, which set the same
            ' flags.
            chkPracImage.CheckState = System.Windows.Forms.CheckState.Checked
            chkPracFooter.CheckState = System.Windows.Forms.CheckState.Checked
            mbPracFooter = True
            mbPracLogo = True
        End If
        With mmsql
            .Init()
            .Table = "note_templates"
            .Columns = "description"
            ' Slot 0 is left empty, so the controls sit at indexes 1 and 2, the same 1-based
            ' positions used for CodeListFile and FormatCol.
            MajorList(1) = txtSubject
            MajorList(2) = cboEditor
            .CodeListFile(2) = "ct_note_editor"
            .FormatCol(2) = TransTypeFormat.mmFormatText
        End With
        mmResult = mcMisc.Process(mcODBC.DBSetMaxLengths(MajorList, mmsql))
		miEditorEnum = 0
        ' If the saved default editor is found, its combo tag is parsed the same way as in
        ' cboEditor_ClickEvent.
        editor = mcODBC.GetUserPref(PreferenceKeyID.mmDefNoteEditor, True)
        If editor <> Nothing Then
            mcMisc.ComboFindString(cboEditor, editor, 1)
            ' If the saved default editor is not in the list, the editor steps are skipped and
            ' miEditorEnum stays 0.
            If cboEditor.ListIndex <> -1 Then
            mmResult = mcMisc.StringParse(cboEditor.ListItems(cboEditor.ListIndex).TagVariant, vbTab, 1, 1)
            Select Case mmResult
                Case mcMisc.mmNoteWPWordPad
                    lstTemplate.Clear()
                    ' The WordPad branch clears the footer flag without unchecking the box, while
                    ' the Word branch both checks the box and sets the flag.
                    mbPracFooter = False
                    miEditorEnum = mcMisc.mmNoteWPWordPad
                Case mcMisc.mmNoteWPWord
                    SQL("LOAD_TEMPLATES")
                    chkPracImage.Enabled = True
                    chkPracFooter.Enabled = True
                    chkPracFooter.CheckState = System.Windows.Forms.CheckState.Checked
                    mbPracFooter = True
                    miEditorEnum = mcMisc.mmNoteWPWord
            End Select
            End If
        End If
        ' Without the seal permission the seal box is disabled. A user who has the permission
        ' keeps the box enabled.
        If mcSecurity.CheckOperation(Security.PermPosOperation.ngSealChartNotesSecure) = False Then
            chkSeal.Enabled = False
        End If
        If mcSecurity.CheckOperation(Security.PermPosOperation.ngSealChartNotesSecure) AndAlso chkSeal.Checked Then
            chkSeal.Enabled = True
        End If
        mmsql = Nothing
        ' Clearing the array drops its references to the form's controls.
        Array.Clear(MajorList, 0, MajorList.Length) 'clear the array 
    End Sub
	
	Public ReadOnly Property TemplatePath() As String
		Get
			TemplatePath = msTemplatePath
		End Get
	End Property
	
	Public ReadOnly Property PracticeFooter() As Boolean
		Get
            PracticeFooter = mbPracFooter
		End Get
	End Property

    Public ReadOnly Property PracticeLogo() As Boolean
        Get
            PracticeLogo = mbPracLogo
        End Get
    End Property
	
	Public ReadOnly Property TemplateID() As String
		Get
			TemplateID = msTemplateID
		End Get
	End Property
	
	Public ReadOnly Property NoteSubject() As String
		Get
			NoteSubject = msSubject
		End Get
	End Property
	
	Public ReadOnly Property EditorEnum() As Short
		Get
			EditorEnum = miEditorEnum
		End Get
	End Property
	
	Public ReadOnly Property Status() As Short
		Get
			Status = miStatus
		End Get
	End Property

    Public ReadOnly Property SealNote As Boolean
        Get
            ' Reads the checkbox directly instead of a field, so the value reflects the box's
            ' state whenever it is read.
            Return CBool(IIf(chkSeal.CheckState = CheckState.Checked, True, False))
        End Get
    End Property
	
	''' <summary>
	''' Blocks until the dialog closes. The caller then reads Status and the other properties.
	''' </summary>
	Public Sub Go()
		Me.ShowDialog()
	End Sub
	
	Private Sub MMFormUseObjects()
		GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        ' GetHicon creates an unmanaged icon handle. The icon is cloned so the handle can be freed
        ' with DestroyIcon while the form keeps its copy.
        Dim hIcon As IntPtr = CType(imgForm.Image, System.Drawing.Bitmap).GetHicon
        Using tmpIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(tmpIcon.Clone(), System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)
	End Sub
	
	Private Sub MMSetupListBoxes()
        mclstTemplate = lstTemplate
        
		With mclstTemplate
			.MMMisc = mcMisc
			.MMODBC = mcODBC
			' Column 0 holds note_template_id, column 1 holds image_id and column 2 holds
			' description, matching the query in SQL. Only column 2 has a nonzero width.
			.Columns = 3
			.ColumnWidth(0) = 0
			.ColumnWidth(1) = 0
			.ColumnWidth(2) = 7
			.SetHeader()
			.RecalcHorizontalExtent()
			.ColHeaderAppearance = GalraNo.Epm.Components.ListBox.ListBoxHeaderAppearance.headerNone
			.AutoRespond = False
		End With
	End Sub
	
	''' <summary>
	''' Only "LOAD_TEMPLATES" is handled; any other activity string does nothing.
	''' </summary>
	Private Sub SQL(ByRef Activity As String)
		Dim MMPsTransType As New MITAREXTransType
		Dim MMPsResult, index As Short
		Dim MMPsRowCount As Integer
        Select Case Activity
            Case "LOAD_TEMPLATES"
                With MMPsTransType
                    .Trans = "Select"
                    .Table = "note_templates"
                    .Columns = "note_template_id, image_id, description"
                    ' Leaves out deleted templates, templates whose sql_statement is blank or
                    ' null, and the 'New Custom Template' entry.
                    .Where = "where (delete_ind = 'N') and " & mcODBC.GetDBIsNotBlankOrNull("sql_statement") & " and description <> 'New Custom Template'"
                    .OrderBy = "order by description"
                End With
                ' DBTransMulti fills lstTemplate with the rows. Its processed result is stored in
                ' index, which nothing reads afterwards.
                index = mcMisc.Process(mcODBC.DBTransMulti(lstTemplate, MMPsTransType, MMPsResult, MMPsRowCount))
        End Select
        MMPsTransType = Nothing
    End Sub

    ''' <summary>
    ''' Each control in MajorList is paired with the label at the same index in MinorList. Load
    ''' passes False and OK passes True.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        Dim MajorList() As Object = New Object(2) {}
        Dim MinorList() As Object = New Object(2) {}
        MajorList(1) = txtSubject
        MajorList(2) = cboEditor
        MinorList(1) = lblSubject
        MinorList(2) = lblEditor
        ValidateData = mcMisc.ValidateForm(MajorList, MinorList, bFlag)
        Array.Clear(MajorList, 0, MajorList.Length)
        Array.Clear(MinorList, 0, MinorList.Length)
    End Function
	
	Private Sub SetTabOrder()
		txtSubject.TabIndex = 0
		cboEditor.TabIndex = 1
		lstTemplate.TabIndex = 2
		chkPracFooter.TabIndex = 3
		chkPracImage.TabIndex() = 4
		chkSeal.TabIndex() = 5
		cmdOK.TabIndex = 6
		cmdCancel.TabIndex = 7
	End Sub
	
	Private Sub cboEditor_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEditor.ClickEvent
		' Returns early when the combo has no selected item.
		If cboEditor.ListIndex < 0 Then Exit Sub
        ' The first tab-separated field of the item's tag is the editor value. A value that is
        ' neither WordPad nor Word is stored but leaves the list and checkboxes unchanged.
        miEditorEnum = mcMisc.StringParse(cboEditor.ListItems(cboEditor.ListIndex).TagVariant, vbTab, 1, 1)
		Select Case miEditorEnum
			Case mcMisc.mmNoteWPWordPad
				lstTemplate.Clear()
                chkPracImage.Enabled = False
                chkPracFooter.Enabled = False
			Case mcMisc.mmNoteWPWord
				SQL("LOAD_TEMPLATES")
                chkPracImage.Enabled = True
                chkPracFooter.Enabled = True
		End Select
	End Sub

    Private Sub chkPracFooter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPracFooter.CheckStateChanged
        ' Keeps mbPracFooter equal to the box state, so PracticeFooter follows the user's last
        ' change.
        mbPracFooter = chkPracFooter.CheckState = System.Windows.Forms.CheckState.Checked
    End Sub

    Private Sub chkPracImage_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPracImage.CheckStateChanged
        mbPracLogo = chkPracImage.CheckState = System.Windows.Forms.CheckState.Checked
    End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Closing here leaves Status at 2 and the template fields as they were.
        Me.Close()
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		If ValidateData(True) Then
			msSubject = Trim(txtSubject.Text)
			' Column 0 of the selected row gives the template id, and column 1 (image_id) is
			' passed to DBReadBinary together with msTemplatePath.
			msTemplateID = mclstTemplate.TextMatrix(mclstTemplate.ListIndex, 0, Nothing)
			Dim result = mcODBC.DBReadBinary(mclstTemplate.TextMatrix(mclstTemplate.ListIndex, 1, Nothing), msTemplatePath, False, False, "")
			miStatus = 1
            Me.Close()
		End If
	End Sub
	
	Private Sub frmNoteDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' The list box is set up before MMPopulateControls because that method may load templates
		' into it.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        mcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.mmStatusLoading, Nothing)
        mcMisc.SetFormDefaults(Me, True)
		SetTabOrder()
		MMFormUseObjects()
		MMSetupListBoxes()
		MMPopulateControls()
		ValidateData(False)
        mcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.mmStatusReady, Nothing)
		' Marks the dialog as loaded but not yet confirmed.
		miStatus = 2
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub frmNoteDialog_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Releases the wrapper's reference to the list box when the form closes.
        mclstTemplate = Nothing
    End Sub

    ''' <summary>
    ''' Always reports False, so this form never signals unsaved changes.
    ''' </summary>
    Public Function CCOWDirtyFlag() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Always returns Nothing.
    ''' </summary>
    Public Function CCOWDefinedMessage() As String
        Return Nothing
    End Function
End Class
