' Checks the form's entries before saving and connects the marketing data text box to an
' incremental search. ValidateData marks the co-managing entry, the marketing plan source and up
' to eight user-defined fields as required based on practice preferences. It colours the plan
' labels red or black and passes the required controls to gcMisc.ValidateForm. For plan type 0,
' the txtMarketData handlers forward focus and key events to mcSearch2. On leaving the box, they
' store the selected search row's first column in msPlanSourceID, which ValidateData then tests.
' SetPhys derives msReferringID the same way from a text box and its list.
#Region "Imports"

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

#End Region

Partial Friend Class frmChartDtl
	Inherits NGEPMBaseForm

#Region "Declarations"

#End Region
#Region "Validation"

	''' <summary>
	''' wrapper for the main ValidateForm funciton, correcting the parameters sent to focus a blank control with RED label
	''' </summary>
	''' <param name="bShowMsg">Flag that tells the verification to display to the user which control needs attention.</param>
	''' <returns>TRUE if all required fields are completed</returns>
	Private Function ValidateData(ByRef bShowMsg As Boolean) As Boolean
		Dim bInvalid As Boolean
		Dim bPlanReq As Boolean
		Dim bUDReq(8) As Boolean
		Dim bResult As Boolean
		Dim I As Short
		Dim iCount As Short
		'Handle dropping in of a person from a Dashboard, where the phys is not in the list
		If (chkCoManage.CheckState = System.Windows.Forms.CheckState.Checked) AndAlso (msCoPhysID = vbNullString) Then
			bInvalid = True
		End If

		If cboMarketPlan.ListIndex > -1 Then
			With lblMarketingPlan
				.ForeColor = System.Drawing.Color.Black
				.Font = VB6.FontChangeBold(.Font, False)
			End With

			' Only plan types 0, 1 and 3 are checked for a source ID; any other type leaves
			' bPlanReq False. The matching entry control gets focus only when a message will be
			' shown.
			Select Case myPlanType
				Case 0
					If msPlanSourceID = "" Then
						If bShowMsg Then
							txtMarketData.Focus()
						End If
						bPlanReq = True
					End If
				Case 1
					If msPlanSourceID = "" Then
						If bShowMsg Then
							cmdLookup.Focus()
						End If
						bPlanReq = True
					End If
				Case 3
					If msPlanSourceID = "" Then
						If bShowMsg Then
							cboMarketLocation.Focus()
						End If
						bPlanReq = True
					End If
			End Select

			If bPlanReq Then
				With lblMarketingData
					.ForeColor = System.Drawing.Color.Red
					.Font = VB6.FontChangeBold(.Font, True)
				End With
			Else
				With lblMarketingData
					.ForeColor = System.Drawing.Color.Black
					.Font = VB6.FontChangeBold(.Font, False)
				End With
			End If
		Else
			' With no plan chosen, the data box and location combo are emptied and disabled, so no
			' stale source entry remains.
			With gcODBC
				'If Marketing Subsidy is NOT set then do not check for a value while RED
				If .GetPracticePref(1738, False) Then
					bPlanReq = True
					With lblMarketingPlan
						.ForeColor = System.Drawing.Color.Red
						.Font = VB6.FontChangeBold(.Font, True)
					End With
					With lblMarketingData
						.ForeColor = System.Drawing.Color.Black
						.Font = VB6.FontChangeBold(.Font, False)
					End With
				End If
			End With
			With txtMarketData
				.Text = vbNullString
				.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				.Enabled = False
			End With
			With cboMarketLocation
				.Text = vbNullString
				.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				.Enabled = False
			End With
		End If

		iCount = 0
		With gcODBC
			If .GetPracticePref(1427, False) Then iCount = iCount + 1 : bUDReq(1) = True
			If .GetPracticePref(1428, False) Then iCount = iCount + 1 : bUDReq(2) = True
			If .GetPracticePref(1429, False) Then iCount = iCount + 1 : bUDReq(3) = True
			If .GetPracticePref(1430, False) Then iCount = iCount + 1 : bUDReq(4) = True
			If .GetPracticePref(1489, False) Then iCount = iCount + 1 : bUDReq(5) = True
			If .GetPracticePref(1490, False) Then iCount = iCount + 1 : bUDReq(6) = True
			If .GetPracticePref(1491, False) Then iCount = iCount + 1 : bUDReq(7) = True
			If .GetPracticePref(1492, False) Then iCount = iCount + 1 : bUDReq(8) = True
		End With

		If bInvalid Then
			iCount = iCount + 1
		End If

		' Index 0 is never filled; slots start at 1 and iCount is reused as the fill cursor.
		' Example: co-manage invalid plus preferences 1427 and 1489 on gives iCount 3, arrays
		' 0..3, holding txtCoManage, txtUD(1) and txtUD(5). With nothing required, both arrays
		' hold one empty element.
		Dim Controls(iCount), Labels(iCount) As Object
		If iCount > 0 Then
			iCount = 1
			If bInvalid Then
				Controls(iCount) = txtCoManage : Labels(iCount) = lblCoManaged : iCount = iCount + 1
			End If
			For I = 1 To 8
				If bUDReq(I) Then
					Controls(iCount) = txtUD(I) : Labels(iCount) = lblUD(I)
					iCount = iCount + 1
				End If
			Next
		End If

		' ValidateForm is called with False so it only marks the fields. The single combined
		' message then covers the red plan labels as well, and the result is False regardless.
		If bPlanReq And bShowMsg Then
			bResult = gcMisc.ValidateForm(Controls, Labels, False)
			gcMisc.ShowMessageBox(
			 "Not enough information collected.  All fields with Red Labels require an entry.", MsgBoxStyle.Exclamation, "")
			bResult = False
		Else
			' Without messages, a missing plan entry still fails validation even when every
			' required field is filled.
			bResult = gcMisc.ValidateForm(Controls, Labels, bShowMsg) And Not bPlanReq
		End If

		Erase Controls, Labels
		Return bResult
	End Function

	Private Sub txtMarketData_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMarketData.TextChanged
		If Not mbLoading Then mbDirty = True
	End Sub


#End Region
#Region "Search"
	Private Sub txtMarketData_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMarketData.Enter
		Select Case myPlanType
			' Provider Search
			Case 0
				mySearchMode = 2
				mcSearch2.TextBoxGotFocus()
		End Select
	End Sub
	Private Sub txtMarketData_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMarketData.KeyDown
		' Dividing KeyData by &H10000 keeps only the modifier bits as 1 for Shift, 2 for Ctrl and
		' 4 for Alt. For example, Ctrl+A (&H20041) gives 2.
		Dim Shift As Short = eventArgs.KeyData \ &H10000

		Select Case myPlanType
			' Provider Search
			Case 0
				mcSearch2.TextBoxKeyDown(eventArgs, Shift)
		End Select
	End Sub
	Private Sub txtMarketData_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMarketData.KeyPressEvent
		Select Case myPlanType
			' Provider Search
			Case 0
				mcSearch2.TextBoxKeyPress(eventArgs)
		End Select
	End Sub
	Private Sub txtMarketData_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMarketData.Leave
		Select Case myPlanType
			' Provider Search
			Case 0
				mcSearch2.TextBoxLostFocus()
				' Column 0 of the highlighted search row becomes the plan source ID that
				' ValidateData requires for plan type 0. Leaving with no row highlighted clears
				' it, so free text alone never satisfies validation.
				With lstSearch
					If .ListIndex > -1 Then
						msPlanSourceID = .List(.ListIndex, 0).Text
					Else
						msPlanSourceID = vbNullString
					End If
				End With
		End Select
	End Sub
	''' <summary>
	''' msReferringID is set only when the text box has text and a row is selected. Otherwise it is
	''' cleared.
	''' </summary>
	Private Sub SetPhys(ByRef txtCtrl As System.Windows.Forms.Control, ByRef lstCtrl As Object)

		If txtCtrl.Text = vbNullString Then
			msReferringID = vbNullString
		Else
			If (lstCtrl.ListCount > 0) And (txtCtrl.Text <> vbNullString) AndAlso (lstCtrl.ListIndex > -1) Then
				msReferringID = lstCtrl.List(lstCtrl.ListIndex, 0).Text
			Else
				msReferringID = vbNullString
			End If
		End If
	End Sub
#End Region

End Class
