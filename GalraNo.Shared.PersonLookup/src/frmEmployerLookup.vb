Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Search.Parse
Imports Microsoft.VisualBasic.Compatibility


Friend Class frmEmployerLookup
	Inherits Epm.Base.NGEPMBaseForm
	'frmEmployerLookup Code

	'Declares for module
   Private mcTrans As New Epm.Components.Odbc.MITAREXTransType
   Private miNumCols As Short
   Private mlNumRows As Integer
   Private moTrans(21) As Object

	'- class variables
	Private mclstListing As New MITAREXListBox 'list box used for searches
   Private pSortAsc As Image = New Bitmap(1, 1)
   Private pSortDesc As Image = New Bitmap(1, 1)
	Private mbLoading As Boolean 'is form being loaded
	Private mbColumnPreferencesDirty As Boolean 'have the column preferences been changed

	Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

	'-Form Search Info
	Private meSearchStatus As LookupSearchStatus
	Private meMode As EmployerLookupSearchMode
	Private msEmployerID, msEmployerName As String
	Private msPersonID As String
	Private miEmployerStatus As Short

	'+
   Private Sub ListingMenu()
      Dim Selection As Short
      Dim mpmMenu As New Epm.Components.PopupMenu.MITAREXPopupMenuList

      With mpmMenu
         .AddItem("&New...", 0, True, True, False)
         .AddItem("&Open...", 0, True, True, False)
         ' Item indexes are 1-based and follow the AddItem order: 1 is New, 2 is Open. Any other
         ' return value does nothing.
         .Item(1).Enabled = gcSecurity.CheckModuleAddAccess(Epm.Components.Security.PermPosModule.PositionEmployer)
         ' Open needs a selected row. ListIndex is -1 when none is selected.
         .Item(2).Enabled = IIf(mclstListing.ListIndex = -1, False, True)
         Selection = .PopupMenu(2, Nothing)
         .Destroy()
      End With

      mpmMenu = Nothing

      Select Case Selection
         Case 1
            NewEmployer()
         Case 2
            SelectEmployer()
      End Select
   End Sub

   Private Sub ClearSearch()
      'Blank out the employer.
      txtEmployer.Text = vbNullString

      'Set the background of the employer text to a clear color.
      txtEmployer.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
      'Emable the control.
      txtEmployer.Enabled = True

      'Clear the listing.
      mclstListing.Clear()
      'Show 0 (zero) records.
      lblNumRecs.Text = "0"

      If Me.Visible Then
		txtEmployer.Focus()
      End If

   End Sub

	Private Sub chkCurrentEmp_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCurrentEmp.CheckStateChanged

		'If this option has been turned on.
		If chkCurrentEmp.CheckState = System.Windows.Forms.CheckState.Checked Then
			'Blank out the employer.
			txtEmployer.Text = vbNullString

			'Set the background of the employer text to a clear color.
         txtEmployer.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
			'Emable the control.
			txtEmployer.Enabled = False

			'List the employers for this person.
			cmdFind_Click(cmdFind, New System.EventArgs())

		Else
			'Set the background of the employer text to a clear color.
         txtEmployer.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
			'Emable the control.
			txtEmployer.Enabled = True

			'Clear the listing.
			mclstListing.Clear()
			'Show 0 (zero) records.
			lblNumRecs.Text = "0"

         If Me.Visible Then
            txtEmployer.Focus()
         End If


		End If

	End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

		'Set the form to be closed.
		meSearchStatus = LookupSearchStatus.lssClosed

		Me.Close()

	End Sub

	Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click

		ClearSearch()

	End Sub

   Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click
      'Create a new cursor.
      Cursor.Current = Cursors.WaitCursor
      'Hide the search results.
      gcPlaybook.MMStatusMsg(StatusMsgCalls.Clear, vbNullString)
      SQL("FIND")
      'Show the search results.
      fraSearchResults.Visible = True
      fraSearchResults.BringToFront()

      'If the listing is visible and there are items in the listing.
      If (lstListing.Visible And (mclstListing.ListCount > 0)) Then
         'Set the focus to the listing.
         lstListing.Focus()
      End If

      'Create a new cursor.
      gcPlaybook.MMStatusMsg(StatusMsgCalls.Hide, vbNullString)
      Cursor.Current = Cursors.Default

   End Sub
	Private Sub NewEmployer()

		Dim eleMod As frmAMEmployer 'employer modification form

		'Create a new cursor.
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		'Clear out the employer ID.
		msEmployerID = vbNullString

		'Create a new instance of a Add/Modify Employer form.
		eleMod = New frmAMEmployer


		' Each mode opens the edit form in its own add mode. Only the multi-file mode marks this
		' lookup as selected. If no mode matches, EmployerID stays empty.
		If meMode = EmployerLookupSearchMode.mfMultiFile Then
			With eleMod
				'Set the persons ID.
				.PersonID = msPersonID
				'Set the modification mode.
				.Mode = frmAMEmployer.EmployerModificationMode.ngAddEmployer
				.Mode2 = frmAMEmployer.EmployerModificationMode.ngAddMFEmployer
				'Set the employer ID.
				.EmployerID = vbNullString
				'Add a new person to the database.
				.Go()
				'Set the person status.
				miEmployerStatus = .Status

				msEmployerName = .EmployerName
				'Get the new person's ID.
				msEmployerID = .EmployerID

				meSearchStatus = LookupSearchStatus.lssSelected
			End With

		ElseIf meMode = EmployerLookupSearchMode.ngEmployerLookupSearchChartGuar Then
			With eleMod
				'Set the persons ID.
				.PersonID = msPersonID
				'Set the modification mode.
				.Mode = frmAMEmployer.EmployerModificationMode.ngChartGuarEmployer
				.Mode2 = frmAMEmployer.EmployerModificationMode.ngAddMFEmployer
				'Set the employer ID.
				.EmployerID = vbNullString
				'Add a new person to the database.
				.Go()
				'Set the person status.
				miEmployerStatus = .Status

				msEmployerName = .EmployerName
				'Get the new person's ID.
				msEmployerID = .EmployerID
			End With
		ElseIf meMode = EmployerLookupSearchMode.ngEmployerLookupSearchEncGuar Then
			With eleMod
				'Set the persons ID.
				.PersonID = msPersonID
				'Set the modification mode.
				.Mode = frmAMEmployer.EmployerModificationMode.ngEncGuarEmployer
				.Mode2 = frmAMEmployer.EmployerModificationMode.ngAddMFEmployer
				'Set the employer ID.
				.EmployerID = vbNullString
				'Add a new person to the database.
				.Go()
				'Set the person status.
				miEmployerStatus = .Status

				msEmployerName = .EmployerName
				'Get the new person's ID.
				msEmployerID = .EmployerID
			End With

		ElseIf meMode = EmployerLookupSearchMode.ngEmployerLookupSearchInsEmp Then
			With eleMod
				'Set the persons ID.
				.PersonID = vbNullString
				'Set the modification mode.
				.Mode = frmAMEmployer.EmployerModificationMode.ngInsEmployer

				.Mode2 = frmAMEmployer.EmployerModificationMode.ngAddMFEmployer
				'Set the employer ID.
				.EmployerID = vbNullString
				'Add a new person to the database.
				.Go()
				'Set the person status.
				miEmployerStatus = .Status

				msEmployerName = .EmployerName
				'Get the new person's ID.
				msEmployerID = .EmployerID
			End With
		End If

		'Make sure the form was not unloaded in the other form
		If FormLoaded("frmEmployerLookup") Then
			Me.Hide()
		End If

		'Create a new cursor.
		Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub SelectEmployer()

		Dim eleMod As frmAMEmployer 'employer modification form

		' Nothing is selected, so there is nothing to open. The ID and status are left unchanged.
		If mclstListing.ListIndex < 0 Then Return

		'Create a new cursor.
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		'Set the returning employer ID.
		msEmployerID = mclstListing.TextMatrix(mclstListing.ListIndex, 1, Nothing)

		'Check to see if a person ID has been passed in to the lookup form.
		If msPersonID <> vbNullString Then
			'Create a new instance of a Add/Modify Employer form.
			eleMod = New frmAMEmployer


			If meMode = EmployerLookupSearchMode.mfMultiFile Then
				'Verify that the employer is not attached to this person.
				If mclstListing.TextMatrix(mclstListing.ListIndex, 2, Nothing) = vbNullString Then
					With eleMod
						'Set the person's ID.
						.PersonID = msPersonID
						'Set the employer ID.
						.EmployerID = msEmployerID
						'Set the modification mode.
						.Mode = frmAMEmployer.EmployerModificationMode.ngAddEmployer
						'Modify the employer.
						.Go()
						'Set the employer status.
						miEmployerStatus = .Status

						msEmployerName = .EmployerName

					End With
					'Set the close status of the form.
					meSearchStatus = LookupSearchStatus.lssSelected
				Else
               gcMisc.ShowMessageBox("This employer is already attached to this person.  Please select another.", MsgBoxStyle.Exclamation, "")
               Cursor.Current = System.Windows.Forms.Cursors.Default
               Exit Sub
				End If
			ElseIf meMode = EmployerLookupSearchMode.ngEmployerLookupSearchChartGuar Then
				With eleMod
					'Set the person's ID.
					.PersonID = msPersonID
					'Set the employer ID.
					.EmployerID = msEmployerID
					'Set the modification mode.
					.Mode = frmAMEmployer.EmployerModificationMode.ngChartGuarEmployer
					'Modify the employer.
					.Go()
					'Set the employer status.
					miEmployerStatus = .Status
				End With

			ElseIf meMode = EmployerLookupSearchMode.ngEmployerLookupSearchEncGuar Then
				With eleMod
					'Set the person's ID.
					.PersonID = msPersonID
					'Set the employer ID.
					.EmployerID = msEmployerID
					'Set the modification mode.
					.Mode = frmAMEmployer.EmployerModificationMode.ngEncGuarEmployer
					'Modify the employer.
					.Go()
					'Set the employer status.
					miEmployerStatus = .Status
				End With
			End If
		Else

			'Create a new instance of a Add/Modify Employer form.
			eleMod = New frmAMEmployer

         ' With no person, insurance group searches open the employer in insurance mode. All other
         ' modes open it for update.
         If meMode = EmployerLookupSearchMode.ngEmployerLookupSearchInsEmp Then
            With eleMod
               'Set the employer ID.
               .PersonID = vbNullString
               .EmployerID = msEmployerID
               'Set the modification mode.
               .Mode = frmAMEmployer.EmployerModificationMode.ngInsEmployer
               'Modify the employer.
               .Go()
               'Set the employer status.
               miEmployerStatus = .Status
            End With
         Else
            With eleMod
               'Set the employer ID.
               .PersonID = vbNullString
               .EmployerID = msEmployerID
               'Set the modification mode.
               .Mode = frmAMEmployer.EmployerModificationMode.ngUpdateEmployer
               'Modify the employer.
               .Go()
               'Set the employer status.
               miEmployerStatus = .Status
            End With
         End If
		End If


		'Make sure the form was not unloaded in the other form
		If FormLoaded("frmEmployerLookup") Then
			Me.Hide()
		End If

		'Create a new cursor.
		Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub

   Private Sub cmdMenu_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles cmdMenu.ClickEvent

      ListingMenu()

   End Sub

	Private Sub frmEmployerLookup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
      'Create a new cursor.
      Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
      'Hide the search results.
      gcPlaybook.MMStatusMsg(StatusMsgCalls.Initialize, vbNullString)


		Me.HelpFile = Epm.Components.Misc.HelpFileEnum.PersonLookup
      Me.HelpTopic = Epm.Components.Misc.HelpTopicEnum.EmployerLookup

      'Set the form to not closed.
      meSearchStatus = LookupSearchStatus.lssNotDefined

		'Set the control's tab order.
		SetTabOrder()

		'Set the loading status.
		mbLoading = True

		'Initialize the form.
		InitForm()

		'Load the form information from the parent.
		SQL("LOAD")
		'Load the form display options.
		FormatForm(meMode)

		'Set the loading status.
		mbLoading = False


		'Create a new cursor.
      gcPlaybook.MMStatusMsg(StatusMsgCalls.Hide, vbNullString)
      Cursor.Current = System.Windows.Forms.Cursors.Default

   End Sub

	Private Sub frmEmployerLookup_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		If mbColumnPreferencesDirty Then
			mclstListing.SaveColumnOrder(Me.Name)
		End If

		eventArgs.Cancel = Cancel
	End Sub

	Private Sub frmEmployerLookup_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

		' Drops the listing and sort images once the form is gone. The listing reference points at
		' the designer control.
		pSortAsc = Nothing
		pSortDesc = Nothing
		mcTrans = Nothing
		mclstListing = Nothing

      System.Array.Clear(moTrans, 0, moTrans.Length)

      'Release the form parameters.
      msPersonID = vbNullString

   End Sub

   ''' <summary>
   ''' Must be set before Go, because Load formats the form from this mode.
   ''' </summary>
   Public WriteOnly Property Mode() As EmployerLookupSearchMode
      Set(ByVal Value As EmployerLookupSearchMode)
         'Set the form lookup mode.
         meMode = Value

      End Set
   End Property

	Public Property EmployerID() As String
		Get
			EmployerID = msEmployerID
		End Get
		Set(ByVal Value As String)
			msEmployerID = Value
		End Set
	End Property

	Public Property EmployerName() As String
		Get
			EmployerName = msEmployerName
		End Get
		Set(ByVal Value As String)
			msEmployerName = Value
		End Set
	End Property

	''' <summary>
	''' cmdClose sets this to closed. Load sets it to lssNotDefined, and it stays so unless the
	''' multi-file path selects an employer.
	''' </summary>
	Public ReadOnly Property Status() As LookupSearchStatus
		Get
			Status = meSearchStatus
		End Get
	End Property

	Public ReadOnly Property EmployerStatus() As Short
		Get
			EmployerStatus = miEmployerStatus
		End Get
	End Property

	''' <summary>
	''' Must be set before Go. An empty ID means no person, which removes the link filter and the
	''' current-employers option. It is cleared when the form closes.
	''' </summary>
	Public WriteOnly Property PersonID() As String
		Set(ByVal Value As String)
			msPersonID = Value
		End Set
	End Property

   Private Sub FormatForm(ByRef eMode As EmployerLookupSearchMode)
      ' Purpose: Format form elements according to record lookup mode.

      Select Case eMode
         Case EmployerLookupSearchMode.ngEmployerLookupSearchChartGuar,
              EmployerLookupSearchMode.ngEmployerLookupSearchEncGuar

            With Me
               .Text = "Guarantor Search"
               ' Checking the box fires chkCurrentEmp_CheckStateChanged, which runs the search. If
               ' the box is already checked no event fires, so the Else branch repeats that
               ' handler by hand.
               If chkCurrentEmp.CheckState = CheckState.Unchecked Then
                  chkCurrentEmp.CheckState = CheckState.Checked
               Else
						txtEmployer.Text = vbNullString
                  txtEmployer.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                  txtEmployer.Enabled = False
						cmdFind_Click(cmdFind, New System.EventArgs())
               End If
               .chkCurrentEmp.Visible = True

               ' If the person has no linked employers, the form falls back to the plain lookup
               ' layout. That layout unchecks and hides the box.
               If mclstListing.ListCount = 0 Then
                  .FormatForm(EmployerLookupSearchMode.mfMultiFile)
               End If
            End With

         Case Else
            With Me
               ' Sizes are worked in twips to keep the old offsets. At 15 twips per pixel, the 276
               ' px frame is 4140 twips, and 4140 - 615 = 3525 twips gives a list height of 235
               ' px.
               lstListing.Height = CInt(VB6.Support.TwipsToPixelsY(VB6.Support.PixelsToTwipsY(fraSearchResults.Height) - 615))
               ' 4140 - 300 = 3840 twips, which is 256 px and matches the designer Top of both
               ' labels.
               lblSearchResults.Top = CInt(VB6.Support.TwipsToPixelsY(VB6.Support.PixelsToTwipsY(fraSearchResults.Height) - 300))
               lblNumRecs.Top = CInt(VB6.Support.TwipsToPixelsY(VB6.Support.PixelsToTwipsY(fraSearchResults.Height) - 300))

               'Show the search results.
               fraSearchResults.Visible = True
               fraSearchResults.BringToFront()

               .Text = "Employer Lookup"
               .txtEmployer.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
               .txtEmployer.Enabled = True

               'Clear the listing.
               mclstListing.Clear()
					'Show 0 (zero) records.

					lblNumRecs.Text = "0"

               If Me.Visible Then
                  .txtEmployer.Focus()
               End If

               fraSearchResults.Visible = True
               fraSearchResults.BringToFront()
               .chkCurrentEmp.CheckState = CheckState.Unchecked
               .chkCurrentEmp.Visible = False
               .Refresh()

            End With
      End Select

   End Sub

   Private Sub FormatListBox()
      ' Replaces the instance made by the field initializer. From here on every mclstListing call
      ' acts on the designer's list, so this must run before any search.
      mclstListing = lstListing
      With mclstListing
         .Columns = 9
         .MMMisc = gcMisc
         .MMODBC = gcODBC
         .ColumnWidth(0) = 20
         ' Columns 1 and 2 hold the employer ID and the link marker. They stay at zero width so
         ' they are never seen.
         .ColumnWidth(1) = 0
         .ColumnWidth(2) = 0
         .ColumnWidth(3) = 127
         .ColumnWidth(4) = 127
         .ColumnWidth(5) = 90
         .ColumnWidth(6) = 33
         .ColumnWidth(7) = 67
         .ColumnWidth(8) = 7
         .ColumnText(0) = vbNullString
         .ColumnText(1) = vbNullString
         .ColumnText(2) = vbNullString
         .ColumnText(3) = "Name"
         .ColumnText(4) = "Address"
         .ColumnText(5) = "City"
         .ColumnText(6) = "State"
         .ColumnText(7) = "Zip"
         .ColumnText(8) = "Country"
			.ColumnTextStyle(3) = HeaderStyles.LabelHdr
			.ColumnTextStyle(4) = HeaderStyles.LabelHdr
			.ColumnTextStyle(5) = HeaderStyles.LabelHdr
			.ColumnTextStyle(6) = HeaderStyles.LabelHdr
			.ColumnTextStyle(7) = HeaderStyles.LabelHdr
			.ColumnTextStyle(8) = HeaderStyles.LabelHdr

         .SetHeader()
         .RecalcHorizontalExtent()
         .AutoRespond = False

      End With

   End Sub

   Private Sub InitForm()

      'inititalize the form
      ' Set formatting defaults.
      gcMisc.SetFormDefaults(Me, True)

      ' Set image buttons and icons.
      Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdClose, "")
      Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdClear, "")
      Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdFind, "")
      Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdMenu, "")
      Epm.Components.Images.MITAREXImages.SetupImage(imgEmployer, "Factory")
      Epm.Components.Images.MITAREXImages.SetupImage(imgMyEmployer, "LISTFOLDER")
      Epm.Components.Images.MITAREXImages.SetupImage(imgOtherEmployer, "WorldTiny")
      Epm.Components.Images.MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
      Epm.Components.Images.MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")
      ' The form icon comes from the employer picture, so SetupImage must run on imgEmployer
      ' first.
      Dim hIcon As IntPtr = CType(imgEmployer.Image, System.Drawing.Bitmap).GetHicon
      Using oIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
         Me.Icon = CType(oIcon.Clone(), System.Drawing.Icon)
      End Using
      DestroyIcon(hIcon)

      FormatListBox()

   End Sub

   Private Sub lstListing_ColumnSize() Handles lstListing.ColumnSize
      ' enforce pic column widths
      With mclstListing
         If .ColumnWidth(0) <> gcMisc.mmListBoxPictureWidth Then .ColumnWidth(0) = CShort(gcMisc.mmListBoxPictureWidth)
         ' A user resize must not reveal the hidden ID columns, so they are forced back to zero
         ' width.
         If .ColumnWidth(1) > 0 Then
            .ColumnWidth(1) = 0
         ElseIf .ColumnWidth(2) > 0 Then
            .ColumnWidth(2) = 0
         End If
         .RecalcHorizontalExtent()
      End With

   End Sub

	Private Sub lstListing_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemClick
      Static mSortColNum As Short

      ' Columns 0 to 2 are the picture and hidden ID columns and cannot be sorted.
      If ColNum < 3 Then Exit Sub

      With lstListing

         'If this a column header.
         If AreaType = 6 And Button = 1 Then

            'Determine which column was selected.
            If Not .ColumnPicture(ColNum) Is Nothing AndAlso .ColumnPicture(ColNum).Equals(pSortAsc) Then
               .SortDependents(-1, ColNum, ListBoxSort.sortDescending, False, "")
               .ColumnPicture(ColNum) = pSortDesc
            Else
               ' mSortColNum is Static and starts at 0, so the first header click clears the
               ' picture column's header image.
               .ColumnPicture(mSortColNum) = Nothing
               'sort the listbox
               .SortDependents(-1, ColNum, ListBoxSort.sortAscending, False, "")
               .ColumnPicture(ColNum) = pSortAsc
               mSortColNum = ColNum
            End If

         End If

      End With


   End Sub

	Private Sub lstListing_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemDblClick

		' Only area type 5 opens the employer. Header clicks, which arrive as type 6 in ItemClick,
		' are ignored here.
		If AreaType <> 5 Then Exit Sub

		SelectEmployer()

   End Sub

   Private Sub lstListing_KeyPress(ByRef KeyAscii As Short) Handles lstListing.KeyPress
      If KeyAscii = System.Windows.Forms.Keys.Enter Then SelectEmployer()
   End Sub


   Private Sub SetTabOrder()

      SetToTopTabIndex(cmdClose)
      SetToTopTabIndex(cmdFind)
      SetToTopTabIndex(cmdClear)
      SetToTopTabIndex(lstListing)
      SetToTopTabIndex(txtEmployer)

   End Sub

   Private Sub SQL(ByRef Activity As String)
      ' Purpose: This is the workhorse routine of each lookup form that is
      '          used to load, resize and reload controls, set tab orders...
      '          It is called by any event that needs to retrieve data from
      '          the database.
      Dim siRetVal As Short
      Dim ssQualifier As String
      Dim x As Integer
      Dim moSearch As New Epm.Components.Search.Parse.MITAREXSearchParse
      With Me
         Select Case Activity

            Case "LOAD"

               ' Load the list box data:
               mcTrans.Init()
               mcTrans.Table = "employer_mstr"
               mcTrans.Columns = "name"
               ' Pairs the text box with the name column, so DBSetMaxLengths can size its input to
               ' that column.
               moTrans(1) = txtEmployer
               ' Get each grid column maxlength value
               siRetVal = gcMisc.Process(gcODBC.DBSetMaxLengths(moTrans, mcTrans, Nothing))


            Case "FIND"
               mclstListing.Clear()

               With mcTrans
                  .Init()
                  .Trans = "Select"
                  ' The nine selected fields feed the list as follows. Column 1 holds
                  ' EM.employer_id and is read back as the selected ID. Column 2 holds
                  ' PE.employer_id, the link marker.
                  .Columns = "EM.employer_id, PE.employer_id, EM.name, EM.address_line_1, EM.address_line_2, EM.city, EM.state, EM.zip, EM.country_id"

                  If chkCurrentEmp.CheckState = CheckState.Checked Then
							If txtEmployer.Text <> vbNullString Then
								ssQualifier = moSearch.MMParse(txtEmployer.Text, "EM.name")
								' A result of " AND " or empty means the text held no search
								' operators, so a plain prefix match on the name is used instead.
								If ssQualifier = " AND " Or ssQualifier = vbNullString Then
                           ' With the box checked and a plain name, only employers already linked
                           ' to the person are returned. The inner join drops the others, and the
                           ' name must start with the typed text.
                           mcTrans.Table = "employer_mstr EM INNER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' "
                           mcTrans.Where = "Where EM.name LIKE '" & gcODBC.DBCheckSingleQuotes(txtEmployer.Text) & "%' and (EM.delete_ind = 'N') "
                        Else
                           ' A parsed qualifier switches to an ODBC outer join, so employers not
                           ' linked to the person are also returned. Column 2 is blank for those
                           ' rows.
                           mcTrans.Table = "{oj employer_mstr EM LEFT OUTER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "'} "
                           mcTrans.Where = "Where " & ssQualifier & " and (EM.delete_ind = 'N') "
                        End If
                     Else
                        ' The box is checked but no text was typed, so every employer linked to
                        ' the person is listed. The delete filter sits in the join condition and
                        ' no Where is set.
                        mcTrans.Table = "employer_mstr EM INNER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' and (EM.delete_ind = 'N') "
                     End If
                  Else
                     If txtEmployer.Text <> vbNullString Then
                        ssQualifier = moSearch.MMParse(txtEmployer.Text, "EM.name")
                        'If search not by name only or there's a qualifier...
                        If ssQualifier = " AND " Or ssQualifier = vbNullString Then
                           If msPersonID = vbNullString Then
                              ' With no person, the link column is replaced by an empty literal.
                              ' This keeps every column in the same position, leaves column 2
                              ' blank and gives every row the other-employer icon.
                              .Columns = "EM.employer_id, '', EM.name, EM.address_line_1, EM.address_line_2, EM.city, EM.state, EM.zip, EM.country_id"
                              mcTrans.Table = "employer_mstr EM"
                              mcTrans.Where = "Where (EM.delete_ind = 'N') and EM.name LIKE '" & gcODBC.DBCheckSingleQuotes(txtEmployer.Text) & "%' "
                           Else
                              ' The outer join keeps every matching employer and fills column 2
                              ' only for those linked to the person.
                              mcTrans.Table = "{oj employer_mstr EM LEFT OUTER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' } "
                              mcTrans.Where = "Where (EM.delete_ind = 'N') and EM.name LIKE '" & gcODBC.DBCheckSingleQuotes(txtEmployer.Text) & "%' "
                           End If
                        Else
                           If msPersonID = vbNullString Then
                              .Columns = "EM.employer_id, '', EM.name, EM.address_line_1, EM.address_line_2, EM.city, EM.state, EM.zip, EM.country_id"
                              mcTrans.Table = "employer_mstr EM"
                              mcTrans.Where = "Where (EM.delete_ind = 'N') and " & ssQualifier & " "
                           Else
                              mcTrans.Table = "{oj employer_mstr EM LEFT OUTER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' } "
                              mcTrans.Where = "Where (EM.delete_ind = 'N') and " & ssQualifier & " "
                           End If

                        End If
                     Else
                        If msPersonID = vbNullString Then
                           .Columns = "EM.employer_id, '', EM.name, EM.address_line_1, EM.address_line_2, EM.city, EM.state, EM.zip, EM.country_id"
                           mcTrans.Table = "employer_mstr EM"
                           mcTrans.Where = "Where (EM.delete_ind = 'N')"
                        Else
                           mcTrans.Table = "{oj employer_mstr EM LEFT OUTER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' } "
                           mcTrans.Where = "Where (EM.delete_ind = 'N')"
                        End If

                     End If

                  End If

                  .OrderBy = "order by EM.name"
                  .FormatCol(4) = Epm.Components.Odbc.TransTypeFormat.egdtFormatString
                  .FormatCol(8) = Epm.Components.Odbc.TransTypeFormat.egdtCodeList
                  .CodeListFile(8) = "ml_country"
                  ' Works with the nine-column layout so that column 0 is free for the row icon.
                  .BlankCol = 1
               End With

               ' Load the list box data:
               siRetVal = gcMisc.Process(gcODBC.DBTransMulti(lstListing, mcTrans, miNumCols, mlNumRows))
               ' lblNumRecs shows the row count reported by the query, not ListCount.
               lblNumRecs.Text = mlNumRows

               ' mbLoading keeps the "No records" box from appearing while Load runs the guarantor
               ' search. Icons are only drawn when rows exist or during load.
               If mlNumRows = 0 And Not mbLoading Then
                  gcMisc.ShowMessageBox("No records were found!", MsgBoxStyle.Information, "")
               Else
                  ' Bulk updates wrap the icon loop so the list redraws once after all rows are
                  ' set.
                  mclstListing.BulkUpdate = True
                  For x = 0 To mclstListing.ListCount - 1
                     ' A non-blank column 2 means the employer is linked to the person.
                     ' SelectEmployer relies on the same test to refuse re-attaching an employer.
                     If mclstListing.TextMatrix(x, 2, Nothing) <> vbNullString Then
                        mclstListing.CellPicture(x, 0, Nothing) = imgMyEmployer.Image
                     Else
                        mclstListing.CellPicture(x, 0, Nothing) = imgOtherEmployer.Image
                     End If
                     mclstListing.CellPictureAlign(x, 0, Nothing) = PictureHAlignments.PicCenter
                  Next x

                  'if there are listings...
                  If mclstListing.ListCount > 0 Then
                     'start listbox 1
                     mclstListing.ListIndex = 0

                     'if the listbox is visible, then set focus to it
                     If lstListing.Visible Then lstListing.Focus()
                  End If

                  mclstListing.BulkUpdate = False
                  ' After a search the list is in name order, so the Name header shows the
                  ' ascending marker.
                  lstListing.ColumnPicture(3) = pSortAsc
               End If
         End Select
      End With
      ' cleanup our toys
      moSearch = Nothing

   End Sub

	Private Sub lstListing_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstListing.MouseUp

		' Button 2 is the right mouse button and opens the same menu as cmdMenu.
		If Button = 2 Then
			ListingMenu()
		End If

	End Sub

	Private Sub txtEmployer_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtEmployer.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Enter in the name box searches only while the Find button is visible.
		If Me.cmdFind.Visible Then
			If KeyAscii = System.Windows.Forms.Keys.Enter Then 'Enter pressed
            cmdFind_Click(cmdFind, New System.EventArgs())
			End If
		End If

		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

   Public Sub Go()

      ' The form is registered only while the modal dialog is shown and is unregistered once
      ' ShowDialog returns, whether the form was closed or hidden.
      gcPlaybook.MMRegObject(Me)

      If glMainApphWnd <> 0 Then
         Call BringWindowToTop(glMainApphWnd)
      End If

      'Show this form so an ID can be received.
      Me.ShowDialog()

      gcPlaybook.MMUnRegObject(Me)
   End Sub
End Class
