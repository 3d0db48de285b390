' Shows a modal dialog that lists a patient's self-pay encounters in a checkbox list, lets the
' user tick some of them, and hands the ticked encounter ids back to the caller as a
' comma-separated string. The caller sets PersonID, PatName, PayerName and SelfPayEncIDs, then
' calls Go. Go opens the form, and its Load handler builds the list columns, the popup menu and
' the rows, in that order. When the dialog returns, the caller reads EncIDs, which is empty if the
' user closed or cancelled. Header clicks sort by hidden key columns, and any column resizing or
' reordering is saved when the form closes.
Option Compare Text

Imports Microsoft.VisualBasic.Compatibility

Public Class MultiEncAddInsurance

#Region "   Private Constants               "

	''' <summary>
	''' Help text passed to the help control in NGFormUseObjects.
	''' </summary>
	Private Const mmMultiHelp As String = "The following self pay encounters for this patient " & vbNewLine & _
			 "could be billed to a third party.  To attach this payer(s) " & vbNewLine & _
			 "to these encounters, select the check box to the left of the encounter.  Next, click the Add Ins button."

	'Mode Constants Form Mode
	Private Const mmSelectAll As Short = 1
	Private Const mmDeselectAll As Short = 2
	'-- Encounters listbox column(s)
	Private Const mmColumnCheck As Short = 0
	Private Const mmColumnEncID As Short = 1
	Private Const mmColumnEncDateSort As Short = 2
	Private Const mmColumnPatRespDateSort As Short = 3
	Private Const mmColumnEncNbrSort As Short = 4

	Private Const mmColumnEncNbr As Short = 5
	Private Const mmColumnEncDate As Short = 6
	Private Const mmColumnEncLoc As Short = 7
	Private Const mmColumnEncStatus As Short = 8
	Private Const mmColumnEncBal As Short = 9
	Private Const mmColumnEncAge As Short = 10
	Private Const mmColumnPatType As Short = 11
	Private Const mmColumnPatRespDate As Short = 12
	Private Const mmColumnCount As Short = 13

	''' <summary>
	''' Frees the native icon handle that Bitmap.GetHicon creates, once the form icon has been
	''' cloned from it.
	''' </summary>
	Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

#End Region

#Region "   Private Variables               "

	Private mcTrans As New Epm.Components.Odbc.MITAREXTransType
	''' <summary>
	''' Replaced by the designer's lstEncounters in NGFormUseObjects, so every later call on this
	''' field goes to the visible control.
	''' </summary>
	Private mclstEncounters As New Epm.Components.ListBox.MITAREXListBox
	''' <summary>
	''' Set by the column size and reorder events, and checked at closing so the column order is
	''' saved only after the user changed the layout.
	''' </summary>
	Private mbColumnPreferencesDirty As Boolean
	''' <summary>
	''' True during Load so that Resize does not lay out controls before they are configured.
	''' </summary>
	Private mbLoading As Boolean

	Private msPersonID As String
	Private msPatName As String
	Private msPayerName As String
	Private msSelfPayEncIds As String
	Private msEncIDs As String
	Private miStatus As Integer
	Private mnuPopup As New Epm.Components.PopupMenu.MITAREXPopupMenuList
	''' <summary>
	''' Start as 1x1 placeholders and are filled by SetupImage. ItemClick compares a header picture
	''' with pSortAsc by Equals to tell which sort direction a column currently has.
	''' </summary>
	Private pSortAsc As Image = New Bitmap(1, 1)
	Private pSortDesc As Image = New Bitmap(1, 1)
	''' <summary>
	''' Column whose header last got the ascending arrow. It starts at 0 (the check column), so the
	''' first clear in ItemClick targets a column that has no picture.
	''' </summary>
	Private miSortCol As Short
	Private mbShowLocation As Boolean

#End Region

#Region "   Private Properties              "
#End Region

#Region "   Public Properties               "

	Public WriteOnly Property PersonID() As String
		Set(ByVal Value As String)
			msPersonID = Value
		End Set
	End Property

	Public WriteOnly Property PatName() As String
		Set(ByVal Value As String)
			msPatName = Value
		End Set
	End Property

	Public WriteOnly Property PayerName() As String
		Set(ByVal Value As String)
			msPayerName = Value
		End Set
	End Property

	Public WriteOnly Property SelfPayEncIDs() As String
		Set(ByVal Value As String)
			msSelfPayEncIds = Value
		End Set
	End Property

	''' <summary>
	''' Holds the ticked encounter ids after Add Ins is confirmed, and is empty after Close or
	''' Cancel. FormClosed leaves it alone, so the caller can still read it once ShowDialog returns.
	''' </summary>
	Public ReadOnly Property EncIDs() As String
		Get
			Return msEncIDs
		End Get
	End Property

#End Region

#Region              " Private Functions and Methods "

	''' <summary>
	''' Counts practice_location_xref rows for the current practice and returns True only when there
	''' is more than one. With zero or one location, a result that is not one column wide, or an
	''' error (which is reported and then exits), it returns the default False, and the Location
	''' column is kept at width 0.
	''' </summary>
	Private Function ShowLocation() As Boolean

		Dim iRows As Integer
		Dim lCols As Long
		Dim asTemp(, ) As String
		Dim iStatus As Integer

		On Error GoTo ErrHandler

		With mcTrans
			.Init()
			.Trans = "select"
			.Table = "practice_location_xref"
			.Columns = "count(*)"
			.Where = "where practice_id = '" & gcMisc.PracticeID & "'"
		End With
		iStatus = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asTemp, iRows, lCols, Nothing))

		If lCols = 1 Then
			' DBLoadArray results are read here with 1-based indexes. For example, a count of "3"
			' gives 3 > 1, so the column is shown.
			ShowLocation = IIf(CDbl(asTemp(1, 1)) > 1, True, False)
		End If

ExitProc:
		asTemp = Nothing
		Exit Function

ErrHandler:
		gcMisc.MMErrorMsg(Err, "NGEPMMultiEncAddIns", "ShowLocation")
		GoTo ExitProc

	End Function

	Private Sub NGFormUseObjects()

		With gcMisc
			.SetFormDefaults(Me, True)

            Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdAddIns, "")
            Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdClose, "")
            Epm.Components.Images.MITAREXImages.SetupImage(imgForm, "BCBS")


            Epm.Components.Images.MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
            Epm.Components.Images.MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")
		End With

		' The form icon is built from the header image. The handle is cloned into a managed Icon
		' first so it can be destroyed right away without breaking the form icon.
		Dim hIcon As IntPtr = CType(imgForm.Image, Bitmap).GetHicon
		Me.Icon = CType(Icon.FromHandle(hIcon).Clone(), Icon)
		DestroyIcon(hIcon)

		mclstEncounters = lstEncounters

		With mclstEncounters
			.SetDefault(lstEncounters)
			.MMMisc = gcMisc
			.MMODBC = gcODBC
            ' The column count has to be set before the per-column width, caption and style calls
            ' below.
            .Columns = mmColumnCount

			.ColumnWidth(mmColumnCheck) = 20
			' The id and sort-key columns get width 0 and also the LBS_HIDE style below, so they
			' stay hidden.
			.ColumnWidth(mmColumnEncID) = 0
			.ColumnWidth(mmColumnEncDateSort) = 0
			.ColumnWidth(mmColumnPatRespDateSort) = 0
			.ColumnWidth(mmColumnEncNbrSort) = 0
			.ColumnWidth(mmColumnEncNbr) = 67
			.ColumnWidth(mmColumnEncDate) = 67
            ' Runs a database query each time the form is set up.
            If ShowLocation() Then
                .ColumnWidth(mmColumnEncLoc) = 100
            Else
                .ColumnWidth(mmColumnEncLoc) = 0
            End If
			.ColumnWidth(mmColumnEncStatus) = 53
			.ColumnWidth(mmColumnEncBal) = 67
			.ColumnWidth(mmColumnEncAge) = 47
			.ColumnWidth(mmColumnPatType) = 80
			.ColumnWidth(mmColumnPatRespDate) = 67


			'-- Set column captions
			.ColumnText(mmColumnEncID) = "Enc ID"
			.ColumnText(mmColumnEncNbr) = "Enc Nbr"
			.ColumnText(mmColumnEncDate) = "Date"
			.ColumnText(mmColumnEncLoc) = "Location"
			.ColumnText(mmColumnEncStatus) = "Sts"
			.ColumnText(mmColumnEncBal) = "Enc Bal"
			.ColumnText(mmColumnEncAge) = "Enc Age"
			.ColumnText(mmColumnPatType) = "Patient Type"
			.ColumnText(mmColumnPatRespDate) = "Patient Resp Date"

			.ColumnStyle(mmColumnEncID) = Epm.Components.ListBox.ColumnStylesEx.LBS_HIDE
			.ColumnStyle(mmColumnEncNbrSort) = Epm.Components.ListBox.ColumnStylesEx.LBS_HIDE
			.ColumnStyle(mmColumnEncDateSort) = Epm.Components.ListBox.ColumnStylesEx.LBS_HIDE
			.ColumnStyle(mmColumnPatRespDateSort) = Epm.Components.ListBox.ColumnStylesEx.LBS_HIDE

			' Number, balance and age are marked for numeric sorting. ItemClick still sends clicks
			' on the number and date columns to their hidden text keys.
			.ColumnStyle(mmColumnEncNbr) = Epm.Components.ListBox.ColumnStylesEx.AutoSort Or Epm.Components.ListBox.ColumnStylesEx.NumericSort
			.ColumnStyle(mmColumnEncBal) = Epm.Components.ListBox.ColumnStylesEx.AutoSort Or Epm.Components.ListBox.ColumnStylesEx.NumericSort
			.ColumnStyle(mmColumnEncAge) = Epm.Components.ListBox.ColumnStylesEx.AutoSort Or Epm.Components.ListBox.ColumnStylesEx.NumericSort


			' Column 0 becomes the checkbox column that ItemClick and cmdAddIns_Click read.
			.UseCheckBox(mmColumnCheck)

			.SetHeader()

			.RecalcHorizontalExtent()

			.AutoRespond = False
			.TreeLineStyle = Epm.Components.ListBox.ListboxTreeLineStyle.treeNone
			'cProv column sorting preference with the users preference
			.CustomReorderColumns(Me.Name)

		End With

		' Places the image 15 pixels in from the right edge of the form. Resize moves it again
		' relative to the list.
		imgForm.Left = Me.Width - 15 - imgForm.Width

		' Without a payer name the title uses the generic word "Insurances".
		If msPayerName = vbNullString Then
			Text = "Attach Insurances to Multiple Encounters"
		Else
			Text = "Attach " & msPayerName & " to Multiple Encounters"
		End If

		lblPatName.Text = "Patient Name:  " & msPatName

		With ctlMulti
			' The help control shows mmMultiHelp in multiple-item read mode, and the text appears
			' once Go is called.
			.Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.ControlMode.MultipleItemRead
			.HelpText = mmMultiHelp
			.Go()
		End With

	End Sub

#End Region

#Region               "   Form Events  "

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		' Clearing the result tells the caller that nothing should be attached.
		msEncIDs = vbNullString
		Close()
	End Sub

    ''' <summary>
    ''' Builds msEncIDs from the hidden id column of every ticked row, asks for confirmation, and
    ''' closes on OK. For example, ticked rows with ids A and B give "A,B" once the trailing comma
    ''' is trimmed. On Cancel the list is cleared, so clicking again does not append to the ids from
    ''' the earlier attempt.
    ''' </summary>
    Private Sub cmdAddIns_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddIns.Click
        Dim iAnswer As Integer
        Dim iCount As Integer
        Dim iCountCheckedRows As Integer = 0
        For iCount = 0 To mclstEncounters.ListCount - 1
            If mclstEncounters.Checked(iCount) = True Then
                msEncIDs = msEncIDs & mclstEncounters.TextMatrix(iCount, mmColumnEncID, Nothing) & ","
                iCountCheckedRows = iCountCheckedRows + 1
            End If
        Next iCount

        ' Every id gets a trailing comma inside the loop, so the last one is removed here. With no
        ' ticked rows the string stays empty.
        If Len(msEncIDs) > 0 Then
            If Strings.Right(msEncIDs, 1) = "," Then
                msEncIDs = Mid(msEncIDs, 1, Len(msEncIDs) - 1)
            End If
        End If

        iAnswer = gcMisc.ShowMessageBox("You are about to attach insurance to the " & iCountCheckedRows & " selected encounter(s).  Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Encounter Payer")
        If iAnswer = MsgBoxResult.Ok Then
            Me.Close()

        ElseIf iAnswer = MsgBoxResult.Cancel Then
            msEncIDs = vbNullString
        End If
    End Sub

	''' <summary>
	''' The order matters here. Columns must be configured before SQL adds rows, and the popup menu
	''' must exist before a right click can show it. msEncIDs is reset so a reused form instance
	''' starts with no result.
	''' </summary>
	Private Sub MultiEncAddInsurance_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
		If gcPlaybook Is Nothing = False Then _
		  gcPlaybook.MMStatusMsg(Epm.Components.PlayBook.StatusMsgCalls.mmStatusLoadingForm, Nothing)

		mbLoading = True
		msEncIDs = vbNullString

		NGFormUseObjects()

		SetTabOrder()

		'-- Build list control popup menu
		MMBuildPopUpMenu()
        SQL("LOADLIST")
		miStatus = CStr(3006)
		ValidateData(False)

		System.Windows.Forms.Cursor.Current = Cursors.Default
		If gcPlaybook Is Nothing = False Then _
		  gcPlaybook.MMStatusMsg(Epm.Components.PlayBook.StatusMsgCalls.mmStatusReady, Nothing)
		mbLoading = False

	End Sub

    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean

    End Function

	''' <summary>
	''' Opens the dialog modally only when a person id has been set. Otherwise it shows a message
	''' and returns without showing the form.
	''' </summary>
	Public Sub Go()
		If msPersonID = vbNullString Then
			gcMisc.ShowMessageBox("Invalid mode - this screen must be called with a person id. Please contact support.", MsgBoxStyle.OkOnly, "Encounter Payer")
		Else
			ShowDialog()
		End If
	End Sub

	''' <summary>
	''' The cancel flag is read and written back unchanged, so closing is never blocked. Only the
	''' column layout is saved here, and only when it changed.
	''' </summary>
	Private Sub MultiEncAddInsurance_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		If mbColumnPreferencesDirty Then _
		  mclstEncounters.SaveColumnOrder(Me.Name)

		eventArgs.Cancel = Cancel
	End Sub

	''' <summary>
	''' The list width follows the form, 60 pixels narrower, and the image sits 6 pixels to the
	''' right of the list.
	''' </summary>
	Private Sub MultiEncAddInsurance_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		If mbLoading Then Return

		lstEncounters.Width = Me.Width - 60
        imgForm.Left = lstEncounters.Left + lstEncounters.Width + 6

	End Sub

	''' <summary>
	''' Clears the caller's inputs but keeps msEncIDs, which is the result that EncIDs returns after
	''' the dialog.
	''' </summary>
	Private Sub MultiEncAddInsurance_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		msPersonID = vbNullString
		msPatName = vbNullString
		msPayerName = vbNullString
		msSelfPayEncIds = vbNullString

	End Sub

#End Region

#Region              "  Class Object Procedures "

    Private Sub lstEncounters_ColumnSize() Handles lstEncounters.ColumnSize
        mbColumnPreferencesDirty = True
    End Sub

    Private Sub lstEncounters_ColumnsReordered() Handles lstEncounters.ColumnsReordered
        mbColumnPreferencesDirty = True
    End Sub

    ''' <summary>
    ''' Handles only left clicks on a non-empty list. In the check column, a header click toggles
    ''' every row and a row click toggles that row. Either way, Add Ins is enabled only while at
    ''' least one row is ticked.
    ''' </summary>
    Private Sub lstEncounters_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstEncounters.ItemClick
        If Button <> VB6.MouseButtonConstants.LeftButton Then Exit Sub
        If mclstEncounters.ListCount = 0 Then Exit Sub

        Select Case ColNum

            Case mmColumnCheck
                With mclstEncounters
                    If AreaType = Epm.Components.ListBox.ListBoxAreaType.constColumn And Button = VB6.MouseButtonConstants.LeftButton Then
                        .ColumnChecked() = Not .ColumnChecked
                        If .CheckedCount <> 0 Then
                            cmdAddIns.Enabled = True
                        Else
                            cmdAddIns.Enabled = False
                        End If

                    Else
                        If AreaType = Epm.Components.ListBox.ListBoxAreaType.constText And Button = VB6.MouseButtonConstants.LeftButton Then
                            .Checked(Index) = Not .Checked(Index)
                        End If
                        If .CheckedCount <> 0 Then
                            cmdAddIns.Enabled = True
                        Else
                            cmdAddIns.Enabled = False
                        End If
                    End If
                End With
            ' Any other column header click sorts the list. A column showing the ascending arrow
            ' switches to descending. Otherwise the arrow is cleared from the previous sort
            ' column, this column sorts ascending, and it is recorded in miSortCol.
            Case Is > 0
                With mclstEncounters
                    If AreaType = Epm.Components.ListBox.ListBoxAreaType.constColumn And Button = VB6.MouseButtonConstants.LeftButton Then
                        ' For example, the first click on Date sorts ascending by the yyyyMMdd key
                        ' and sets pSortAsc. A second click sees pSortAsc and sorts descending. A
                        ' later click on Enc Bal clears the arrow on Date, because miSortCol still
                        ' holds Date.
                        If Not .ColumnPicture(ColNum) Is Nothing AndAlso .ColumnPicture(ColNum).Equals(pSortAsc) Then
                            Select Case ColNum
                                Case mmColumnEncNbr
                                    ' Number and date columns sort by their hidden keys. A padded
                                    ' "0000000042" sorts before "0000000100" as text, and yyyyMMdd
                                    ' strings sort in date order, which the displayed MM/dd/yyyy
                                    ' text would not.
                                    .SortDependents(-1, mmColumnEncNbrSort, Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
                                Case mmColumnEncDate
                                    .SortDependents(-1, mmColumnEncDateSort, Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
                                Case mmColumnPatRespDate
                                    .SortDependents(-1, mmColumnPatRespDateSort, Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
                                Case Else
                                    .SortDependents(-1, ColNum, Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
                            End Select
                            .ColumnPicture(ColNum) = pSortDesc
                        Else
                            .ColumnPicture(miSortCol) = Nothing
                            Select Case ColNum
                                Case mmColumnEncNbr
                                    .SortDependents(-1, mmColumnEncNbrSort, Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
                                Case mmColumnEncDate
                                    .SortDependents(-1, mmColumnEncDateSort, Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
                                Case mmColumnPatRespDate
                                    .SortDependents(-1, mmColumnPatRespDateSort, Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
                                Case Else
                                    .SortDependents(-1, ColNum, Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
                            End Select
                            .ColumnPicture(ColNum) = pSortAsc
                            miSortCol = ColNum
                        End If
                    End If
                End With
        End Select
    End Sub

    ''' <summary>
    ''' A right click selects the row under the pointer and opens the Select All / Deselect All
    ''' menu. Clicks outside the row range, or on an empty list, do nothing.
    ''' </summary>
    Private Sub lstEncounters_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstEncounters.MouseUp
        Dim iLastRow As Integer
        If Button <> VB6.MouseButtonConstants.RightButton Or mclstEncounters.ListCount < 1 Then Exit Sub

        iLastRow = lstEncounters.HitTest(X, Y)
        If iLastRow >= 0 And iLastRow <= mclstEncounters.ListCount - 1 Then
            lstEncounters.Selected(iLastRow) = True
            If Button = VB6.MouseButtonConstants.RightButton Then
                MMShowPopupMenu()
            End If
        End If
    End Sub

#End Region

#Region              " Support/Members "

    ''' <summary>
    ''' The menu items are enabled only when the list has rows. A returned id below 1 means no item
    ''' was chosen, and in that case the checks and the Add Ins state are left as they were.
    ''' </summary>
    Private Sub MMShowPopupMenu()
        Dim Id As Short
        Dim bEnable As Boolean
        Dim iListIndex As Short

		With mclstEncounters
			bEnable = .ListCount > 0
			iListIndex = CShort(.ListIndex)
		End With

		With mnuPopup
			.Item(mmSelectAll).Enabled = bEnable
			.Item(mmDeselectAll).Enabled = bEnable
			.Refresh()
			Id = .PopupMenu(-1, Nothing)
		End With

		If Id >= 1 Then
			With mnuPopup
				Select Case Id
					Case mmSelectAll
						mclstEncounters.CheckAll(True)
					Case mmDeselectAll
						mclstEncounters.CheckAll(False)
				End Select
				' Checking or clearing every row changes the checked count, so the Add Ins button
				' state is updated to match.
				cmdAddIns.Enabled = mclstEncounters.CheckedCount <> 0
			End With
		End If

			System.Windows.Forms.Cursor.Current = Cursors.Default
	End Sub


	''' <summary>
	''' The add order sets the ids that mmSelectAll and mmDeselectAll refer to.
	''' </summary>
	Private Sub MMBuildPopUpMenu()

		Const Normal As Short = 0

		With mnuPopup
			.AddItem("&Select All", Normal, True, True, False)
			.AddItem("D&eselect All", Normal, True, True, False)
		End With

	End Sub

	''' <summary>
	''' Records one significant event for an encounter, but only when the old and new values differ,
	''' compared with Option Compare Text. It reads the encounter's person and number, adds a
	''' temporary layer holding one event, saves it, then removes the layer again.
	''' </summary>
	Private Sub MMLogSigEvents(ByRef sEncounterID As String, ByRef sOldValue As String, ByRef sNewValue As String, ByRef tEventType As Epm.Components.SignificantEvents.EventIDConstants)
		Dim oSigEvents As New Epm.Components.SignificantEvents.MITAREXSigEvents(gcMisc, gcODBC)
		Dim oEvent As Epm.Components.SignificantEvents.MITAREXEvent
		Dim oLayer As Epm.Components.SignificantEvents.MITAREXLayer
		Dim oEvents As Epm.Components.SignificantEvents.MITAREXEvents

		If StrComp(sOldValue, sNewValue) <> 0 Then
			Dim iRows As Short
			Dim oTrans As Epm.Components.Odbc.MITAREXTransType
			Dim iStatus As Short
			Dim iColumns As Integer
			Dim asData(,) As String

			asData = Nothing
			oTrans = New Epm.Components.Odbc.MITAREXTransType
			With oTrans
				.Init()
				.Trans = "Select"
				.Table = "patient_encounter"
				.Columns = "person_id, enc_nbr"
				' Single quotes in the encounter id are doubled so the id stays inside its SQL
				' string literal.
				.Where = "where practice_id = '" & gcMisc.PracticeID & "' AND enc_id = '" & Replace(sEncounterID, "'", "''") & "'"
			End With
			iStatus = gcMisc.Process(gcODBC.DBLoadArray(oTrans, asData, iRows, iColumns, Nothing))

			If iColumns > 0 Then
				With oSigEvents.MMLayers
					oLayer = .Add(Nothing)
					oEvents = oLayer.MMEvents

					With oEvents.MMSourceIDs
						If iColumns = 1 Then
							.Item(Epm.Components.SignificantEvents.SourceIDConstants.mmSourcePersonID).ID = asData(1, 1)
						End If
						.Item(Epm.Components.SignificantEvents.SourceIDConstants.mmSourceEncounterID).ID = sEncounterID
					End With

					oEvent = oEvents.Add(Nothing)

					With oEvent
						.SourceNbr = asData(2, 1)
						.ID = tEventType
						.PracticeID = gcMisc.PracticeID
						.OldData = sOldValue
						.NewData = sNewValue
					End With

					' Save the event
					With oEvents
						.Save()
						.Clear()
					End With

					' Removing the layer after saving leaves the MITAREXSigEvents object without
					' this event's layer.
					.Remove(oLayer.Index)
				End With
				oTrans = Nothing
				oEvent = Nothing
				oEvents = Nothing
				oLayer = Nothing
			End If
		End If

		oEvent = Nothing
		oEvents = Nothing
		oLayer = Nothing
		oSigEvents = Nothing

	End Sub

	Private Sub SetTabOrder()
		lstEncounters.TabIndex = 0
		cmdAddIns.TabIndex = 1
		cmdClose.TabIndex = 2

	End Sub

	''' <summary>
	''' LOADLIST fills the list with the self-pay encounters the caller passed in SelfPayEncIDs (a
	''' quoted, comma-separated id list), read through the business model's encounter load. Row
	''' columns follow the mmColumn constants; the hidden sort keys are the date as yyyyMMdd and the
	''' number padded to ten digits. No balance or patient type is loaded with an encounter, so
	''' those columns stay empty.
	''' </summary>
	Private Sub SQL(ByVal sCallType As String)
		Dim oPatient As Epm.Components.BusinessModel.MITAREXPatient = Nothing
		Dim oEncounter As Epm.Components.BusinessModel.MITAREXEncounter = Nothing
		Dim sRow As String
		Dim sDate As String
		Dim sDateSort As String
		Dim sAge As String
		Dim sRespSort As String

		On Error GoTo ErrHandler

		Select Case sCallType
			Case "LOADLIST"
				' The list is cleared first, so an empty id list leaves an empty list rather than
				' stale rows.
				mclstEncounters.Clear()
				If msSelfPayEncIds = vbNullString Then Exit Sub

				oPatient = New Epm.Components.BusinessModel.MITAREXPatient
				oPatient.PersonID = msPersonID
				If oPatient.Encounters.Load(gcMisc.PracticeID, oPatient, msSelfPayEncIds, False, String.Empty) Then
					For Each oEncounter In oPatient.Encounters
						sDate = vbNullString
						sDateSort = vbNullString
						sAge = vbNullString
						' An encounter date in year 1900 or earlier counts as no date, so its
						' displayed date, sort key and age are all left blank.
						If Year(oEncounter.DateTime) > 1900 Then
							sDate = Format(oEncounter.DateTime, "MM/dd/yyyy")
							sDateSort = Format(oEncounter.DateTime, "yyyyMMdd")
							' Age is the number of whole days up to today. For example, an
							' encounter 10 days ago shows "10".
							sAge = CStr(DateDiff(DateInterval.Day, oEncounter.DateTime, Today))
						End If
						sRespSort = vbNullString
						If IsDate(oEncounter.PatientResponsibilityDate) Then
							' The responsibility date gets a sort key only when it parses as a
							' date. The visible column shows the raw value either way.
							sRespSort = Format(CDate(oEncounter.PatientResponsibilityDate), "yyyyMMdd")
						End If
						' Fields are joined with tabs in mmColumn order, starting with an empty
						' check column. An encounter number of "42" gives the key "0000000042" and
						' the display "42".
						sRow = vbNullString & vbTab & oEncounter.EncounterID & vbTab & sDateSort & vbTab & sRespSort & vbTab & _
							Strings.Right(New String("0"c, 10) & Trim(oEncounter.EncounterNbr), 10) & vbTab & Trim(oEncounter.EncounterNbr) & vbTab & _
							sDate & vbTab & oEncounter.LocationName & vbTab & oEncounter.DBStatus & vbTab & vbNullString & vbTab & _
							sAge & vbTab & vbNullString & vbTab & oEncounter.PatientResponsibilityDate
						mclstEncounters.AddItem(sRow, -333)
					Next oEncounter
				End If
		End Select

' Reached both on normal exit and after an error, which is reported through MMErrorMsg. Rows added
' before a failure stay in the list.
ExitProc:
		oEncounter = Nothing
		oPatient = Nothing
		Exit Sub

ErrHandler:
		gcMisc.MMErrorMsg(Err, "NGEPMMultiEncAddIns", "SQL")
		GoTo ExitProc
	End Sub

#End Region

End Class
