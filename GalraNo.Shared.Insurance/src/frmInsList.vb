' Shows, in a modal dialog, the insurance policies of a patient and the people related to that
' patient, or the plans of an employer. It lets the user add, open, hide, replace and reorder
' them. In person mode the SQL dispatcher loads rows into masSQLData, PopulateInsuranceList turns
' them into the InsuranceDetails list patInsuranceList, and PopulateInsuranceDisplayList draws
' that list as a two-level tree. The tree's hidden columns and each row's ItemDataString carry the
' ids that later actions read back. In employer mode rows go straight into the list box, and an
' icon in the hidden-state column drives hide and replace. Available checks live only in the list
' until ngSaveNotAvailPayer rewrites the exclusion table, so actions that redraw the tree save
' them first and reapply them with ngGetNotAvailPayer afterwards, while coordination-of-benefits
' order changes stay in memory until the form closes.
#Region " Imports "
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.ImGear
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Images
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region

''' <summary>
''' Modal insurance listing. A caller sets Key and InsListMode, and in person mode PatientPersonID
''' as needed, then calls Go. In person mode Key is the patient's person_id; in employer mode it is
''' the employer_id, since every employer query filters employer_id on that same field.
''' </summary>
Friend Class frmInsList
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	''' <summary>
	''' Only stores the shared services; nothing is loaded here. Loading waits for the Load event,
	''' which runs once Go has checked Key and the mode and called ShowDialog. Every later query,
	''' permission check, message box and child dialog reuses these stored objects.
	''' </summary>
	Public Sub New(oMisc As MITAREXMisc, oODBC As NGEPMCDB, oEventSettings As MITAREXEventSettings, oPlaybook As MITAREXPlayBook, oLicense As ZENREROLicense, oSecurity As MITAREXSecurity, oSigEvents As MITAREXSigEvents)
		MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mcMisc = oMisc
        mcODBC = oODBC
        mcEventSettings = oEventSettings
        mcPlaybook = oPlaybook
        mcSecurity = oSecurity
        mcLicense = oLicense
        mcSigEvents = oSigEvents
    End Sub
    ''' <summary>
    ''' Single transaction descriptor reused by nearly every query. Each SQL case and each def_cob
    ''' writer calls Init or creates a new one before use, and a nested SQL call overwrites whatever
    ''' its caller left in it.
    ''' </summary>
    Private mtTrans As MITAREXTransType
    ''' <summary>
    ''' Statement batch for DBExecManyTS. Every batch built in this form leaves index 0 empty and
    ''' fills from index 1; the SQL dispatcher and ReorderPayers release it on exit.
    ''' </summary>
    Private macTransTS() As MITAREXTransTSType
    ''' <summary>
    ''' Target controls for DBTransSingle. Slot 1 is set to lblPatName before the name queries, and
    ''' the label text then holds the fetched name.
    ''' </summary>
    Private moTrans(1) As Object
    ''' <summary>
    ''' Result grid from DBLoadArray, indexed (column, row) with both indexes starting at 1, as the
    ''' row loops and the SQLDataColumns values show.
    ''' </summary>
    Private masSQLData(,) As String
    ''' <summary>
    ''' Column and row counts reported by the latest DBLoadArray or DBTransMulti call. Loops over
    ''' masSQLData and over the employer rows use mlNumRows as their upper bound, so a nested query
    ''' changes them for the caller.
    ''' </summary>
    Private miNumCols As Short
    Private mlNumRows As Integer
    ''' <summary>
    ''' Full name read back from lblPatName before clipping. In employer mode it holds the employer
    ''' name instead, and it serves as the default insured name for the payer lookups.
    ''' </summary>
    Private msPatName As String = ""
    Private msInsuredName As String = ""
    ''' <summary>
    ''' Value of Key: the patient's person_id in person mode, the employer_id in employer mode.
    ''' Almost every query filters on it, and FormClosed resets it to Nothing.
    ''' </summary>
    Private msPersonID As String = ""
    ''' <summary>
    ''' Payer chosen in the employer-mode lookup. ngInsertEmployer links it to the employer, and
    ''' ReplaceEmployerInsurance adds it for each affected person.
    ''' </summary>
    Private msPayerID As String = ""
    ''' <summary>
    ''' Set from the lookup, then replaced by a fresh GUID in ngInsertEmployer, which becomes the
    ''' new employer_payer_id.
    ''' </summary>
    Private msPersonPayerID As String = ""
    ''' <summary>
    ''' Only forwarded to frmPayerLookup in NewPayerList and NewEmpIns.
    ''' </summary>
    Private msPatientPersonID As String = ""
    ''' <summary>
    ''' Raised when the user resizes or reorders columns; FormClosing saves the layout only when it
    ''' is set.
    ''' </summary>
    Private mbColumnPreferencesDirty As Boolean
    ''' <summary>
    ''' Person or employer mode. Every handler branches on it, and Go refuses to show the form for
    ''' any other value.
    ''' </summary>
    Private meInsList As ZENREROInsurance.InsurancePersonEmployer
    Private miInsMode As Short
    Dim fOKOffset As Single
    Dim fCancelOffset As Single
    ''' <summary>
    ''' Captured from the form's designed size, in twips, by InitForm.
    ''' </summary>
    Dim fMinWidth As Single
    Dim fMinHeight As Single
    ''' <summary>
    ''' In-memory model of the person-mode tree. PopulateInsuranceList appends to it,
    ''' PopulateInsuranceDisplayList draws from it, ReorderPayers swaps entries and sets Cob and
    ''' IsUpdated, and the close handlers write the updated Cob values. cmdClose sets it to Nothing
    ''' after writing, so FormClosed's own write block runs only when the form closes some other
    ''' way.
    ''' </summary>
    Private patInsuranceList As New List(Of InsuranceDetails)
    Private msAction As String 
    ''' <summary>
    ''' Direction passed to ReorderPayers by the arrow buttons and by the menu.
    ''' </summary>
    Private Enum ReorderConstants
		RPPROMOTE
		RPDEMOTE
	End Enum
	
	''' <summary>
	''' Operations run by the SQL dispatcher. Some cases call the dispatcher again:
	''' ngRemovePersonPayer reloads with ngAllRelations, and ngRemoveEmployer reloads with
	''' ngLoadEmployer.
	''' </summary>
	Private Enum SQLCallTypes 
		ngLoadPatientName
		ngAllRelations
		ngRemovePersonPayer
		ngReorderPersonPayer
		ngSaveNotAvailPayer
		ngGetNotAvailPayer
		ngLoadEmployer
		ngInsertEmployer
		ngRemoveEmployer
	End Enum
	
	''' <summary>
	''' Item ids given to the popup menu. PopupMenu returns the chosen id, which BuildMenu matches
	''' in its Select Case; the separators also get ids of their own.
	''' </summary>
	Private Enum PopUpConstants 
		PUAddInsurance = 1
		PUModifyInsurance = 2
		PURemoveInsurance = 3
		PUSeparator1 = 4
		PUAuthorization = 5
		PUEligibility = 6
		PUNewReferral = 7
		PUViewReferral = 8
		PUSeparator2 = 9
		PUPromote = 10
		PUDemote = 11
        PUReplaceInsurance=12
    End Enum
	
	''' <summary>
	''' Employer-mode column positions, in the same order as the columns ngLoadEmployer selects:
	''' payer_id, employer_payer_id, delete_ind, payer_name. Column 0 also carries the person icon
	''' on person-mode header rows.
	''' </summary>
	Private Enum PayersListColumns
		PAYER_ID_COL
		PERSON_PAYER_ID_COL
		HIDDEN_COL
		PAYER_NAME_COL
		PAYER_POLICY_NBR_COL
	End Enum
	
	''' <summary>
	''' 1-based column positions in the rows ngAllRelations loads into masSQLData. Position 12
	''' (def_cob) has no name because Cob is taken from row order, which the query sorts by def_cob;
	''' that is why PERSON_PAYER_ID is pinned at 13.
	''' </summary>
	Private Enum SQLDataColumns 
		PAYER_PersonID = 1
		PAYER_LNAME
		PAYER_FNAME
		PAYER_MNAME
		PAYER_RELAT
		Payer
		PAYER_NAME
		Exp_Date
		EMPLOYER_ID
		EMP_NAME
		PERSON_FLAG
		PERSON_PAYER_ID = 13
		PLAN_NBR
		POLICY_NBR
		GROUP_NAME
		GROUP_NBR
		POLICY_EFF_DATE
		delete_ind
	End Enum
	
	''' <summary>
	''' Shortens the displayed name to fit the label, and only when the host is AppPM. Callers copy
	''' the label text into msPatName before calling this, so the stored name stays complete.
	''' </summary>
	Private Sub MMClipTextLabel()
		
		If geSource = SourceApplication.AppPM Then
			lblPatName.Text = mcMisc.ClipText(lblPatName.Text, lblPatName)
		End If
		
	End Sub
	
    Public ReadOnly Property Action() As String
        Get
            Return msAction
        End Get
    End Property

    Public Property Key() As String
        Get
            Return msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    Public Property InsuredName() As String
        Get
            Return msInsuredName
        End Get
        Set(ByVal Value As String)
            msInsuredName = Value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before Go. Load and InitForm read it to pick the columns, queries and captions.
    ''' </summary>
    Public WriteOnly Property InsListMode() As ZENREROInsurance.InsurancePersonEmployer
		Set(ByVal Value As ZENREROInsurance.InsurancePersonEmployer)
			meInsList = Value
		End Set
	End Property

    ''' <summary>
    ''' Only forwarded to the payer lookup dialogs; frmAMIns receives Key as its PatientPersonID
    ''' instead.
    ''' </summary>
    Public Property PatientPersonID() As String

        Get
            Return msPatientPersonID
        End Get
        Set(ByVal value As String)
            msPatientPersonID = value
        End Set
    End Property

    ''' <summary>
    ''' Placeholders that InitForm replaces through SetupImage. Row states are later recognised by
    ''' comparing a cell picture with these exact instances through Equals, which for Image is
    ''' reference identity. Reassigning one of these fields after rows are drawn would therefore
    ''' stop the existing rows from matching.
    ''' </summary>
    Dim pFolder As Image = New System.Drawing.Bitmap(1, 1)
    Dim pInActive As Image = New System.Drawing.Bitmap(1, 1)
    Dim pPerson As Image = New System.Drawing.Bitmap(1, 1)
    Dim pDrag As Image = New System.Drawing.Bitmap(1, 1)
    Dim pFactory As Image = New System.Drawing.Bitmap(1, 1)
    Dim pHide As Image = New System.Drawing.Bitmap(1, 1)
    ''' <summary>
    ''' Same control as lstRelations, held through the list-box wrapper type and assigned in
    ''' InitForm; the code uses both names for the one control.
    ''' </summary>
    Dim mclstRelations As MITAREXListBox
    Dim mpCheck As Image = New System.Drawing.Bitmap(1, 1)
    ''' <summary>
    ''' Available checks that were changed in the list but not yet written. ngSaveNotAvailPayer
    ''' persists them, and the callers reset this flag.
    ''' </summary>
    Private mbDirty As Boolean
    ''' <summary>
    ''' True only while ReplaceEmployerInsurance runs. ToggleHideIndicator then asks the replace
    ''' question instead of the hide question. A No there, or a cancelled lookup in NewEmpIns,
    ''' clears the flag, which tells ReplaceEmployerInsurance to stop and restore the row.
    ''' </summary>
    Private mbReplaceInsurance As Boolean
    ''' <summary>
    ''' Captured by the hide branch of ngRemoveEmployer. ReplaceEmployerInsurance uses them to find
    ''' the person_payer rows that carried the replaced employer plan.
    ''' </summary>
    Private msOriginalPayerId As String
    Private msOriginalEmployerPayerId As String
    ''' <summary>
    ''' Payer name from the employer-mode lookup. It is written to the new person_payer rows and to
    ''' the replacement event.
    ''' </summary>
    Private msPayerName As String
    ''' <summary>
    ''' Releases the native icon handle that GetHicon creates in InitForm.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Writes the pending Available checks, then any changed coordination order, then closes the
    ''' form.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson And mbDirty Then
            SQL(SQLCallTypes.ngSaveNotAvailPayer)
        End If

        ' Only entries touched by ReorderPayers carry IsUpdated, so without a reorder this list is
        ' empty and no def_cob update runs.
        Dim selfInsList = patInsuranceList.FindAll(Function(cobUpdated) cobUpdated.IsUpdated = True).ToList()
        Try
            If selfInsList.Count > 0 Then

                ' Two passes. First every changed row is moved to a high temporary def_cob, then
                ' the final values are written. With A at 1 and B at 2 swapped, writing B=1
                ' directly would briefly give both rows 1; parking them at 9999 and 10000 first
                ' lets B=1 and A=2 land on free values.
                Reorderdef_cob(selfInsList)
                UpdateCOBOrderofPatient(selfInsList)

            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        Finally
            If Not selfInsList Is Nothing Then
                selfInsList = Nothing
            End If
            ' Clearing the list here makes FormClosed, which also runs after Close, skip its own
            ' def_cob write.
            If Not patInsuranceList Is Nothing Then
                patInsuranceList = Nothing
            End If

            Close()
        End Try
		
	End Sub
	
	Private Sub cmdDemote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemote.ClickEvent
		ReorderPayers(ReorderConstants.RPDEMOTE)
	End Sub
	
	Private Sub cmdDrill_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDrill.ClickEvent
		BuildMenu(cmdDrill)
	End Sub
	
	Private Sub cmdPromote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPromote.ClickEvent
		ReorderPayers(ReorderConstants.RPPROMOTE)
	End Sub
	
	Private Sub frmInsList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Windows.Forms.Cursor.Current = Cursors.WaitCursor
		
		'set control defaults
		InitForm()
		
		' Cleared after InitForm has laid out the columns, so only column changes the user makes
		' afterwards cause a save on closing.
		mbColumnPreferencesDirty = False
		'load list(s)
		If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then
			' Order matters here. ngAllRelations draws every Available box checked, and
			' ngGetNotAvailPayer then clears the boxes recorded as excluded; running it first
			' would find no rows to match.
			SQL(SQLCallTypes.ngAllRelations)
			SQL(SQLCallTypes.ngLoadPatientName)
			
			SQL(SQLCallTypes.ngGetNotAvailPayer)
			
			If Not cmdPromote.Visible Then
				cmdPromote.Visible = True
				cmdDemote.Visible = True
			End If
			' msPatName was filled by ngLoadPatientName just above.
			Me.Text = "Insurance Listing - " & msPatName
		ElseIf meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer Then 
			SQL(SQLCallTypes.ngLoadEmployer)
			cmdPromote.Visible = False
			cmdDemote.Visible = False
			Me.Text = "Employer Insurance Association Listing"
			' ngLoadEmployer leaves the raw delete_ind text in the hidden column; this call blanks
			' it and keeps only the hide icon.
			ApplyColumnDeleteInd()
            

        Else
			' Go already refuses other modes before showing the form, so this is reached only if
			' the form is shown some other way.
			mcMisc.ShowMessageBox("frmInsLst Form_load: Invalid Mode received.", MsgBoxStyle.exclamation)
		End If 
		
		Windows.Forms.Cursor.Current = Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Saves the column layout only when the user changed it, keyed by the form name as InitForm's
	''' CustomReorderColumns is. Cancel is read and written back unchanged, so closing is never
	''' blocked here.
	''' </summary>
	Private Sub frmInsList_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
        Dim CloseReason As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        If mbColumnPreferencesDirty Then
            mclstRelations.SaveColumnOrder(Me.Name)
        End If
		eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Runs however the form is closed. The def_cob write runs only while patInsuranceList is still
    ''' set, which means cmdClose did not already write and clear it. The field resets in the
    ''' Finally block depend on that same condition.
    ''' </summary>
    Private Sub frmInsList_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim selfInsList As List(Of InsuranceDetails) = Nothing

        If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson And mbDirty Then
            SQL(SQLCallTypes.ngSaveNotAvailPayer)
        End If

        If Not patInsuranceList Is Nothing Then
            ' Same selection as in cmdClose_Click: only the reordered entries are written.
            selfInsList = IIf(Not patInsuranceList Is Nothing, patInsuranceList.FindAll(Function(cobUpdated) cobUpdated.IsUpdated = True).ToList(), vbNull)
            Try
                If selfInsList.Count > 0 Then
                    Reorderdef_cob(selfInsList)
                    UpdateCOBOrderofPatient(selfInsList)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            Finally
                If Not selfInsList Is Nothing Then
                    selfInsList = Nothing
                End If

                If Not patInsuranceList Is Nothing Then
                    patInsuranceList = Nothing
                End If
                ' With the mode set back to undefined, a reused instance fails Go's mode check
                ' until InsListMode is set again.
                meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeUndefined
                msPersonID = Nothing
                msInsuredName = Nothing
                msPayerID = Nothing
                msPatientPersonID = Nothing
                msPersonPayerID = Nothing
                mbDirty = False

                'set object references to nothing
                System.Array.Clear(moTrans, 0, moTrans.Length)
                mtTrans = Nothing
                macTransTS = Nothing
                masSQLData = Nothing
                mclstRelations = Nothing
                pFolder = Nothing
                pInActive = Nothing
                pPerson = Nothing
                pDrag = Nothing
                pFactory = Nothing
                pHide = Nothing
                mpCheck = Nothing

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Toggles the Available check on a person-mode insurance row; it needs update permission.
    ''' </summary>
    Private Sub lstRelations_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstRelations.ItemClick

        If Not mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure) Then Exit Sub

		'watch for click over the Delete (X) Column
		If AreaType = 5 And Button = 1 Then
			' Only person mode has the Available column; employer-mode clicks fall through without
			' effect.
			If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then
				Select Case ColNum
					Case 1
						
						With mclstRelations
                            Dim sCob As String = Trim(.TextMatrix(.ListIndex, 8, Nothing))
                            ' Only rows with a person_payer_id (hidden column 8) or an employer id
                            ' (hidden column 10) are insurance rows. Person header rows have
                            ' neither and stay untouched.
                            If sCob <> Nothing Or Trim(.TextMatrix(.ListIndex, 10, Nothing)) <> Nothing Then

                                ' A cell without a picture reports the wrapper's null-image
                                ' object, so this type test means "currently unchecked".
                                If (TypeOf (.CellPicture(.ListIndex, ColNum)) Is MITAREXListBox.MITAREXNullImage) Then
                                    'We are toggeling
                                    .CellPictureAlign(.ListIndex, 1) = PictureHAlignments.Right
                                    .CellPicture(.ListIndex, 1) = mpCheck
                                Else
                                    'We are turning off
                                    .CellPicture(.ListIndex, 1) = Nothing
                                End If
                            End If
						End With
				End Select
				' Nothing is written yet. The change is persisted by ngSaveNotAvailPayer at the
				' next save point: opening maintenance, a menu action, a reorder or closing.
				mbDirty = True
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' The Delete key hides or unhides the selected insurance; it needs delete permission.
	''' </summary>
	Private Sub lstRelations_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstRelations.KeyDownEvent
		
		If Not mcSecurity.CheckModuleDeleteAccess(PermPosModule.ngInsListingSecure) Then Exit Sub
		
		If mclstRelations.ListIndex > -1 And KeyCode = System.Windows.Forms.Keys.Delete Then
			Select Case meInsList
				Case ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson
					' Person mode toggles person_payer.delete_ind for the selected row and reloads
					' the tree.
					SQL(SQLCallTypes.ngRemovePersonPayer)
				Case ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer
					' Employer mode first flips the icon, after a confirmation, and
					' ngRemoveEmployer then reads that icon to decide whether to write 'Y' or 'N'.
					' The order of these two calls is what links them.
					ToggleHideIndicator()
					SQL(SQLCallTypes.ngRemoveEmployer)
			End Select
		End If
		
	End Sub
	
	''' <summary>
	''' Enter on an insurance row opens it in the maintenance dialog; it needs update permission.
	''' </summary>
	Private Sub lstRelations_KeyPress(ByRef KeyAscii As Short) Handles lstRelations.KeyPress

        If Not mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure) Then Exit Sub

		If KeyAscii = System.Windows.Forms.Keys.Return Then
			With mclstRelations
				If .ListIndex <> - 1 Then
					' Level 1 rows are insurances; level 0 rows are people and are ignored.
					If .ItemLevel(.ListIndex) = 1 Then
						If (mbDirty) Then
							' Saved first because OpenInsMaint may reload the tree, which redraws
							' every row as available.
							SQL(SQLCallTypes.ngSaveNotAvailPayer)
							mbDirty = False
						End If
						OpenInsMaint()
						' Reapplies the saved exclusions to the redrawn rows.
						SQL(SQLCallTypes.ngGetNotAvailPayer)
					End If
				End If
			End With
		End If
		
	End Sub
	
	Private Sub lstRelations_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstRelations.MouseUp
		
		If Button = 2 Then
			' The right button opens the same action menu as cmdDrill; BuildMenu places it
			' differently depending on the control passed.
			BuildMenu(lstRelations)
		End If
		
	End Sub
	
	''' <summary>
	''' Either this change or a column reorder makes FormClosing save the column layout.
	''' </summary>
	Private Sub lstRelations_ColumnSize() Handles lstRelations.ColumnSize
		mbColumnPreferencesDirty = True
	End Sub
	
	Private Sub lstRelations_ColumnsReordered() Handles lstRelations.ColumnsReordered
		mbColumnPreferencesDirty = True
	End Sub
	
    ''' <summary>
    ''' Dispatcher for every database operation of the form. The cases share mtTrans, masSQLData,
    ''' miNumCols and mlNumRows, and some call the dispatcher again, so a nested call replaces the
    ''' caller's data. Any error is reported through MMErrorMsg and leaves through PROC_EXIT.
    ''' </summary>
    Private Sub SQL(ByVal lMode As SQLCallTypes)
        On Error GoTo PROC_ERR

        Dim lRetVal As Short = 0
        Dim iPos As Integer = 0
        Dim sTemp As String
        'UPGRADE_NOTE: iRow was upgraded to iRow_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim iRow_Renamed As Integer
        Dim lCol As Short
        Dim iNewRow As Integer

        Select Case lMode
            ' Loads the patient's name as one formatted full-name column into lblPatName.
            Case SQLCallTypes.ngLoadPatientName
                mtTrans = New MITAREXTransType
                With mtTrans
                    .Init()
                    .trans = "SELECT"
                    .table = "person"
                    .columns = "first_name,middle_name,last_name"
                    .where = "WHERE person_id = '" & SqlText(msPersonID) & "'"
                    .FormatCol(1) = TransTypeFormat.mmFormatFullName
                    ' DBTransSingle delivers the formatted value into the control held in
                    ' moTrans(1).
                    moTrans(1) = lblPatName
                End With
                lRetVal = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mtTrans))
                ' Read before clipping, so msPatName keeps the whole name even when the label is
                ' shortened.
                msPatName = Trim(lblPatName.Text)
                MMClipTextLabel()

            ' Rebuilds the person-mode tree from two queries: the patient's own coverage, then the
            ' coverage of related people. Both result sets feed patInsuranceList, which is then
            ' drawn in a single pass.
            Case SQLCallTypes.ngAllRelations

                'Clear list, turn on bulk update
                mclstRelations.Clear()
                mclstRelations.BulkUpdate = True

                'Person information and payer information
                mtTrans = New MITAREXTransType
                With mtTrans
                    .Init()
                    .trans = "SELECT"
                    ' Twenty columns. person_payer rows carry 'Y' in column 11, while the
                    ' patient's employer plans carry 'N', a NULL def_cob and their
                    ' employer_payer_id in the person_payer_id slot. Column 5 is empty here, which
                    ' PopulateInsuranceList reads as SELF, and columns 8 and 18 are formatted as
                    ' dates.
                    .columns = "per.person_id, per.last_name, per.first_name, per.middle_name, '', pp.payer_id, pp.payer_name " & "PN, policy_exp_date, pp.employer_id, '', 'Y', pp.def_cob, pp.person_payer_id, pp.plan_nbr, " & "pp.policy_nbr, pp.group_name, pp.group_nbr, pp.policy_eff_date, pp.delete_ind, pp.new_emp_ins_ind "
                    .FormatCol(8) = TransTypeFormat.mmFormatDate
                    .FormatCol(18) = TransTypeFormat.mmFormatDate
                    .table = "person per, person_payer pp"
                    .where = "WHERE (per.person_id = '" & SqlText(msPersonID) & "') and (per.person_id = pp.person_id) " & "UNION SELECT per.person_id, " & "per.last_name, per.first_name, per.middle_name, '', emp.payer_id, payer_mstr.payer_name PN, '', " & "pemp.employer_id, employer_mstr.name, 'N', NULL, emp.employer_payer_id, '', '', '', '', '', '', '' FROM person per, employer_payers emp, person_employers pemp, payer_mstr, employer_mstr WHERE (per.person_id = '" & SqlText(msPersonID) & "') and (per.person_id = pemp.person_id) and (emp.employer_id = pemp.employer_id) " & "and (emp.employer_id = employer_mstr.employer_id) and (emp.payer_id = payer_mstr.payer_id) and (emp.delete_ind <> 'Y' or emp.delete_ind is null)"
                    ' Sorting by name, then column 11 descending, then def_cob, puts each person's
                    ' own policies before the employer plans and keeps them in def_cob order. That
                    ' is the order PopulateInsuranceList numbers as Cob 1, 2, 3.
                    .OrderBy = "Order by 2, 3, 4, 11 Desc, 12, 7"
                End With
                lRetVal = mcMisc.Process(mcODBC.DBLoadArray(MtTrans, masSQLData, miNumCols, mlNumRows))
                ' When there are rows, the list is rebuilt from scratch before the relation query
                ' appends to it.
                If mlNumRows > 0 Then
                    If patInsuranceList.Count > 0 Then
                        patInsuranceList.Clear()
                    End If

                    PopulateInsuranceList(patInsuranceList)
                Else
                    ' No own coverage, so a lone Patient row is drawn now. If the relation query
                    ' finds rows, PopulateInsuranceDisplayList clears the list and draws the
                    ' Patient row again; otherwise this row is all that shows.
                    With mclstRelations
                        iPos = .AddTreeItem("Patient", 0, 0)
                        .CellPicture(0, PayersListColumns.PAYER_ID_COL) = pPerson
                        .ItemDataString(0) = msPersonID
                        If patInsuranceList.Count > 0 Then
                            patInsuranceList.Clear()
                        End If
                    End With
                End If

                ' Dropped so that the next DBLoadArray starts from an empty grid.
                masSQLData = Nothing

                 
                'Person information and relationship payer information
                mtTrans = New MITAREXTransType
                With mtTrans
                    .Init()
                    .trans = "SELECT"
                    ' Same column layout as the first query minus the trailing column, so
                    ' SQLDataColumns fits both. Column 5 here is the relation description from
                    ' code_tables instead of empty.
                    .columns = "per.person_id, per.last_name, per.first_name, per.middle_name, ct.description, pp.payer_id, pp.payer_name " & "PN, pp.policy_exp_date, pp.employer_id, '', 'Y', pp.def_cob, pp.person_payer_id, pp.plan_nbr, " & "pp.policy_nbr, pp.group_name, pp.group_nbr, pp.policy_eff_date, pp.delete_ind"
                    .FormatCol(8) = TransTypeFormat.mmFormatDate
                    .FormatCol(18) = TransTypeFormat.mmFormatDate
                    .table = "person_relationship pr, person per, code_tables ct, person_payer pp "
                    ' Related people are those whose person_relationship row points at the patient
                    ' and is not deleted. Relation codes '21' and 'G8' are kept only when that
                    ' person is the patient's guarantor. Each person's own policies and their
                    ' employer's non-deleted plans are unioned, as in the first query.
                    .where = "WHERE (pr.related_person_id = '" & SqlText(msPersonID) & "') and (per.person_id = pr.person_id) " & "and (ct.code = pr.relation_code and ct.code_type = 'relation') and (pp.person_id = pr.person_id) " & "and (pr.delete_ind <> 'Y' or pr.delete_ind is null) and ((pr.relation_code <> '21') and (pr.relation_code <> 'G8') or exists " & "(select pt.guar_id from patient pt where pt.person_id = '" & SqlText(msPersonID) & "'" & "and pt.guar_id = per.person_id)) " & "UNION SELECT per.person_id, " & "per.last_name, per.first_name, per.middle_name, ct.description,employer_payers.payer_id, payer_mstr.payer_name PN, '', " & "person_employers.employer_id, employer_mstr.name, 'N', NULL, employer_payers.employer_payer_id, " & "'', '', '', '', '', '' " & "FROM person_relationship pr, person per, employer_payers, person_employers, payer_mstr, employer_mstr, code_tables ct WHERE (pr.related_person_id = '" & SqlText(msPersonID) & "') and (per.person_id = pr.person_id)" & " and (per.person_id = person_employers.person_id) and (pr.delete_ind <> 'Y' or pr.delete_ind is null) and (employer_payers.employer_id = person_employers.employer_id) and (employer_mstr.employer_id = employer_payers.employer_id)" & " and (employer_payers.payer_id = payer_mstr.payer_id) and (ct.code = pr.relation_code and ct.code_type = 'relation') " & "and (employer_payers.delete_ind <> 'Y' or employer_payers.delete_ind is null) and ((pr.relation_code <> '21') and (pr.relation_code <> 'G8') or exists " & "(select pt.guar_id from patient pt where pt.person_id = '" & SqlText(msPersonID) & "'" & "and pt.guar_id = per.person_id)) "
                    .OrderBy = "Order by 2, 3, 4, 11 Desc, 12, 7"
                End With
                lRetVal = mcMisc.Process(mcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows))

                If mlNumRows > 0 Then

                    PopulateInsuranceList(patInsuranceList)
                End If

                ' Drawn even when the relation query returns nothing, so the patient's own rows
                ' still appear.
                PopulateInsuranceDisplayList(patInsuranceList)

                'Expand all lists
                With mclstRelations
                    ' Every row with children is expanded, so all insurances show without the user
                    ' opening each person.
                    For lCol = 0 To (.ListCount - 1) : If lstRelations.DependentCount(lCol, 1) > 0 Then lstRelations.ItemExpandAll(lCol) = True
                    Next lCol

                    'Turn off bulk update, Set ListIndex to 0 to start with
                    .BulkUpdate = False
                    If (.ListCount > 0) Then
                        mclstRelations.ListIndex = 0
                        .Selected(0) = True
                    End If
                End With


            ' Toggles the hidden state of the selected person_payer row. The id comes from field 9
            ' of the row's ItemDataString, and if no row matches, nothing changes.
            Case SQLCallTypes.ngRemovePersonPayer
                'Get current status of the person payer
                mtTrans = New MITAREXTransType
                With mtTrans
                    .Init()
                    .trans = "SELECT"
                    .columns = "delete_ind "
                    .table = "person_payer"
                    .where = "WHERE person_payer_id = '" & SqlText(mcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex), vbLf, 9)) & "'"
                End With
                lRetVal = mcMisc.Process(mcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows))
                If mlNumRows > 0 Then
                    sTemp = Trim(masSQLData(1, 1))
                Else
                    Exit Sub
                End If

                ' Only 'N' counts as visible; it asks for confirmation before writing 'Y'. 'Y', a
                ' blank or a null take the other branch and write 'N', so the action unhides.
                ' Cancel leaves the row as it is.
                If sTemp = "N" Then

                    'In the original Izc the message said, Confirm delete of person's payer
                    lRetVal = mcMisc.ShowMessageBox("Confirm hide of insurance.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
                    If lRetVal = MsgBoxResult.Cancel Then Exit Sub
                    'Then run an SQL update to set a "Deleted" indicator rather than really deleting the row
                    '(necessary since more than one relation may be tied to a single person_payer_id)
                    mactranstS = Nothing
                    ReDim macTransTS(1)
                    macTransTS(1) = New MITAREXTransTSType
                    macTransTS(1).sql = "UPDATE person_payer SET delete_ind = 'Y' WHERE person_payer_id = '" & SqlText(mcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex), vbLf, 9)) & "'"
                Else
                    mactranstS = Nothing
                    ReDim macTransTS(1)
                    macTransTS(1) = New MITAREXTransTSType
                    macTransTS(1).sql = "UPDATE person_payer SET delete_ind = 'N' WHERE person_payer_id = '" & SqlText(mcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex), vbLf, 9)) & "'"
                End If
                lRetVal = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))
                ' The reload redraws every row checked, so callers that need the exclusions follow
                ' it with ngGetNotAvailPayer.
                SQL(SQLCallTypes.ngAllRelations)


            ' Adds one employer_payers row linking the employer (held in msPersonID in this mode)
            ' to msPayerID under a newly generated id.
            Case SQLCallTypes.ngInsertEmployer
                ' Replaces the id the lookup returned; this GUID becomes the new
                ' employer_payer_id.
                msPersonPayerID = mcODBC.CreateGUID
                'Insert person_payer table data
                mtTrans = New MITAREXTransType
                With mtTrans
                    .Init()
                    .trans = "Insert"
                    .table = "employer_payers"
                    .VarColumns = "employer_id, payer_id, employer_payer_id"
                    .Vars(1) = msPersonID
                    .Vars(2) = msPayerID
                    .Vars(3) = msPersonPayerID
                    .Signature = SignatureFormat.All
                End With
                lRetVal = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mtTrans))

            ' Writes the hidden state shown by the selected row's icon, which ToggleHideIndicator
            ' has just flipped: an empty cell writes delete_ind 'N', the pHide icon writes 'Y'. If
            ' the user declined the prompt the icon stays empty, so 'N' is written again and the
            ' row stays visible.
            Case SQLCallTypes.ngRemoveEmployer
                If (TypeOf (mclstRelations.CellPicture(mclstRelations.ListIndex, PayersListColumns.HIDDEN_COL)) Is MITAREXListBox.MITAREXNullImage) Then
                    '' unhide the insurance
                    ReDim macTransTS(1)
                    macTransTS(1) = New MITAREXTransTSType
                    macTransTS(1).sql = "Update employer_payers " & " set delete_ind = 'N' " & "WHERE employer_payer_id = '" & SqlText(mclstRelations.TextMatrix(mclstRelations.ListIndex, PayersListColumns.PERSON_PAYER_ID_COL, Nothing)) & "'"
                    lRetVal = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))
                    SQL(SQLCallTypes.ngLoadEmployer)
                    ApplyColumnDeleteInd()
                ElseIf ((TypeOf (mclstRelations.CellPicture(mclstRelations.ListIndex, PayersListColumns.HIDDEN_COL)) Is MITAREXListBox.MITAREXNullImage) = False) Then

                    If (mclstRelations.CellPicture(mclstRelations.ListIndex, PayersListColumns.HIDDEN_COL).Equals(pHide)) Then 
                        ReDim macTransTS(1)
                        '' hide the insurance
                        macTransTS(1) = New MITAREXTransTSType
                        macTransTS(1).sql = "Update employer_payers " & " set delete_ind = 'Y' " & "WHERE employer_payer_id = '" & SqlText(mclstRelations.TextMatrix(mclstRelations.ListIndex, PayersListColumns.PERSON_PAYER_ID_COL, Nothing)) & "'"
                        lRetVal = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))
                        ' Remembered before the reload so that ReplaceEmployerInsurance can find
                        ' the people who carried this plan.
                        msOriginalEmployerPayerId = mclstRelations.TextMatrix(mclstRelations.ListIndex, PayersListColumns.PERSON_PAYER_ID_COL, Nothing)
                        msOriginalPayerId = mclstRelations.TextMatrix(mclstRelations.ListIndex, PayersListColumns.PAYER_ID_COL, Nothing)
                        SQL(SQLCallTypes.ngLoadEmployer)
                        ApplyColumnDeleteInd()
                    End If
                End If

            ' Employer-mode load: the employer's name goes into lblPatName, then the employer's
            ' payers go straight into the list.
            Case SQLCallTypes.ngLoadEmployer
                'Person name
                mtTrans = New MITAREXTransType
                With mtTrans
                    .Init()
                    .trans = "SELECT"
                    .table = "employer_mstr EM"
                    .columns = "name"
                    .where = "WHERE employer_id = '" & SqlText(msPersonID) & "'"
                    moTrans(1) = lblPatName
                End With
                lRetVal = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mtTrans))
                msPatName = Trim(lblPatName.Text)
                MMClipTextLabel()
                lblInfo(0).Text = "Employer:"
                ' Places the name 30 twips right of the caption, whose width changes with the text
                ' just set.
                lblPatName.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lblInfo(0).Left) + VB6.PixelsToTwipsX((lblInfo(0).Width)) + 30)
                'Employer insurance
                mtTrans = New MITAREXTransType
                With mtTrans
                    .Init()
                    .trans = "SELECT"
                    .table = "employer_payers EM, payer_mstr PM"
                    ' Column order must match PayersListColumns. delete_ind lands in HIDDEN_COL as
                    ' text 'Y', 'N' or blank.
                    .columns = "EM.payer_id,EM.employer_payer_id,EM.delete_ind,PM.payer_name"
                    .ColNames = "-,-,Plan Name"
                    .ColWidths = "0," & Trim(mcMisc.mmGrouchoPictureWidth) & ",4200"
                    .where = "WHERE EM.employer_id = '" & SqlText(msPersonID) & "' and EM.payer_id = PM.payer_id"
                    .OrderBy = "order by PM.payer_name"

                End With
                ' DBTransMulti fills lstRelations itself and reports the row count in mlNumRows.
                lRetVal = mcMisc.Process(mcODBC.DBTransMulti(lstRelations, mtTrans, miNumCols, mlNumRows))

                ' Turns the raw delete_ind into the icon that ToggleHideIndicator, BuildMenu and
                ' ngRemoveEmployer test.
                For iRow_Renamed = 0 To mlNumRows - 1
                    If mclstRelations.TextMatrix(iRow_Renamed, PayersListColumns.HIDDEN_COL) = "Y" Then
                        mclstRelations.CellPicture(iRow_Renamed, PayersListColumns.HIDDEN_COL) = pHide
                    Else
                        'You must set to null for it to erase, Nothing does not work - it thinks it was not set
                        mclstRelations.CellPicture(iRow_Renamed, PayersListColumns.HIDDEN_COL) = Nothing
                    End If
                Next iRow_Renamed
                If (mclstRelations.ListCount > 0) Then
                    mclstRelations.ListIndex = 0
                    mclstRelations.Selected(0) = True
                End If
            ' Rewrites the patient's exclusion table from the current Available checks. The batch
            ' holds one delete of all the patient's rows followed by one insert per unchecked
            ' insurance row.
            Case SQLCallTypes.ngSaveNotAvailPayer
                ' Inserting a new row that has no entries because there are no payers
                ReDim macTransTS(mclstRelations.ListCount)
                ' Sizing by ListCount fits the delete at index 1 plus at most ListCount-1 inserts,
                ' because row 0, the Patient header, is skipped. With 5 rows that is indexes 1 to
                ' 5; unused slots stay Nothing.
                iNewRow = 1
                With mclstRelations
                    macTransTS(iNewRow) = New MITAREXTransTSType
                    macTransTS(iNewRow).sql = "delete person_payers_rel_exclud where person_id = '" & SqlText(msPersonID) & "'"
                End With

                For iRow_Renamed = 1 To mclstRelations.ListCount - 1
                    With mclstRelations
                        ' Unchecked insurance rows only: the Available cell holds the null image,
                        ' and there is a person_payer_id or an employer id in the hidden columns.
                        If (TypeOf .CellPicture(iRow_Renamed, 1) Is MITAREXListBox.MITAREXNullImage) And (Trim(.TextMatrix(iRow_Renamed, 8, Nothing)) <> Nothing Or Trim(.TextMatrix(iRow_Renamed, 10, Nothing)) <> Nothing) Then
                            iNewRow = iNewRow + 1
                            macTransTS(iNewRow) = New MITAREXTransTSType
                            Dim sTempGuidCode As String = mcODBC.CreateGUID()
                            With mTTrans
                                .Init()
                                .Trans = "INSERT"
                                .Table = "person_payers_rel_exclud"
                                .VarColumns = "npre_id, person_id, person_payer_id, relation_person_id, employer_id "

                                .Vars(1) = sTempGuidCode
                                .Vars(2) = msPersonID
                                ' Hidden columns 8, 9 and 10 supply the person_payer_id, the
                                ' insured person's id and the employer id.
                                .Vars(3) = mclstRelations.TextMatrix(iRow_Renamed, 8, Nothing)
                                .Vars(4) = mclstRelations.TextMatrix(iRow_Renamed, 9, Nothing)
                                .Vars(5) = mclstRelations.TextMatrix(iRow_Renamed, 10, Nothing)
                                .VarFormat(5) = TransTypeFormat.Blank100
                                .Signature = SignatureFormat.All
                                .GenSQL = True

                            End With
                            lRetVal = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mTTrans))
                            ' With GenSQL set, the statement text built on mtTrans is copied into
                            ' the batch, and the delete and all the inserts then run together
                            ' below.
                            macTransTS(iNewRow).sql = mtTrans.sql
                        End If
                    End With
                Next
                lRetVal = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))

            ' Reads the patient's excluded insurances and clears the Available check on the
            ' matching rows. Rows are drawn checked, so only the exclusions need applying; rows
            ' without a saved exclusion keep their check.
            Case SQLCallTypes.ngGetNotAvailPayer
                masSQLData = Nothing
                ' Inserting a new row that has no entries because there are no payers
                mtTrans = New MITAREXTransType
                With mTTrans
                    .Init()
                    .Trans = "SELECT"
                    .Columns = "nprs.person_payer_id, nprs.relation_person_id, nprs.person_id "
                    .Table = "person_payers_rel_exclud nprs"
                    .where = "WHERE nprs.person_id = '" & SqlText(msPersonID) & "'"
                End With
                lRetVal = mcMisc.Process(mcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows))
                If mlNumRows > 0 Then

                    With mclstRelations
                        For iRow_Renamed = 1 To mclstRelations.ListCount - 1
                            For lCol = 1 To mlNumRows
                                ' A match needs both hidden ids: person_payer_id in column 8 and
                                ' the insured person's id in column 9. Here lCol walks the result
                                ' rows.
                                If masSQLData(1, lCol) = .TextMatrix(iRow_Renamed, 8, Nothing) And masSQLData(2, lCol) = .TextMatrix(iRow_Renamed, 9, Nothing) Then
                                    .CellPictureAlign(iRow_Renamed, 1) = PictureHAlignments.Right
                                    .CellPicture(iRow_Renamed, 1) = Nothing
                                    Exit For
                                End If
                            Next lCol
                        Next iRow_Renamed
                    End With
                End If


        End Select

' Every exit, normal or after an error, releases the batch.
PROC_EXIT:
        macTransTS = Nothing
        Exit Sub

PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
        GoTo PROC_EXIT
    End Sub
	
	''' <summary>
	''' Draws one insurance row from masSQLData row i under the person row iParent. It uses the same
	''' layout and icon rules as AllRelCheckFromList, which does the same from an InsuranceDetails
	''' entry.
	''' </summary>
	Private Sub AllRelCheck(ByRef i As Short, ByVal iParent As Integer)
		
		On Error GoTo PROC_ERR
		
		Dim iPos As Integer
		Dim bFoundDuplicate As Boolean
        Dim sexpDate As String
        Dim sdeleteind As String
        ' ItemDataString layout, read back elsewhere with StringParse on vbLf: 1 name, 2 relation,
        ' 3 payer id, 4 person id, 5 expiry, 6 employer id, 7 employer name, 8 person flag, 9
        ' person_payer_id. BuildMenu tests field 8 for 'Y', and ngRemovePersonPayer and
        ' OpenInsMaint use field 9.
        Dim sInsuranceList As String = RTrim(masSQLData(2, i)) + ", " + RTrim(masSQLData(3, i)) + " " + RTrim(masSQLData(4, i)) + vbLf + RTrim(masSQLData(5, i)) + vbLf + RTrim(masSQLData(6, i)) + vbLf + RTrim(masSQLData(1, i)) + vbLf + RTrim(masSQLData(8, i)) + vbLf + RTrim(masSQLData(9, i)) + vbLf + RTrim(masSQLData(10, i)) + vbLf + RTrim(masSQLData(11, i)) + vbLf + RTrim(masSQLData(13, i))
        bFoundDuplicate = False
        With mclstRelations

            If bFoundDuplicate Then Exit Sub

           ' Rows without a payer id draw nothing.
           If RTrim(masSQLData(SQLDataColumns.Payer, i)) <> Nothing Then

                ' There are three kinds of row: no employer, an employer with person flag 'Y', and
                ' an employer plan with flag 'N', whose caption adds the employer name.
                If (Trim(masSQLData(SQLDataColumns.EMPLOYER_ID, i)) = Nothing) Then
                    iPos = .AddTreeItem(RTrim(masSQLData(SQLDataColumns.PAYER_NAME, i)), iParent, 1)
                    .CellPictureAlign(iPos, 1) = PictureHAlignments.Right
                    .CellPicture(iPos, 1) = mpCheck
                    .CellText(iPos, 2) = masSQLData(SQLDataColumns.PLAN_NBR, i)
                    .CellText(iPos, 3) = masSQLData(SQLDataColumns.POLICY_NBR, i)
                    .CellText(iPos, 4) = masSQLData(SQLDataColumns.GROUP_NAME, i)
                    .CellText(iPos, 5) = masSQLData(SQLDataColumns.GROUP_NBR, i)
                    .CellText(iPos, 6) = masSQLData(SQLDataColumns.POLICY_EFF_DATE, i)
                    .CellText(iPos, 7) = masSQLData(SQLDataColumns.Exp_Date, i)
                    .CellText(iPos, 8) = masSQLData(SQLDataColumns.PERSON_PAYER_ID, i)
                    .CellText(iPos, 9) = masSQLData(SQLDataColumns.PAYER_PersonID, i)
                    .CellText(iPos, 10) = masSQLData(SQLDataColumns.EMPLOYER_ID, i)
                    ' Column 0 icon: an expiry before the database's current date gives pInActive;
                    ' otherwise person-owned rows get pFolder and employer plans get pFactory. A
                    ' delete_ind of 'Y' then replaces a person-owned row's icon with pHide.
                    If Trim(masSQLData(SQLDataColumns.PERSON_FLAG, i)) = "Y" Then
                        sexpDate = masSQLData(SQLDataColumns.Exp_Date, i)
                        If sexpDate <> Nothing Then
                            ' The date comes from the database server for each row and DateValue
                            ' drops the time, so a policy expiring today still shows as active;
                            ' only a strictly earlier date counts as expired.
                            If DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY")) Then
                                .CellPicture(iPos, 0) = pInActive
                            Else
                                .CellPicture(iPos, 0) = pFolder
                            End If
                        Else
                            .CellPicture(iPos, 0) = pFolder
                        End If
                        sdeleteind = masSQLData(SQLDataColumns.delete_ind, i)
                        If sdeleteind = "Y" Then
                            .CellPicture(iPos, 0) = pHide
                        End If
                    Else

                        sexpDate = masSQLData(SQLDataColumns.Exp_Date, i)
                        If sexpDate <> Nothing Then
                            If DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY")) Then
                                .CellPicture(iPos, 0) = pInActive
                            Else
                                .CellPicture(iPos, 0) = pFactory
                            End If
                        Else
                            .CellPicture(iPos, 0) = pFactory
                        End If
                    End If
                    .ItemDataString(iPos) = sInsuranceList
                Else
                    If Trim(masSQLData(SQLDataColumns.PERSON_FLAG, i)) = "Y" Then

                        iPos = .AddTreeItem(RTrim(masSQLData(SQLDataColumns.PAYER_NAME, i)), iParent, 1)
                        .CellPictureAlign(iPos, 1) = PictureHAlignments.Right
                        .CellPicture(iPos, 1) = mpCheck
                        .CellText(iPos, 2) = masSQLData(SQLDataColumns.PLAN_NBR, i)
                        .CellText(iPos, 3) = masSQLData(SQLDataColumns.POLICY_NBR, i)
                        .CellText(iPos, 4) = masSQLData(SQLDataColumns.GROUP_NAME, i)
                        .CellText(iPos, 5) = masSQLData(SQLDataColumns.GROUP_NBR, i)
                        .CellText(iPos, 6) = masSQLData(SQLDataColumns.POLICY_EFF_DATE, i)
                        .CellText(iPos, 7) = masSQLData(SQLDataColumns.Exp_Date, i)
                        .CellText(iPos, 8) = masSQLData(SQLDataColumns.PERSON_PAYER_ID, i)
                        .CellText(iPos, 9) = masSQLData(SQLDataColumns.PAYER_PersonID, i)
                        .CellText(iPos, 10) = masSQLData(SQLDataColumns.EMPLOYER_ID, i)

                        sexpDate = masSQLData(SQLDataColumns.Exp_Date, i)
                        If sexpDate <> Nothing Then
                            If DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY")) Then
                                .CellPicture(iPos, 0) = pInActive
                            Else
                                .CellPicture(iPos, 0) = pFolder
                            End If
                        Else
                            .CellPicture(iPos, 0) = pFolder
                        End If
                        sdeleteind = masSQLData(SQLDataColumns.delete_ind, i)
                        If sdeleteind = "Y" Then
                            .CellPicture(iPos, 0) = pHide
                        End If
                    Else
                        ' Employer plan: the caption reads "Payer (Employer)", and pFactory marks
                        ' the row for the checks in ReorderPayers, BuildMenu and the double-click
                        ' handler.
                        iPos = .AddTreeItem(RTrim(masSQLData(SQLDataColumns.PAYER_NAME, i)) & " (" & RTrim(masSQLData(SQLDataColumns.EMP_NAME, i)) & ")", iParent, 1)
                        .CellPictureAlign(iPos, 1) = PictureHAlignments.Right
                        .CellPicture(iPos, 1) = mpCheck
                        .CellText(iPos, 2) = masSQLData(SQLDataColumns.PLAN_NBR, i)
                        .CellText(iPos, 3) = masSQLData(SQLDataColumns.POLICY_NBR, i)
                        .CellText(iPos, 4) = masSQLData(SQLDataColumns.GROUP_NAME, i)
                        .CellText(iPos, 5) = masSQLData(SQLDataColumns.GROUP_NBR, i)
                        .CellText(iPos, 6) = masSQLData(SQLDataColumns.POLICY_EFF_DATE, i)
                        .CellText(iPos, 7) = masSQLData(SQLDataColumns.Exp_Date, i)
                        .CellText(iPos, 8) = masSQLData(SQLDataColumns.PERSON_PAYER_ID, i)
                        .CellText(iPos, 9) = masSQLData(SQLDataColumns.PAYER_PersonID, i)
                        .CellText(iPos, 10) = masSQLData(SQLDataColumns.EMPLOYER_ID, i)

                        sexpDate = masSQLData(SQLDataColumns.Exp_Date, i)
                        If sexpDate <> Nothing Then
                            If DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY")) Then
                                .CellPicture(iPos, 0) = pInActive
                            Else
                                .CellPicture(iPos, 0) = pFactory
                            End If
                        Else
                            .CellPicture(iPos, 0) = pFactory
                        End If
                    End If
                    .ItemDataString(iPos) = sInsuranceList
                End If
            End If

        End With

		Exit Sub
		
PROC_ERR: 
        Dim lRetVal As Short : mcMisc.MMErrorMsg(Err, TypeName(Me), "AllRelCheck")
		
	End Sub

    ''' <summary>
    ''' Employer mode: replaces the raw delete_ind text with an icon. 'Y' becomes pHide, any other
    ''' value keeps the icon ngLoadEmployer set, and the text is blanked in both cases so only icons
    ''' show.
    ''' </summary>
    Public Sub ApplyColumnDeleteInd()
        Dim Index As Integer = mclstRelations.ListCount()
        For iRow As Integer = 0 To Index - 1
            If lstRelations.List(iRow, 2).Text = "Y" Then
                lstRelations.List(iRow, 2).Text = Nothing
                lstRelations.CellPicture(iRow, PayersListColumns.HIDDEN_COL) = pHide
            Else
                lstRelations.List(iRow, 2).Text = Nothing
            End If
        Next
    End Sub
	
	''' <summary>
	''' Builds and shows the action menu for the current selection, then runs the chosen action. In
	''' person mode most insurance actions are enabled only for the person's own policies. In
	''' employer mode the hide item is checked for a hidden row, and replace is offered only for
	''' visible rows.
	''' </summary>
	Private Sub BuildMenu(ByRef cCtrl As System.Windows.Forms.Control)

        Dim bRunEligBeanMC As Boolean = True
        Dim bRunAuthMCMenuOption As Boolean = False

        Dim bCanGetInsuranceDetailsForThisRow As Boolean
        Dim bIsAnInsuranceRowSelected As Boolean
        Dim bHidePayer As Boolean
        Dim iListIndex As Short
        Dim menuOptions As MITAREXPopupMenuList = Nothing
        Dim sPayerID As String = String.Empty
        Dim sRelatedPersonID As String
        sRelatedPersonID = String.Empty
        Dim sPersonPayerID As String

        Dim lReturn As Short ' Don't delete this - if this is missing from the measure method call, action menu options are incorrect .
        On Error GoTo PROC_ERR

        ' Rows exist but none is selected, so it stops. With an empty list the menu still opens,
        ' so a first insurance can be added.
        If (mclstRelations.ListIndex = -1 And mclstRelations.ListCount > 0) Then
            mcMisc.ShowMessageBox("Please select a person or an insurance.", MsgBoxStyle.exclamation)
            GoTo PROC_EXIT
        End If

        iListIndex = mclstRelations.ListIndex
        bCanGetInsuranceDetailsForThisRow = False
        bIsAnInsuranceRowSelected = False
        bHidePayer = False

        If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then
            If mclstRelations.ItemLevel(iListIndex) = 0 Then  '' Root Level
                bCanGetInsuranceDetailsForThisRow = True
            ElseIf mclstRelations.ItemLevel(iListIndex) = 1 Then ''Insurance Level
                ' Field 8 is the person flag, 'Y' for the person's own person_payer rows; on
                ' employer plans the item-specific actions stay disabled.
                If mcMisc.StringParse(mclstRelations.ItemDataString(iListIndex), vbLf, 8) = "Y" Then
                    'If this insurance is selected
                    bIsAnInsuranceRowSelected = True

                End If
            End If
        Else
            If mclstRelations.ListIndex <> -1 Then
                bIsAnInsuranceRowSelected = True
            End If
        End If

        menuOptions = New MITAREXPopupMenuList()
        With menuOptions
            .AddItem("&New Insurance...", PopUpConstants.PUAddInsurance, True, mcSecurity.CheckModuleAddAccess(PermPosModule.ngInsListingSecure), False)
            'If we are viewing this for person and not employer , Do not show the replace insurance option
            If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then

                .AddItem("&Open Insurance Information...", PopUpConstants.PUModifyInsurance, True) '' Is settable
                .ITEM(PopUpConstants.PUModifyInsurance).Enabled = bIsAnInsuranceRowSelected And mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure)
                .AddItem("&Hide Insurance...", PopUpConstants.PURemoveInsurance, True) ' Is settable
                .ITEM(PopUpConstants.PURemoveInsurance).Enabled = bIsAnInsuranceRowSelected And mcSecurity.CheckModuleDeleteAccess(PermPosModule.ngInsListingSecure)
                .AddItem(.mmSeparator, PopUpConstants.PUSeparator1, True, True, False)
                .AddItem("&Authorization...", PopUpConstants.PUAuthorization, True) ' Is settable
                .ITEM(PopUpConstants.PUAuthorization).Enabled = bIsAnInsuranceRowSelected _
                    And mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure)
                ' The three eligibility and referral items depend on the practice's
                ' insurance-interface preference and on their own operation permissions.
                .AddItem("Eligibility Inquiry...", PopUpConstants.PUEligibility, CBool(mcODBC.GetPracticePref(PreferenceKeyID.ePrefInsuranceESInterface, False)), _
                  mcSecurity.CheckOperation(PermPosOperation.ngMCSEligibilityRqstSecure), False)
                .AddItem("New Referral...", PopUpConstants.PUNewReferral, CBool(mcODBC.GetPracticePref(PreferenceKeyID.ePrefInsuranceESInterface, False)), _
                  mcSecurity.CheckOperation(PermPosOperation.ngMCSReferralRqstSecure), False)
                .AddItem("Referral History...", PopUpConstants.PUViewReferral, CBool(mcODBC.GetPracticePref(PreferenceKeyID.ePrefInsuranceESInterface, False)), _
                  mcSecurity.CheckOperation(PermPosOperation.ngMCSProviderHistReferralRqstSecure), False)
                .AddItem(.mmSeparator, PopUpConstants.PUSeparator2, True, True, False)
                .AddItem("&Promote Insurance", PopUpConstants.PUPromote, True, True, False) ' Is settable
                .ITEM(PopUpConstants.PUPromote).Enabled = bIsAnInsuranceRowSelected And mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure)
                .AddItem("D&emote Insurance", PopUpConstants.PUDemote, True, True, False) ' Is settable
                .ITEM(PopUpConstants.PUDemote).Enabled = bIsAnInsuranceRowSelected And mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure)
            Else
                .AddItem("&Open Insurance Information...", 0, False, mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure)) ''Is not settable
                ' The hide item is enabled from delete permission when a row is selected, and
                ' checked when that row's hidden-column icon is set.
                .AddItem("&Hide Insurance", PopUpConstants.PURemoveInsurance, True, True, True) ''Is Checked

                If mclstRelations.ListIndex <> -1 Then

                    If (.ITEM(PopUpConstants.PURemoveInsurance).Enabled = False) Then
                        .ITEM(PopUpConstants.PURemoveInsurance).Enabled = bRunEligBeanMC And mcSecurity.CheckModuleDeleteAccess(PermPosModule.ngInsListingSecure)
                    End If
                    If (TypeOf (mclstRelations.CellPicture(mclstRelations.ListIndex, PayersListColumns.HIDDEN_COL)) Is MITAREXListBox.MITAREXNullImage) Then
                        .ITEM(PopUpConstants.PURemoveInsurance).Checked = False
                    Else
                        .ITEM(PopUpConstants.PURemoveInsurance).Checked = True
                    End If
                Else
                    .ITEM(PopUpConstants.PURemoveInsurance).Enabled = bRunAuthMCMenuOption And mcSecurity.CheckModuleDeleteAccess(PermPosModule.ngInsListingSecure)
                    .ITEM(PopUpConstants.PURemoveInsurance).Checked = False
                End If


                'If the person/employer has been selected or if no selection has been made
                If (mclstRelations.ListIndex = -1) Then
                    ' Replace needs a selected, visible payer. It is disabled with no selection or
                    ' for a hidden row, and otherwise gated by update permission.
                    .AddItem("&Replace Insurance Information...", PopUpConstants.PUReplaceInsurance, False, True) '' Is settable
                ElseIf (TypeOf (mclstRelations.CellPicture(mclstRelations.ListIndex, PayersListColumns.HIDDEN_COL)) Is MITAREXListBox.MITAREXNullImage) Then
                    .AddItem("&Replace Insurance Information...", PopUpConstants.PUReplaceInsurance, True, mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure))

                Else
                    .AddItem("&Replace Insurance Information...", PopUpConstants.PUReplaceInsurance, True, False) '' Is settable

                End If

            End If


            ' The handles are compared to tell whether the menu came from cmdDrill or from the
            ' list, which changes the arguments given to PopupMenu.
            If cCtrl.Handle.ToInt32() = cmdDrill.Handle.ToInt32() Then
                lReturn = .PopupMenu(-1, cCtrl)
            Else
                lReturn = .PopupMenu(2, Nothing)
            End If
        End With
        ' Person-mode actions that can reload the tree save the pending Available checks first and
        ' reapply the saved exclusions afterwards, because a reload redraws every row as
        ' available.
        Select Case lReturn
            Case PopUpConstants.PUAddInsurance
                Select Case meInsList
                    Case ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson
                        If (mbDirty) Then
                            SQL(SQLCallTypes.ngSaveNotAvailPayer)
                            mbDirty = False
                        End If
                        ' On an employer plan row (pFactory icon) the plan opens in maintenance as
                        ' a new person insurance; on any other row the payer lookup adds one.
                        If Not lstRelations.CellPicture(mclstRelations.ListIndex, 0).Equals(pFactory) Then
                            NewPayerList(iListIndex)
                        Else
                            OpenInsMaint(1)
                        End If
                        SQL(SQLCallTypes.ngGetNotAvailPayer)
                    Case ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer
                        NewEmpIns(iListIndex)
                End Select

            Case PopUpConstants.PUModifyInsurance
                If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then
                    If (mbDirty) Then
                        SQL(SQLCallTypes.ngSaveNotAvailPayer)
                        mbDirty = False
                    End If
                End If
                OpenInsMaint(0)
                SQL(SQLCallTypes.ngGetNotAvailPayer)
            Case PopUpConstants.PURemoveInsurance
                Select Case meInsList
                    Case ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson
                        If (mbDirty) Then
                            SQL(SQLCallTypes.ngSaveNotAvailPayer)
                            mbDirty = False
                        End If
                        SQL(SQLCallTypes.ngRemovePersonPayer)
                        'Update not available payer dialog for this person
                        SQL(SQLCallTypes.ngGetNotAvailPayer)
                    Case ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer
                        ToggleHideIndicator()
                        SQL(SQLCallTypes.ngRemoveEmployer)
                End Select
            Case PopUpConstants.PUReplaceInsurance
                ReplaceEmployerInsurance(iListIndex)

            Case PopUpConstants.PUAuthorization
                OpenAuthMaint(iListIndex)
            Case PopUpConstants.PUEligibility
                ' An empty payer id means no valid insurance row was selected.
                ' GetSelectedPayerIDRelatedPersonID has then already shown its message, or there
                ' was no selection.
                GetSelectedPayerIDRelatedPersonID(sPayerID, sRelatedPersonID, sPersonPayerID)
                If sPayerID <> Nothing Then
                    MMCallMCEligRef(sPayerID, msPersonID, "E", sRelatedPersonID, Nothing, sPersonPayerID)
                End If
            Case PopUpConstants.PUViewReferral
                GetSelectedPayerIDRelatedPersonID(sPayerID, sRelatedPersonID, sPersonPayerID)
                If sPayerID <> Nothing Then
                    MMCallMCEligRef(sPayerID, msPersonID, "H", sRelatedPersonID, Nothing, sPersonPayerID)
                End If

            Case PopUpConstants.PUNewReferral
                GetSelectedPayerIDRelatedPersonID(sPayerID, sRelatedPersonID, sPersonPayerID)
                If sPayerID <> Nothing Then
                    MMCallMCEligRef(sPayerID, msPersonID, "N", sRelatedPersonID, Nothing, sPersonPayerID)
                End If
            Case PopUpConstants.PUPromote
                ReorderPayers(ReorderConstants.RPPROMOTE)
            Case PopUpConstants.PUDemote
                ReorderPayers(ReorderConstants.RPDEMOTE)
        End Select
        Windows.Forms.Cursor.Current = Cursors.Default
' Every path, including errors, ends here, so the menu object is destroyed.
PROC_EXIT:
        If Not menuOptions Is Nothing Then
            menuOptions.Destroy()
        End If
        menuOptions = Nothing
        Exit Sub
PROC_ERR:
        Dim lRetVal As Short : mcMisc.MMErrorMsg(Err, TypeName(Me), "BuildMenu")
        GoTo PROC_EXIT

    End Sub
    ''' <summary>
    ''' Employer mode only. Hides the selected plan, lets the user pick a replacement payer, and
    ''' marks inactive every person_payer row that carried the old plan through this employer. It
    ''' then adds the new payer for each of those people and records a significant event. A No at
    ''' the prompt or a cancelled lookup undoes the hide.
    ''' </summary>
    Private Sub ReplaceEmployerInsurance(ByRef iIndex As Short)
        ' select the employer id from the employer_payers and from 
        ' the employer_payers 
        'replace the relation payer with another from the available payer
        ' replace the relation payer in the person_payers as well

        Dim aTransTS() As MITAREXTransTSType
        Dim aRowData(,) As String = Nothing
        Dim oEvent As MITAREXEvent
        Dim oEvents As MITAREXEvents
        Dim oLayer As MITAREXLayer
        Dim lRetVal As Short
        ' Captured because ngRemoveEmployer reloads the list and moves the selection to row 0. The
        ' reload sorts by payer name and only delete_ind changed, so this index still points at
        ' the same plan when restoring.
        Dim iSelectedIndex As Short = mclstRelations.ListIndex
        Dim lRow As Integer
        Dim sSubQuery As String = String.Empty
        On Error GoTo PROC_ERR

        ' Makes ToggleHideIndicator ask the replace question, and lets the steps below see whether
        ' the user backed out.
        mbReplaceInsurance = True

        If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer Then
            ' Hides the plan and records msOriginalEmployerPayerId and msOriginalPayerId for the
            ' queries below.
            ToggleHideIndicator()
            SQL(SQLCallTypes.ngRemoveEmployer)
            ''load up the payer lookup

            If mbReplaceInsurance Then
                ' Opens the payer lookup. A confirmed choice also inserts the new employer_payers
                ' row; a cancel clears mbReplaceInsurance.
                NewEmpIns(iIndex)
            End If
            'If you have selected a new insurance, update relationship insurance
            If mbReplaceInsurance Then
                'Update relationship insurance
                sSubQuery = "update person_payer set active_ind='N' where person_payer_id in(select pp.person_payer_id from person_payer pp inner join person_employers pe "
                ' The statement deactivates every person_payer row whose person works for the
                ' employer that owns the old employer_payers row and whose payer is the old payer.
                sSubQuery = sSubQuery & " on pe.person_id=pp.person_id inner join employer_payers ep on ep.employer_id=pe.employer_id where ep.employer_payer_id="
                sSubQuery = sSubQuery & "'" & SqlText(msOriginalEmployerPayerId) & "' and pp.payer_id='" & SqlText(msOriginalPayerId) & "')"
                ReDim macTransTS(1)
                macTransTS(1) = New MITAREXTransTSType
                macTransTS(1).sql = sSubQuery
                lRetVal = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))
                ' Reads the same rows after the update. The select has no active_ind filter, so it
                ' still finds the rows just deactivated, and each one yields a person to receive
                ' the new payer.
                With Mttrans
                    .Init()
                    .trans = "Select"
                    .Table = "  person_payer pp inner join person_employers pe "
                    .Table = .Table + " on pe.person_id=pp.person_id inner join employer_payers ep on ep.employer_id=pe.employer_id where "

                    .Columns = " pp.person_id, pp.payer_id,pp.payer_name"
                    .Where = " ep.employer_payer_id='" & SqlText(msOriginalEmployerPayerId) & "' and pp.payer_id='" & SqlText(msOriginalPayerId) & "'"
                End With

                lRetVal = mcMisc.Process(mcODBC.DBLoadArray(MtTrans, aRowData, miNumCols, mlNumRows))

                ''load the personpayers for this employer and plan
                For lRow = 1 To mlNumRows
                    ' One stored-procedure batch per person, adding msPayerID as an active
                    ' insurance marked as new employer insurance.
                    ReDim aTransTS(1)
                    aTransTS(1) = New MITAREXTransTSType
                    aTransTS(1).Init()
                    With aTransTS(1).Procedure
                        .ProcedureName = "ng_add_person_payer"
                        .AddParmVar("pi_created_by", mcMisc.User)
                        .AddParmVar("pi_practice_id", mcMisc.PracticeID)
                        .AddParmVar("pi_payer_id", msPayerID)
                        .AddParmVar("pi_person_id", aRowData(1, lRow))
                        .AddParmVar("pi_active_ind", "Y")
                        .AddParmVar("pi_new_emp_ins_ind", "Y")
                        .AddParmVar("pi_payer_name", msPayerName)
                    End With
                    lRetVal = ProcessInsuranceError(mcMisc, mcODBC.DBExecManyTS(aTransTS))

                    'Record the replacement as a significant event
                    oLayer = mcSigEvents.MMLayers.Add(Nothing)
                    oEvents = oLayer.MMEvents
                    oEvents.MMSourceIDs(SourceIDConstants.PersonID).ID = aRowData(1, lRow)
                    oEvent = oEvents.Add(Nothing)
                    With oEvent
                        .ID = EventIDConstants.InsuranceReplaced
                        .PracticeID = mcMisc.PracticeID
                        .OldData = aRowData(3, lRow)
                        .NewData = msPayerName
                    End With
                    With oEvents
                        .Save()
                        .Clear()
                    End With
                    mcSigEvents.MMLayers.Remove(oLayer.Index)
                    oEvent = Nothing
                    oEvents = Nothing
                    oLayer = Nothing
                Next
            End If
            ' The user backed out after the hide was written (lookup cancelled), so the row is
            ' selected again, its icon flipped back without a prompt, and 'N' written. A No at the
            ' first prompt leaves the icon empty, so this branch does not run.
            If Not mbReplaceInsurance AndAlso Not (TypeOf (mclstRelations.CellPicture(iSelectedIndex, PayersListColumns.HIDDEN_COL)) Is MITAREXListBox.MITAREXNullImage) Then
                mclstRelations.ListIndex = iSelectedIndex
                ToggleHideIndicator()
                SQL(SQLCallTypes.ngRemoveEmployer)
            End If
        End If
        mbReplaceInsurance = False
PROC_EXIT:
        aRowData = Nothing
        Exit Sub
PROC_ERR:
        Dim lReturn As Short : mcMisc.MMErrorMsg(Err, TypeName(Me), "ReplaceEmployerInsurance")
        GoTo PROC_EXIT

    End Sub
    ''' <summary>
    ''' Returns, through its ByRef arguments, the payer id, the insured person's id and the
    ''' person_payer_id of the selected insurance. The outputs stay as the caller set them when
    ''' nothing is selected or the row is at the wrong level; callers treat an empty payer id as
    ''' nothing to do.
    ''' </summary>
    Private Sub GetSelectedPayerIDRelatedPersonID(ByRef sPayer As String, ByRef sRelatedPersonID As String, ByRef sPersonPayerID As String)
        On Error GoTo PROC_ERR

        Dim iIndexLevel As Short
        ' In person mode insurance rows sit at level 1 under a person; the employer list is flat,
        ' so there it is level 0.
        If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then

            iIndexLevel = 1
        ElseIf meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer Then

            iIndexLevel = 0
        End If
        If mclstRelations.ListIndex <> -1 Then

            If mclstRelations.ItemLevel(mclstRelations.ListIndex) <> iIndexLevel Then

                Dim sReturn As Short = mcMisc.ShowMessageBox("Please select an insurance.", MsgBoxStyle.exclamation)
                Exit Sub
            Else
                With mclstRelations
                    If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then
                        ' Fields 3, 4 and 9 of the ItemDataString hold the payer id, the insured
                        ' person id and the person_payer_id.
                        sPayer = mcMisc.StringParse(.ItemDataString(.ListIndex), vbLf, 3)
                        sRelatedPersonID = mcMisc.StringParse(.ItemDataString(.ListIndex), vbLf, 4)
                        sPersonPayerID = mcMisc.StringParse(.ItemDataString(.ListIndex), vbLf, 9)
                    ElseIf meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer Then
                        ' Employer mode has no insured person, so the employer id is passed
                        ' instead and sPersonPayerID is not set.
                        sPayer = .TextMatrix(.ListIndex, 0)
                        sRelatedPersonID = msPersonID
                    End If
                End With
            End If

        End If
PROC_EXIT:
        Exit Sub
PROC_ERR:
        Dim lRetVal As Short : mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSelectedPayerIDRelatedPersonID")
        GoTo PROC_EXIT
    End Sub
	
	''' <summary>
	''' Sets up the images, the form icon and the column layout for the current mode. It must run
	''' after InsListMode is set, as it does from Load.
	''' </summary>
	Private Sub InitForm()
        On Error GoTo PROC_ERR
        mcMisc.SetFormDefaults(Me)
		
        MITAREXImages.SetupCommandButton(Me.cmdClose)
        MITAREXImages.SetupCommandButton(Me.cmdDrill, "MENU")
        MITAREXImages.SetupCommandButton(Me.cmdDemote, "Down")
        MITAREXImages.SetupCommandButton(Me.cmdPromote, "Up")

        ' Loads the state icons into the fields that are later compared by identity; these calls
        ' must come before any row is drawn.
        MITAREXImages.SetupImage(pFolder, "LISTFOLDER")
        MITAREXImages.SetupImage(pInActive, "LISTINACTIVE")
        MITAREXImages.SetupImage(pPerson, "PATNAME")
        MITAREXImages.SetupImage(pDrag, "DRAG")
        MITAREXImages.SetupImage(pFactory, "FACTORYLIST")
        MITAREXImages.SetupImage(imgIns, "BLUECROSS")
        MITAREXImages.SetupImage(pHide, "LISTHIDE-16")
        MITAREXImages.SetupImage(mpCheck, "CHECK")

        lstRelations.DragIcon = pDrag

        With Me
            ' GetHicon creates a native icon handle. The Icon made from it is cloned so the form
            ' owns its own copy, and the handle is then released with DestroyIcon.
            Dim hIcon As IntPtr = CType(imgIns.Image, System.Drawing.Bitmap).GetHicon
            Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
            DestroyIcon(hIcon)
            'UPGRADE_NOTE: Can't find #Min member Y. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="52BFCAF2-E103-4F49-8A3C-4D54FAB0F149"'
            fMinWidth = VB6.PixelsToTwipsX(.Width)
            'UPGRADE_NOTE: Can't find #Min member X. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="52BFCAF2-E103-4F49-8A3C-4D54FAB0F149"'
            fMinHeight = VB6.PixelsToTwipsY(.Height)
        End With

        mclstRelations = lstRelations
        With mclstRelations
            .SetDefault(lstRelations)
            .MMMisc = mcMisc
            .MMODBC = mcODBC
			
            ' Person mode has 11 columns. Columns 8 to 10 have zero width and hold the
            ' person_payer_id, the insured person id and the employer id, which
            ' ngSaveNotAvailPayer, ngGetNotAvailPayer and the Available toggle read.
            If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then
                .ColHeaderAppearance = ListBoxHeaderAppearance.pHeader_Multiline
                .Columns = 11

                .ColumnWidth(0) = 133
                .ColumnText(0) = "Payer Name"
			
                .ColumnWidth(1) = 53
                .ColumnText(1) = "Available"
			
                .ColumnWidth(2) = 53
                .ColumnText(2) = "Plan Nbr"
			
                .ColumnWidth(3) = 60
                .ColumnText(3) = "Policy Nbr"
			
                .ColumnWidth(4) = 73
                .ColumnText(4) = "Group Name"
			
                .ColumnWidth(5) = 60
                .ColumnText(5) = "Group Nbr"
			
                .ColumnWidth(6) = 78
                .ColumnText(6) = "Effective Date"
			
                .ColumnWidth(7) = 73
                .ColumnText(7) = "Expired Date"
			
                .ColumnWidth(8) = 0
                .ColumnText(8) = "Person Payer ID"
			
                .ColumnWidth(9) = 0
                .ColumnText(9) = "Relation person_id"

                .ColumnWidth(10) = 0
                .ColumnText(10) = "Employer ID"

                .TreeLineStyle = ListboxTreeLineStyle.treeNone

                'Insurance listing may have been the parent
                'Font for the record however that can't be defined
                'until after it is read from the database
                .AutoRespond = True
			
            ElseIf meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer Then 
                ' Employer mode uses a narrower form and list. Columns 0 and 1 have zero width and
                ' hold payer_id and employer_payer_id, column 2 shows only the hide icon, and
                ' column 3 is the plan name.
                Me.Width = VB6.TwipsToPixelsX(6150)
                lstRelations.Width = VB6.TwipsToPixelsX(4500)
                cmdClose.Left = VB6.TwipsToPixelsX(4700)
			
                .ColHeaderAppearance = ListBoxHeaderAppearance.pHeader_Multiline
                .Columns = 4
			
                .ColumnWidth(0) = 0
			
                .ColumnWidth(1) = 0
			
                .ColumnWidth(2) = CShort(mcMisc.mmGrouchoPictureWidth)
                .ColumnText(2) = Nothing
			
                .ColumnWidth(3) = 7
                .ColumnText(3) = "Plan Name"
			
                .AutoRespond = False
                .ResizeHeader = False
            End If
            .SetHeader()
            .RecalcHorizontalExtent()

            ' Restores a saved column order keyed by the form name, the same key FormClosing saves
            ' under.
            .CustomReorderColumns(Me.Name)
            .MultiBand = True
        End With
        ' The arrow buttons follow update permission.
        cmdPromote.Enabled = mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure)
		cmdDemote.Enabled = mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure)

        SetTabOrder()
PROC_EXIT:

        Exit Sub
PROC_ERR:
        Dim lReturn As Short : mcMisc.MMErrorMsg(Err, TypeName(Me), "InitForm")
        GoTo PROC_EXIT
	End Sub
	
	Private Sub SetTabOrder()
		
		'defined dynamically since lblInfo(1) is size-dependant
		SetToTopTabIndex(cmdClose)
		' The order of these calls determines the resulting tab sequence, so a new control has to
		' be placed relative to its neighbours in this list.
		SetToTopTabIndex(cmdDemote)
		SetToTopTabIndex(cmdPromote)
		SetToTopTabIndex(lstRelations)
		SetToTopTabIndex(cmdDrill)
		SetToTopTabIndex(lblInfo(1))
		SetToTopTabIndex(lblPatName)
		SetToTopTabIndex(lblInfo(0))
		
	End Sub
	
    ''' <summary>
    ''' Entry point for callers. It validates Key and the mode, then shows the form modally; with an
    ''' empty Key or an undefined mode it only shows a message and the form never loads.
    ''' </summary>
    Sub Go()
		
		'bring main app to the foreground
		If glMainApphWnd <> 0 Then BringWindowToTop(glMainApphWnd)
        If msPersonID = Nothing Or (Not (meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson) And Not (meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer)) Then
            mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.exclamation)
            Exit Sub
        End If
		
		'Show the form's startup object
		Me.ShowDialog()
	End Sub
	
    ''' <summary>
    ''' Swaps the selected insurance with its neighbour in patInsuranceList, keeps the Cob numbers
    ''' tied to positions, marks both entries updated and redraws. Nothing is written to def_cob
    ''' here; the close handlers do that.
    ''' </summary>
    Private Sub ReorderPayers(ByRef lDirection As ReorderConstants)
        On Error GoTo PROC_ERR
		
        Dim lRetVal As Short
        Dim bValidIndex As Boolean
        Dim sError As String
        Dim iNewIndex As Short
        Dim iCurIndex As Short
        Dim InsuranceDetail As InsuranceDetails
        Dim destinationItemCob As String
        Dim sourceInsDetails As InsuranceDetails
        Dim sourceItemCOB As String
        Dim demoteDestinationCOB As String

        ' Neither employer mode nor employer plan rows (pFactory) can be reordered.
        If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer Or mclstRelations.CellPicture(mclstRelations.ListIndex, 0).Equals(pFactory) Then
            Exit Sub
        End If

        With mclstRelations
            If lDirection = ReorderConstants.RPDEMOTE Then
                ' Demote needs a selection that is not the last row; promote needs any row other
                ' than the first. A failed check shows the matching message.
                bValidIndex = (.ListIndex > -1) And (.ListIndex + 1 <> .ListCount)
                sError = "The selected item cannot be demoted further."
            Else
                bValidIndex = (.ListCount > 0) And (.ListIndex <> 0)
                sError = "The selected item cannot be promoted further."
            End If
            If bValidIndex Then
                If lDirection = ReorderConstants.RPDEMOTE Then
                    iNewIndex = .ListIndex + 1
                Else
                    iNewIndex = .ListIndex - 1
                End If
                iCurIndex = .ItemLevel(.ListIndex)
                ' Available checks are saved before the redraw below, which draws every row
                ' checked, and are reapplied with ngGetNotAvailPayer afterwards.
                SQL(SQLCallTypes.ngSaveNotAvailPayer)
                ' The neighbour must be at the same level and not an employer plan, so a policy
                ' never moves past a person row or an employer plan.
                If iCurIndex = .ItemLevel(iNewIndex) And (Not .CellPicture(iNewIndex, 0).Equals(pFactory)) Then
                    If lDirection = ReorderConstants.RPPROMOTE Then

                        ' Display row n maps to list entry n-1, because the patient's own entries
                        ' come first in patInsuranceList and sit below the single Patient row.
                        ' Promoting row 2 (B, Cob 2) above row 1 (A, Cob 1) swaps entries 0 and 1;
                        ' entry 0 then gets Cob 1 and entry 1 Cob 2, so B becomes 1 and A becomes
                        ' 2.
                        sourceInsDetails = patInsuranceList.Item(mclstRelations.ListIndex - 2)
                        sourceItemCOB = sourceInsDetails.Cob
                        destinationItemCob = patInsuranceList.Item(mclstRelations.ListIndex - 1).Cob

                        patInsuranceList.Item(mclstRelations.ListIndex - 2) = patInsuranceList.Item(mclstRelations.ListIndex - 1)
                        patInsuranceList.Item(mclstRelations.ListIndex - 1) = sourceInsDetails
                        patInsuranceList.Item(mclstRelations.ListIndex - 2).Cob = sourceItemCOB
                        patInsuranceList.Item(mclstRelations.ListIndex - 2).IsUpdated = True
                        patInsuranceList.Item(mclstRelations.ListIndex - 1).Cob = destinationItemCob
                        patInsuranceList.Item(mclstRelations.ListIndex - 1).IsUpdated = True

                        If Not sourceInsDetails Is Nothing Then
                            sourceInsDetails = Nothing
                        End If
                    Else
                        ' Demote swaps the selected entry (n-1) with the next one (n) in the same
                        ' way. A at row 1 with Cob 1 and B with Cob 2 end as B 1 and A 2.
                        InsuranceDetail = patInsuranceList.Item(mclstRelations.ListIndex)
                        demoteDestinationCOB = InsuranceDetail.Cob
                        sourceItemCOB = patInsuranceList.Item(mclstRelations.ListIndex - 1).Cob
                        patInsuranceList.Item(mclstRelations.ListIndex) = patInsuranceList.Item(mclstRelations.ListIndex - 1)
                        patInsuranceList.Item(mclstRelations.ListIndex - 1) = InsuranceDetail
                        patInsuranceList.Item(mclstRelations.ListIndex).Cob = demoteDestinationCOB
                        patInsuranceList.Item(mclstRelations.ListIndex).IsUpdated = True
                        patInsuranceList.Item(mclstRelations.ListIndex - 1).Cob = sourceItemCOB
                        patInsuranceList.Item(mclstRelations.ListIndex - 1).IsUpdated = True
                        If Not InsuranceDetail Is Nothing Then
                            InsuranceDetail = Nothing
                        End If
                    End If

                    ' Redraws from the reordered list, then reloads the name and the exclusions
                    ' and selects the moved row at its new position.
                    PopulateInsuranceDisplayList(patInsuranceList)
                    SQL(SQLCallTypes.ngLoadPatientName)
                    SQL(SQLCallTypes.ngGetNotAvailPayer)
                    .Selected(iNewIndex) = True
                Else
                    lRetVal = mcMisc.ShowMessageBox(sError, MsgBoxStyle.exclamation)
                End If
            Else
                lRetVal = mcMisc.ShowMessageBox(sError, MsgBoxStyle.exclamation)
            End If
        End With

PROC_EXIT:
        macTransTS = Nothing
        Exit Sub
PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ReorderPayers")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Opens the selected insurance in frmAMIns. lMode 0 opens it for editing; 1 opens it as new
    ''' with no person_payer_id, which BuildMenu uses for employer plan rows. If the dialog returns
    ''' the status tested below, the name and tree are reloaded.
    ''' </summary>
    Private Sub OpenInsMaint(Optional ByVal lMode As Short = 0)

        On Error GoTo PROC_ERR

        Dim lRetVal As Short
        Dim iIndex As Short
        Dim sPersonID As String = String.Empty
        Dim sPayerID As String = String.Empty
        Dim sPersonPayerID As String
		Dim sHide As String
        sPersonPayerID = String.Empty

        sHide = String.Empty

        ' Person mode expects a level 1 insurance row and employer mode a level 0 row; with no
        ' selection it returns without a message.
        If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then
            iIndex = 1
        ElseIf meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer Then 
            iIndex = 0
        End If
        If (mclstRelations.ListIndex <> -1) Then

            If (mclstRelations.ItemLevel(mclstRelations.ListIndex) <> iIndex) Then
                lRetVal = mcMisc.ShowMessageBox("Please select an insurance.", MsgBoxStyle.exclamation)
                Exit Sub
            End If


        Else
            Exit Sub
        End If
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        sPersonPayerID = Nothing

        With mclstRelations

            If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then
                ' Fields 4, 3, 8 and 9 of the ItemDataString hold the insured person id, the payer
                ' id, the person flag and the person_payer_id.
                sPersonID = mcMisc.StringParse(.ItemDataString(.ListIndex), vbLf, 4)
                sPayerID = mcMisc.StringParse(.ItemDataString(.ListIndex), vbLf, 3)
                sHide = mcMisc.StringParse(.ItemDataString(.ListIndex), vbLf, 8)
                sPersonPayerID = mcMisc.StringParse(.ItemDataString(.ListIndex), vbLf, 9)
            ElseIf meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer Then
                ' Employer rows give payer_id and employer_payer_id from the hidden columns, and
                ' the employer id goes in as the person id.
                sPayerID = .TextMatrix(.ListIndex, PayersListColumns.PAYER_ID_COL, Nothing)
                sPersonPayerID = .TextMatrix(.ListIndex, PayersListColumns.PERSON_PAYER_ID_COL, Nothing)
                sPersonID = msPersonID
                sHide = "N"
            End If
        End With
        'Load and set up the AmIns object
        Using fm As New frmAMIns(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcLicense, mcSecurity, mcSigEvents)
            With fm
                .PersonID = sPersonID
                .PayerID = sPayerID
                .PatientPersonID = msPersonID
                If lMode = 1 Then
                    ' this is new insurance which is already been entered
                    ' and some how escaped being entered within the active insurance
                    ' Set personpayer to nothing so that it updates the existing 
                    sPersonPayerID = Nothing
                End If
                .PersonPayerID = sPersonPayerID

                If lMode <> 0 Then
                    .Mode = frmAMIns.InsListMode.ngModeNew
                Else
                    .Mode = frmAMIns.InsListMode.ngModeOpen
                End If

                If meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson Then
                    ' Fields 6 and 7 carry the employer id and name, which are empty for
                    ' person-owned policies without an employer.
                    .EmpID = mcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex), vbLf, 6)
                    .EmpName = mcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex), vbLf, 7)
                Else
                    .EmpID = Nothing
                    .EmpName = Nothing
                End If

                .Go()

                ' Only this status triggers a reload; callers reapply the exclusions afterwards.
                If .Status = CStr(3011) Then
                    'Refresh listing in case something changed
                    SQL(SQLCallTypes.ngLoadPatientName)
                    SQL(SQLCallTypes.ngAllRelations)
                End If

                .Close()
            End With
        End Using
        System.Windows.Forms.Cursor.Current = Cursors.Default
PROC_EXIT:
        Exit Sub

PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "OpenInsMaint")
        GoTo PROC_EXIT

    End Sub
	
    ''' <summary>
    ''' Opens authorization maintenance for the insurance at iIndex, the row selected when the menu
    ''' was built, using ItemDataString fields 4, 3 and 9.
    ''' </summary>
    Private Sub OpenAuthMaint(ByVal iIndex As Short)
        Dim fAuth As MITAREXAuthorizations = New MITAREXAuthorizations(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
        On Error GoTo PROC_ERR

        With fAuth
            .InsuredPersonID = mcMisc.StringParse(mclstRelations.ItemDataString(iIndex), vbLf, 4)
            .PersonID = msPersonID
            .PayerID = mcMisc.StringParse(mclstRelations.ItemDataString(iIndex), vbLf, 3)
            .PersonPayerID = mcMisc.StringParse(mclstRelations.ItemDataString(iIndex), vbLf, 9)

            .MMMaintainAuthCodes(False)
        End With

PROC_EXIT:
        fAuth = Nothing
        Exit Sub

PROC_ERR:
        Dim lRetVal As Short : mcMisc.MMErrorMsg(Err, TypeName(Me), "OpenAuthMaint")
        GoTo PROC_EXIT
    End Sub
	
	''' <summary>
	''' Adds a person insurance through frmPayerLookup, either for the person row at iIndex or for
	''' the person who owns the insurance at iIndex. It then reloads the tree and selects the new
	''' payer by name.
	''' </summary>
	Private Sub NewPayerList(ByVal iIndex As Short)
		
		On Error GoTo PROC_ERR
		
		Dim lRetVal As Short
        Dim sInsuredName As String = String.Empty
		Dim sPersonID As String = String.Empty
		Dim i As Integer
		
		Using frm As New frmPayerLookup(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcSecurity, mcLicense, mcSigEvents)
            With frm
				'Get the name of the person (assuming person level is selected)
				'  If they have selected the payer level we need to remove
				'  the text from the element to get just the insured
                If iIndex = 0 Then
                    ' The insured name is the patient for row 0, the row text for a person row,
                    ' and field 1 of the ItemDataString for an insurance row.
                    sInsuredName = msPatName
                ElseIf (mclstRelations.ItemLevel(iIndex) = 0) Then
                    sInsuredName = Trim(mcMisc.StringParse(mclstRelations.List(iIndex), vbLf, 1))
                Else
                    sInsuredName = Trim(mcMisc.StringParse(mclstRelations.ItemDataString(iIndex), vbLf, 1))
                End If
				'Get the Person_ID since this dialog queries the person_payer table
                If (mclstRelations.ItemLevel(iIndex) = 0) Then
                    ' A person row's ItemDataString holds only the person id, so field 1 is the
                    ' whole string; an insurance row gives the id in field 4.
                    sPersonID = mcMisc.StringParse(mclstRelations.ItemDataString(iIndex), vbLf, 1)
                Else
                    sPersonID = mcMisc.StringParse(mclstRelations.ItemDataString(iIndex), vbLf, 4)
                End If

                .PatientPersonID = msPatientPersonID
                .PersonID = sPersonID
                .InsuredName = sInsuredName
				
                .Go()
				
                If .Status = CStr(3011) Then
					SQL(SQLCallTypes.ngAllRelations)
					SQL(SQLCallTypes.ngLoadPatientName)
					
                    'now look up the record just added and make it selected
                    i = lstRelations.FindString(0, 0, .PayerName)
					
					' FindString returns -1 when no row matches the payer name, and the message
					' then treats the payer as existing but inactive.
					If i = -1 Then
						lRetVal = mcMisc.ShowMessageBox(.PayerName & " already exists for this person but is inactive." & Chr(13) & Chr(10) & "To reactivate, select the insurance from the people lookup screen.", MsgBoxStyle.information)
					Else
						With lstRelations
                            .ListIndex = CShort(i)
                            .Selected(.ListIndex) = True
							.Focus()
							
						End With
						
					End If
					
				End If
            End With
			
		End Using
		
PROC_EXIT: 
		Exit Sub
		
PROC_ERR: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "NewPayerList")
		' Let's continue...
		GoTo PROC_EXIT
		
	End Sub
	
	''' <summary>
	''' Employer-mode add: picks a payer through frmPayerLookup in employer lookup mode, inserts the
	''' employer_payers row and reloads. It is also the payer-picking step of
	''' ReplaceEmployerInsurance.
	''' </summary>
	Private Sub NewEmpIns(ByVal iIndex As Short)
		
		On Error GoTo PROC_ERR
        Dim lRetVal As Short = 0
		Dim sInsuredName As String
		
		Using frm As New frmPayerLookup(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcSecurity, mcLicense, mcSigEvents)
            With frm
                ' Without a selection the employer name is passed. For a selected row it is the
                ' fourth tab-separated field of the row text, which is the plan name column.
                If iIndex <= 0 Then
                    sInsuredName = msPatName
                Else
                    If (mclstRelations.ItemLevel(iIndex) = 0) Then
                        sInsuredName = Trim(mcMisc.StringParse(mclstRelations.List(iIndex), vbTab, 4))
                    Else
                        sInsuredName = Trim(mcMisc.StringParse(mclstRelations.ItemDataString(iIndex), vbLf, 1))
                    End If
                End If


                .PatientPersonID = msPatientPersonID
                .PayerLookupMode = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer
                .PersonID = msPersonID
                .InsuredName = sInsuredName
                .Go()
				
                If .Status = CStr(3011) Then
                    ' Kept in fields because ngInsertEmployer and ReplaceEmployerInsurance read
                    ' them after the dialog is gone.
                    msPayerID = .PayerID
                    msPayerName = .PayerName
                    msPersonPayerID = .PersonPayerID
					' A confirmed lookup with an empty payer id inserts nothing.
					If Len(msPayerID) > 0 Then
						'INSERT the employer payer information
						SQL(SQLCallTypes.ngInsertEmployer)
						SQL(SQLCallTypes.ngLoadEmployer)
                        ApplyColumnDeleteInd()
					End If
				Else
					' A cancelled lookup is how ReplaceEmployerInsurance learns to stop and undo
					' its hide.
					mbReplaceInsurance = False
				End If
            End With

		End Using
PROC_EXIT: 
		Exit Sub
		
PROC_ERR: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "NewEmpIns")
		GoTo PROC_EXIT
	End Sub
	
	''' <summary>
	''' Employer mode: flips the hide icon of the selected row after confirming. It changes only the
	''' icon; ngRemoveEmployer, which every caller runs next, writes the database from it.
	''' </summary>
	Private Sub ToggleHideIndicator()
		'This routine will mark the payer as hidden or unhidden and reflect that in the UI
		
		Dim sPayerName As String
		
		
		sPayerName = String.Empty
		If mclstRelations.ListIndex <> - 1 Then
			sPayerName = Trim(mclstRelations.TextMatrix(mclstRelations.ListIndex, 3))
		End If
        ' An empty cell means the row is visible, so this branch hides it. A No answer returns
        ' with the icon unchanged, and during a replace it also clears mbReplaceInsurance.
        If (TypeOf (mclstRelations.CellPicture(mclstRelations.ListIndex, PayersListColumns.HIDDEN_COL)) Is MITAREXListBox.MITAREXNullImage) Then
            If Not mbReplaceInsurance Then
                'We are toggeling
                If mcMisc.ShowMessageBox("Are you sure you want to hide " & sPayerName & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Hide Insurance") <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            Else
                If mcMisc.ShowMessageBox("Are you sure you want to replace " & sPayerName & "? This will make the insurance inactive for all people that have it!", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Replace Insurance") <> MsgBoxResult.Yes Then
                    mbReplaceInsurance = False
                    Exit Sub
                End If

            End If
            mclstRelations.CellPicture(mclstRelations.ListIndex, PayersListColumns.HIDDEN_COL) = pHide
        Else
            'We are turning off
            mclstRelations.CellPicture(mclstRelations.ListIndex, PayersListColumns.HIDDEN_COL) = Nothing

        End If
		
	End Sub
    ''' <summary>
    ''' Always reports that the form holds nothing unsaved.
    ''' </summary>
    Public Function CCOWDirtyFlag() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Always returns no message.
    ''' </summary>
    Public Function CCOWDefinedMessage() As String
        Return Nothing
    End Function
    ''' <summary>
    ''' Opens the eligibility and referral screen for one payer. sMode 'E' selects eligibility, 'N'
    ''' a new referral and 'H' the referral history; any other letter leaves Mode as the object sets
    ''' it. sPersonPayerID is passed as NetworkPayerID.
    ''' </summary>
    Public Sub MMCallMCEligRef(ByRef sPayerID As String, ByRef sPersonID As String, ByRef sMode As String, ByRef sRelationPersonID As String, ByRef sPriorTransID As String, ByRef sPersonPayerID As String)
        On Error GoTo PROC_ERR
        With New MITAREXEligRef(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, mcSigEvents, mcLicense)
            .PayerID = sPayerID
            .RelationPersonID = sRelationPersonID
            .NetworkPayerID = sPersonPayerID
            .PersonID = sPersonID
            .PriorTransID = sPriorTransID
            Select Case sMode
                Case "E"
                    .Mode = EligRefSearchType.ngEligRefEligibility
                Case "N"
                    .Mode = EligRefSearchType.ngEligRefNewReferral
                Case "H"
                    .Mode = EligRefSearchType.ngEligRefViewReferral
            End Select
            .Go()
        End With
PROC_EXIT:
        Exit Sub
PROC_ERR:
        Dim lReturn As Short : mcMisc.MMErrorMsg(Err, TypeName(Me), "MMCallMCEligRef")
        GoTo PROC_EXIT
    End Sub
	
    ''' <summary>
    ''' A double-click opens a person-mode insurance row in maintenance, with the same save-before
    ''' and reload-after steps as Enter. Person rows, employer plan rows and employer mode do
    ''' nothing.
    ''' </summary>
    Private Sub lstRelations_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstRelations.ItemDblClick
        On Error GoTo PROC_ERR

        If AreaType <> 5 Then Exit Sub
        If Button <> 1 Then Exit Sub
        If Not mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngInsListingSecure) Then Exit Sub
		
		'open current item in add/remove insurance, but don't allow 'add payer'
		With mclstRelations
            If (meInsList = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson) AndAlso Not (.CellPicture(.ListIndex, 0).Equals(pFactory)) Then
                If .ListIndex <> -1 Then
                    Select Case .ItemLevel(.ListIndex)
                        Case 0
                            Exit Sub
                        Case 1
                            If (mbDirty) Then
                                SQL(SQLCallTypes.ngSaveNotAvailPayer)
                                mbDirty = False
                            End If
                            OpenInsMaint()
                            'Update not available payer dialog for this person
                            SQL(SQLCallTypes.ngGetNotAvailPayer)
                    End Select
                End If
            End If
		End With
PROC_EXIT: 
		Exit Sub
PROC_ERR: 
        Dim lRetVal As Short : mcMisc.MMErrorMsg(Err, TypeName(Me), "lstRelations_DblClick")
        GoTo PROC_EXIT

    End Sub

    '' Added code to check the cob order of the patient
    ' with the def_cob with 9999 to avoid uniqe constraint violation.
    Private Sub Reorderdef_cob(ByVal sourceList As List(Of InsuranceDetails))

        ' Moves each updated entry to a temporary def_cob, starting at 9999 and counting up by one
        ' per entry, and runs the statements as one reversed batch. With three entries the values
        ' are 9999, 10000 and 10001.
        Dim def_cob As Integer = 9999
        Dim iCurIndex As Integer
        Dim i As Integer = 1

        macTransTS = Nothing
        ReDim macTransTS(sourceList.Count)
        
        For Each insuranceDetail As InsuranceDetails In sourceList

            MtTrans.Init()
            MtTrans.Trans = "update"
            MtTrans.Table = "person_payer"
            MtTrans.Where = "where person_payer_id = '" & SqlText(insuranceDetail.PersonPayerId) & _
             "' and person_id = '" & SqlText(insuranceDetail.PersonID) & "'"
            MtTrans.VarColumns = "def_cob"
            MtTrans.Vars(1) = CStr(def_cob)
            MtTrans.VarFormat(1) = TransTypeFormat.mmFormatInt
            MtTrans.Signature = SignatureFormat.All
            MtTrans.GenSQL = True

            ' With GenSQL set, the statement text is taken from MtTrans.Sql into the batch.
            iCurIndex = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mtTrans))
            def_cob = def_cob + 1

            macTransTS(i) = New MITAREXTransTSType
            macTransTS(i).Sql = MtTrans.Sql

            macTransTS(i).Signature = SignatureFormat.None
            i = i + 1

        Next

        ''Reverse list so that the 10000 cob doesn't collide 
        ReDim Preserve macTransTS(i)
        ' After filling indexes 1 to n, i is n+1, so ReDim Preserve adds one empty slot at the end
        ' and the reversal keeps index 0 empty. With three statements, [empty, 9999, 10000, 10001,
        ' empty] becomes [empty, 10001, 10000, 9999, empty].
        System.Array.Reverse(macTransTS)
        iCurIndex = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))
    End Sub
    ''' <summary>
    ''' For person-mode rows that carry both hidden ids and are not employer plans, writes def_cob
    ''' as the row's display position, again as a reversed batch.
    ''' </summary>
    Private Sub Reorderdef_cob()
        On Error GoTo PROC_ERR
        Dim i As Integer
        Dim iCurIndex As Integer
        Dim sTemp As String

        With mclstRelations
            Dim iCurIndex1 As Integer

            macTransTS = Nothing
            ReDim macTransTS(.ListCount)
            mtTrans.Init()
            iCurIndex = 1
            For i = 0 To .ListCount - 1

                sTemp = mcMisc.StringParse(mclstRelations.List(i), vbTab, 9, 2) & ";" & _
                      mcMisc.StringParse(mclstRelations.List(i), vbTab, 10, 2)
                ' sTemp joins the row's tab fields 9 and 10 (hidden columns 8 and 9, the
                ' person_payer_id and the person id) with ';'. Rows whose joined text is shorter
                ' than 72 characters are skipped, which leaves out header rows, whose ids are
                ' empty.
                If Len(sTemp) >= 72 And meInsList <> ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer _
                    And Not (mclstRelations.CellPicture(i, 0).Equals(pFactory)) Then

                    MtTrans.Trans = "update"
                    MtTrans.Table = "person_payer"
                    MtTrans.Where = "where person_payer_id = '" & SqlText(mcMisc.StringParse(sTemp, ";", 1, 1)) & _
                     "' and person_id = '" & SqlText(mcMisc.StringParse(sTemp, ";", 2, 1)) & "'"
                    MtTrans.VarColumns = "def_cob"
                    ' The row index itself is the value, so the first insurance below the Patient
                    ' row (row 1) gets def_cob 1.
                    MtTrans.Vars(1) = CStr(i)

                    MtTrans.VarFormat(1) = TransTypeFormat.mmFormatInt
                    MtTrans.Signature = SignatureFormat.All
                    MtTrans.GenSQL = True

                    iCurIndex1 = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mtTrans))

                    macTransTS(iCurIndex) = New MITAREXTransTSType
                    macTransTS(iCurIndex).Sql = MtTrans.Sql

                    macTransTS(iCurIndex).Signature = SignatureFormat.None
                    iCurIndex = iCurIndex + 1

                End If
            Next 'i  

            ' Trims to the filled part plus one empty slot, then reverses so that index 0 stays
            ' empty, as in the overload above.
            ReDim Preserve macTransTS(iCurIndex)
            System.Array.Reverse(macTransTS)
            iCurIndex = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))

        End With

PROC_EXIT:
        macTransTS = Nothing
        Exit Sub
PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Reorderdef_cob")
        GoTo PROC_EXIT
    End Sub
    ''' <summary>
    ''' Appends one InsuranceDetails per loaded row to targetList, numbering Cob 1, 2, 3 within each
    ''' person in row order. For a related person, a header entry holding only the person id and the
    ''' relation comes before that person's first row. The patient's own rows have an empty relation
    ''' and get no header.
    ''' </summary>
    Private Sub PopulateInsuranceList(ByVal targetList As List(Of InsuranceDetails))
        Dim iCurIndex As Integer
        Dim sPayerLastName As String = String.Empty

        Dim cob As Integer = 1

        Dim smallcase As String = String.Empty
        Dim ins As InsuranceDetails
        Dim firstInsIns As InsuranceDetails

        Try
            For iCurIndex = 1 To mlNumRows ' add items to the selected list if any
                ' Relation rows only: a change of person id starts a new header and restarts Cob
                ' at 1. smallcase holds the last person id seen.
                If masSQLData(SQLDataColumns.PAYER_RELAT, iCurIndex) <> Nothing Then
                    sPayerLastName = masSQLData(SQLDataColumns.PAYER_PersonID, iCurIndex)
                    If sPayerLastName <> smallcase Then
                        firstInsIns = New InsuranceDetails()
                        firstInsIns.PersonID = masSQLData(SQLDataColumns.PAYER_PersonID, iCurIndex)
                        smallcase = firstInsIns.PersonId
                        ' An empty relation reads as SELF; PopulateInsuranceDisplayList splits the
                        ' patient's own entries from the rest on this value.
                        firstInsIns.PayerRelation = IIf(masSQLData(SQLDataColumns.PAYER_RELAT, iCurIndex) = Nothing, "SELF", masSQLData(SQLDataColumns.PAYER_RELAT, iCurIndex))
                        targetList.Add(firstInsIns)
                        cob = 1
                    End If
                End If
                ins = New InsuranceDetails()
                ins.PersonID = masSQLData(SQLDataColumns.PAYER_PersonID, iCurIndex)
                ins.PayerLastName = masSQLData(SQLDataColumns.PAYER_LNAME, iCurIndex)
                ins.PayerFirstName = masSQLData(SQLDataColumns.PAYER_FNAME, iCurIndex)
                ins.PayerMiddleName = masSQLData(SQLDataColumns.PAYER_MNAME, iCurIndex)
                ins.Payer = masSQLData(SQLDataColumns.Payer, iCurIndex)
                ins.ExpirationDate = masSQLData(SQLDataColumns.Exp_Date, iCurIndex)
                ins.EmployerId = masSQLData(SQLDataColumns.EMPLOYER_ID, iCurIndex)
                ins.EmployerName = masSQLData(SQLDataColumns.EMP_NAME, iCurIndex)
                ins.PersonFlag = masSQLData(SQLDataColumns.PERSON_FLAG, iCurIndex)
                ins.PersonPayerId = masSQLData(SQLDataColumns.PERSON_PAYER_ID, iCurIndex)
                ins.PayerName = masSQLData(SQLDataColumns.PAYER_NAME, iCurIndex)
                ins.PlanNumber = masSQLData(SQLDataColumns.PLAN_NBR, iCurIndex)
                ins.PolicyNumber = masSQLData(SQLDataColumns.POLICY_NBR, iCurIndex)
                ins.GroupName = masSQLData(SQLDataColumns.GROUP_NAME, iCurIndex)
                ins.GroupNumber = masSQLData(SQLDataColumns.GROUP_NBR, iCurIndex)
                ins.PolicyEffDate = masSQLData(SQLDataColumns.POLICY_EFF_DATE, iCurIndex)
                ins.DeleteInd = masSQLData(SQLDataColumns.delete_ind, iCurIndex)
                ins.PayerRelation = IIf(masSQLData(SQLDataColumns.PAYER_RELAT, iCurIndex) = Nothing, "SELF", masSQLData(SQLDataColumns.PAYER_RELAT, iCurIndex))
                ' Cob is the position within the person's rows, which the query sorts by def_cob.
                ' Each call starts Cob at 1, so the relation query does not continue the patient's
                ' numbering.
                ins.Cob = cob
                targetList.Add(ins)
                cob = cob + 1
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Redraws the whole person-mode tree from sourceList: a Patient row with the SELF entries
    ''' beneath it, then one row per related person with that person's entries. It then expands
    ''' everything and selects row 0. Entries without a person_payer_id (the header entries from
    ''' PopulateInsuranceList) are skipped.
    ''' </summary>
    Private Sub PopulateInsuranceDisplayList(ByVal sourceList As List(Of InsuranceDetails))
        Dim iNewIndex As Integer = 0
        Dim iItemIndex As Integer = 0
        Dim iTypeIndex As Short
        Dim ItemText As String
        Dim iPos As Integer = 0
        Dim iAddPositionAt As Integer = 0
        Dim bFindPatientInsurance As Boolean
        Dim sexpDate As String
        Dim sdeleteind As String

        Try

            ' SELF entries come first in the list because the patient query is loaded first;
            ' ReorderPayers relies on that.
            Dim selfInsList As List(Of InsuranceDetails) = sourceList.FindAll(Function(selfIns) selfIns.PayerRelation = "SELF").ToList()
            If selfInsList.Count > 0 Then
                mclstRelations.Clear()
                mclstRelations.BulkUpdate = True
                With mclstRelations
                    iNewIndex = .AddTreeItem("Patient", 0, 0)
                    .CellPicture(iNewIndex, PayersListColumns.PAYER_ID_COL) = pPerson
                    ' Entry 0 is a SELF entry here, so this is the patient's id.
                    .ItemDataString(iNewIndex) = RTrim(sourceList.Item(0).PersonID)
                End With
                iTypeIndex = 0
                For Each insuranceDetail As InsuranceDetails In selfInsList
                    ' Same nine-field vbLf layout as in AllRelCheckFromList, with 'Patient' as the
                    ' relation.
                    ItemText = insuranceDetail.PayerLastName & ", " & insuranceDetail.PayerFirstName & " " & insuranceDetail.PayerMiddleName & vbLf & "Patient" & vbLf & insuranceDetail.Payer & vbLf & insuranceDetail.PersonID & vbLf _
             & insuranceDetail.ExpirationDate & vbLf & insuranceDetail.EmployerId & vbLf & insuranceDetail.EmployerName & vbLf _
             & insuranceDetail.PersonFlag & vbLf & insuranceDetail.PersonPayerId
                    With mclstRelations
                        If Not bFindPatientInsurance Then
                            ' Rows without an employer come from person_payer and carry flag 'Y',
                            ' so only that icon case is drawn. Employer rows follow the same
                            ' three-way rule as AllRelCheckFromList.
                            If insuranceDetail.EmployerId = Nothing Then
                                iItemIndex = .AddTreeItem(insuranceDetail.PayerName, iNewIndex, 1)
                                .CellPicture(iItemIndex, 1) = mpCheck
                                .CellPictureAlign(iItemIndex, 1) = PictureHAlignments.Right
                                .CellText(iItemIndex, 2) = insuranceDetail.PlanNumber
                                .CellText(iItemIndex, 3) = insuranceDetail.PolicyNumber
                                .CellText(iItemIndex, 4) = insuranceDetail.GroupName
                                .CellText(iItemIndex, 5) = insuranceDetail.GroupNumber
                                .CellText(iItemIndex, 6) = insuranceDetail.PolicyEffDate
                                .CellText(iItemIndex, 7) = insuranceDetail.ExpirationDate
                                .CellText(iItemIndex, 8) = insuranceDetail.PersonPayerId
                                .CellText(iItemIndex, 9) = insuranceDetail.PersonID
                                .CellText(iItemIndex, 10) = insuranceDetail.EmployerId
                                If insuranceDetail.PersonFlag = "Y" Then
                                    sexpDate = insuranceDetail.ExpirationDate
                                    If sexpDate <> Nothing Then
                                        If (DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY"))) Then
                                            .CellPicture(iItemIndex, 0) = pInActive
                                        Else
                                            .CellPicture(iItemIndex, 0) = pFolder
                                        End If
                                    Else
                                        .CellPicture(iItemIndex, 0) = pFolder
                                    End If
                                    sdeleteind = insuranceDetail.DeleteInd
                                    If sdeleteind = "Y" Then
                                        .CellPicture(iItemIndex, 0) = pHide
                                    End If
                                End If
                                .ItemDataString(iItemIndex) = ItemText
                            Else
                                If insuranceDetail.PersonFlag = "Y" Then
                                    iItemIndex = .AddTreeItem(insuranceDetail.PayerName, iNewIndex, 1)
                                    .CellPicture(iItemIndex, 1) = mpCheck
                                    .CellPictureAlign(iItemIndex, 1) = PictureHAlignments.Right
                                    .CellText(iItemIndex, 2) = insuranceDetail.PlanNumber
                                    .CellText(iItemIndex, 3) = insuranceDetail.PolicyNumber
                                    .CellText(iItemIndex, 4) = insuranceDetail.GroupName
                                    .CellText(iItemIndex, 5) = insuranceDetail.GroupNumber
                                    .CellText(iItemIndex, 6) = insuranceDetail.PolicyEffDate
                                    .CellText(iItemIndex, 7) = insuranceDetail.ExpirationDate
                                    .CellText(iItemIndex, 8) = insuranceDetail.PersonPayerId
                                    .CellText(iItemIndex, 9) = insuranceDetail.PersonID
                                    .CellText(iItemIndex, 10) = insuranceDetail.EmployerId
                                    sexpDate = insuranceDetail.ExpirationDate
                                    If sexpDate <> Nothing Then
                                        If (DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY"))) Then
                                            .CellPicture(iItemIndex, 0) = pInActive
                                        Else
                                            .CellPicture(iItemIndex, 0) = pFolder
                                        End If
                                    Else
                                        .CellPicture(iItemIndex, 0) = pFolder
                                    End If
                                    sdeleteind = insuranceDetail.DeleteInd
                                    If sdeleteind = "Y" Then
                                        .CellPicture(iItemIndex, 0) = pHide
                                    End If
                                Else
                                    iItemIndex = .AddTreeItem(insuranceDetail.PayerName & " (" & insuranceDetail.EmployerName & ")", iNewIndex, 1)
                                    .CellPicture(iItemIndex, 1) = mpCheck
                                    .CellPictureAlign(iItemIndex, 1) = PictureHAlignments.Right
                                    .CellText(iItemIndex, 2) = insuranceDetail.PlanNumber
                                    .CellText(iItemIndex, 3) = insuranceDetail.PolicyNumber
                                    .CellText(iItemIndex, 4) = insuranceDetail.GroupName
                                    .CellText(iItemIndex, 5) = insuranceDetail.GroupNumber
                                    .CellText(iItemIndex, 6) = insuranceDetail.PolicyEffDate
                                    .CellText(iItemIndex, 7) = insuranceDetail.ExpirationDate
                                    .CellText(iItemIndex, 8) = insuranceDetail.PersonPayerId
                                    .CellText(iItemIndex, 9) = insuranceDetail.PersonID
                                    .CellText(iItemIndex, 10) = insuranceDetail.EmployerId
                                    sexpDate = insuranceDetail.ExpirationDate
                                    If sexpDate <> Nothing Then
                                        If (DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY"))) Then
                                            .CellPicture(iItemIndex, 0) = pInActive
                                        Else
                                            .CellPicture(iItemIndex, 0) = pFactory
                                        End If
                                    Else
                                        .CellPicture(iItemIndex, 0) = pFactory
                                    End If
                                End If
                                .ItemDataString(iItemIndex) = ItemText
                            End If
                        End If
                    End With
                Next

            End If


            ' Now populate relations

            Dim otherRelationsList As List(Of InsuranceDetails) = sourceList.FindAll(Function(selfIns) selfIns.PayerRelation <> "SELF").ToList()
            If otherRelationsList.Count > 0 Then
                ' With no SELF entries, the tree starts with a Patient row holding Key, as
                ' ngAllRelations does for an empty first query.
                If selfInsList.Count <= 0 Then
                    mclstRelations.Clear()
                    With mclstRelations
                        iNewIndex = .AddTreeItem("Patient", 0, 0)
                        .CellPicture(0, PayersListColumns.PAYER_ID_COL) = pPerson
                        .ItemDataString(0) = msPersonID
                    End With
                End If
                Dim sPayerLastName As String = String.Empty
                Dim smallcase As String = String.Empty

                For Each insuranceDetail As InsuranceDetails In otherRelationsList
                    ' Header entries from PopulateInsuranceList have no person_payer_id and are
                    ' skipped; the person row is drawn from the first real entry instead.
                    If insuranceDetail.PersonPayerId = Nothing Then
                        Continue For
                    End If
                    ' A new person id starts a level 0 row "Last, First Middle (Relation)"; later
                    ' entries for the same person go under the remembered row iAddPositionAt.
                    If insuranceDetail.PersonID <> smallcase Then
                        With mclstRelations
                            iNewIndex = .AddTreeItem(RTrim(insuranceDetail.PayerLastName) + ", " + RTrim(insuranceDetail.PayerFirstName) + " " + RTrim(insuranceDetail.PayerMiddleName) & " " & "(" & RTrim(insuranceDetail.PayerRelation) & ")", 0, 0)
                            .CellPicture(iNewIndex, 0) = pPerson
                            .ItemDataString(iNewIndex) = RTrim(insuranceDetail.PersonID)
                            iAddPositionAt = iNewIndex
                        End With
                        smallcase = insuranceDetail.PersonID
                        AllRelCheckFromList(insuranceDetail, iNewIndex)
                    Else
                        AllRelCheckFromList(insuranceDetail, iAddPositionAt)
                    End If
                Next
                sPayerLastName = String.Empty
                smallcase = String.Empty

            End If


            'Expand all lists
            With mclstRelations
                For iPos = 0 To (.ListCount - 1) : If lstRelations.DependentCount(iPos, 1) > 0 Then lstRelations.ItemExpandAll(iPos) = True
                Next iPos

                'Turn off bulk update, Set ListIndex to 0 to start with
                .BulkUpdate = False
                If (.ListCount > 0) Then
                    mclstRelations.ListIndex = 0
                    .Selected(0) = True
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Draws one insurance row under the person row iParent from an InsuranceDetails entry. Column
    ''' 1 starts checked, hidden columns 8 to 10 get the ids, and ItemDataString gets the nine-field
    ''' record that OpenInsMaint, BuildMenu and the eligibility calls parse.
    ''' </summary>
    Private Sub AllRelCheckFromList(ByVal ins As InsuranceDetails, ByVal iParent As Integer)

        On Error GoTo PROC_ERR
        Dim iNewIndex As Integer
        Dim bFoundDuplicate As Boolean
        Dim sexpDate As String
        Dim sdeleteind As String
        Dim sInsuranceList As String = RTrim(ins.PayerLastName) + ", " + RTrim(ins.PayerFirstName) + " " + RTrim(ins.PayerMiddleName) + vbLf + RTrim(ins.PayerRelation) + vbLf + RTrim(ins.Payer) + vbLf + RTrim(ins.PersonID) + vbLf + RTrim(ins.ExpirationDate) + vbLf + RTrim(ins.EmployerId) + vbLf + RTrim(ins.EmployerName) + vbLf + RTrim(ins.PersonFlag) + vbLf + RTrim(ins.PersonPayerId)

        bFoundDuplicate = False
        With mclstRelations

            If bFoundDuplicate Then Exit Sub
            ' Entries without a payer id draw nothing, so the parent person row is left without
            ' children.
            If RTrim(ins.Payer) <> Nothing Then

                ' Same three row kinds and icon rules as AllRelCheck. The pFactory icon is what
                ' ReorderPayers, BuildMenu and the double-click handler use to recognise employer
                ' plans.
                If (Trim(ins.EmployerId) = Nothing) Then
                    iNewIndex = .AddTreeItem(RTrim(ins.PayerName), iParent, 1)
                    .CellPictureAlign(iNewIndex, 1) = PictureHAlignments.Right
                    .CellPicture(iNewIndex, 1) = mpCheck
                    .CellText(iNewIndex, 2) = ins.PlanNumber
                    .CellText(iNewIndex, 3) = ins.PolicyNumber
                    .CellText(iNewIndex, 4) = ins.GroupName
                    .CellText(iNewIndex, 5) = ins.GroupNumber
                    .CellText(iNewIndex, 6) = ins.PolicyEffDate
                    .CellText(iNewIndex, 7) = ins.ExpirationDate
                    .CellText(iNewIndex, 8) = ins.PersonPayerId
                    .CellText(iNewIndex, 9) = ins.PersonID
                    .CellText(iNewIndex, 10) = ins.EmployerId
                    If Trim(ins.PersonFlag) = "Y" Then
                        sexpDate = ins.ExpirationDate
                        If sexpDate <> Nothing Then
                            If (DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY"))) Then
                                .CellPicture(iNewIndex, 0) = pInActive
                            Else
                                .CellPicture(iNewIndex, 0) = pFolder
                            End If
                        Else
                            .CellPicture(iNewIndex, 0) = pFolder
                        End If
                        sdeleteind = ins.DeleteInd
                        If sdeleteind = "Y" Then
                            .CellPicture(iNewIndex, 0) = pHide
                        End If
                    Else
                        sexpDate = ins.ExpirationDate
                        If sexpDate <> Nothing Then
                            If (DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY"))) Then
                                .CellPicture(iNewIndex, 0) = pInActive
                            Else
                                .CellPicture(iNewIndex, 0) = pFactory
                            End If
                        Else
                            .CellPicture(iNewIndex, 0) = pFactory
                        End If
                    End If
                    .ItemDataString(iNewIndex) = sInsuranceList
                Else
                    If Trim(ins.PersonFlag) = "Y" Then
                        iNewIndex = .AddTreeItem(RTrim(ins.PayerName), iParent, 1)
                        .CellPictureAlign(iNewIndex, 1) = PictureHAlignments.Right
                        .CellPicture(iNewIndex, 1) = mpCheck
                        .CellText(iNewIndex, 2) = ins.PlanNumber
                        .CellText(iNewIndex, 3) = ins.PolicyNumber
                        .CellText(iNewIndex, 4) = ins.GroupName
                        .CellText(iNewIndex, 5) = ins.GroupNumber
                        .CellText(iNewIndex, 6) = ins.PolicyEffDate
                        .CellText(iNewIndex, 7) = ins.ExpirationDate
                        .CellText(iNewIndex, 8) = ins.PersonPayerId
                        .CellText(iNewIndex, 9) = ins.PersonID
                        .CellText(iNewIndex, 10) = ins.EmployerId
                        sexpDate = ins.ExpirationDate
                        If sexpDate <> Nothing Then
                            If (DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY"))) Then
                                .CellPicture(iNewIndex, 0) = pInActive
                            Else
                                .CellPicture(iNewIndex, 0) = pFolder
                            End If
                        Else
                            .CellPicture(iNewIndex, 0) = pFolder
                        End If
                        sdeleteind = ins.DeleteInd
                        If sdeleteind = "Y" Then
                            .CellPicture(iNewIndex, 0) = pHide
                        End If
                    Else
                        iNewIndex = .AddTreeItem(RTrim(ins.PayerName) & " (" & RTrim(ins.EmployerName) & ")", iParent, 1)
                        .CellPictureAlign(iNewIndex, 1) = PictureHAlignments.Right
                        .CellPicture(iNewIndex, 1) = mpCheck
                        .CellText(iNewIndex, 2) = ins.PlanNumber
                        .CellText(iNewIndex, 3) = ins.PolicyNumber
                        .CellText(iNewIndex, 4) = ins.GroupName
                        .CellText(iNewIndex, 5) = ins.GroupNumber
                        .CellText(iNewIndex, 6) = ins.PolicyEffDate
                        .CellText(iNewIndex, 7) = ins.ExpirationDate
                        .CellText(iNewIndex, 8) = ins.PersonPayerId
                        .CellText(iNewIndex, 9) = ins.PersonID
                        .CellText(iNewIndex, 10) = ins.EmployerId
                        sexpDate = ins.ExpirationDate
                        If sexpDate <> Nothing Then
                            If (DateValue(sexpDate) < DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY"))) Then
                                .CellPicture(iNewIndex, 0) = pInActive
                            Else
                                .CellPicture(iNewIndex, 0) = pFactory
                            End If
                        Else
                            .CellPicture(iNewIndex, 0) = pFactory
                        End If
                    End If
                    .ItemDataString(iNewIndex) = sInsuranceList
                End If
            End If

        End With

        Exit Sub
PROC_ERR:
        Dim lRetVal As Short : mcMisc.MMErrorMsg(Err, TypeName(Me), "AllRelCheckFromList")

    End Sub

    ''' <summary>
    ''' Writes the final Cob of each updated entry to def_cob, in one batch without reversal, after
    ''' Reorderdef_cob has parked those rows. The final values were held only by the rows being
    ''' rewritten, so the order of these updates no longer matters.
    ''' </summary>
    Private Sub UpdateCOBOrderofPatient(ByVal sourceList As List(Of InsuranceDetails))
        macTransTS = Nothing
        ' Filled from index 1; index 0 stays empty.
        ReDim macTransTS(sourceList.Count)
        Dim iCurIndex As Integer = 1
        For Each ins As InsuranceDetails In sourceList
            MtTrans.Init()
            MtTrans.Trans = "update"
            MtTrans.Table = "person_payer"
            MtTrans.Where = "where person_payer_id = '" & SqlText(ins.PersonPayerId) & _
                 "' and person_id = '" & SqlText(ins.PersonID) & "'"
            MtTrans.VarColumns = "def_cob"
            MtTrans.Vars(1) = ins.Cob
            MtTrans.VarFormat(1) = TransTypeFormat.mmFormatInt
            MtTrans.Signature = SignatureFormat.All
            MtTrans.GenSQL = True
            Dim iCurIndex1 As Integer = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mtTrans))
            macTransTS(iCurIndex) = New MITAREXTransTSType
            macTransTS(iCurIndex).Sql = MtTrans.Sql
            macTransTS(iCurIndex).Signature = SignatureFormat.None
            iCurIndex = iCurIndex + 1
        Next
        iCurIndex = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))
    End Sub

    ''' <summary>
    ''' Doubles single quotes so that a value can sit inside a quoted SQL literal: a'b becomes a''b.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function
	
End Class
