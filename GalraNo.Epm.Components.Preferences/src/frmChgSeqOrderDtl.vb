' Runs a modal dialog for entering or editing one CPT4 from/thru code range and returns the
' outcome through properties. The caller sets FromCode, ThruCode and Cpt4Ranges, calls Go, then
' reads Status and the codes. Load fills the two text boxes and clears the dirty flag that
' TextChanged sets. OK runs ValidateData and copies the boxes back into FromCode and ThruCode.
' FormClosing uses the dirty flag to offer saving. Status is 3011 only after a successful save and
' 3006 in every other case.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.Search.Cpt4Icd9

Partial Public Class frmChgSeqOrderDtl

	Private myMode As Byte
	Private mbDirty As Boolean
	Private msFromCode As String
	Private msThruCode As String
	Private msStatus As String
	''' <summary>
	''' Existing ranges by column: row 1 holds the from code and row 2 the thru code of column i,
	''' and row 0 is never read. ValidateData reads its bounds whenever the form-level checks pass,
	''' so it must be assigned before the dialog is shown.
	''' </summary>
	Private masRanges(,) As String

	Private Const mmNew As Short = 1
	Private Const mmModify As Short = 2

	''' <summary>
	''' Frees the native icon handle that MMFormatForm gets from Bitmap.GetHicon.
	''' </summary>
	<System.Runtime.InteropServices.DllImport("user32.dll")> _
	Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
	End Function

	''' <summary>
	''' Mode follows from whether FromCode is empty, and this overwrites any value written through
	''' Mode. ShowDialog blocks until the form closes.
	''' </summary>
	Public Sub Go()

		If msFromCode = vbNullString Then
			myMode = mmNew
		Else
			myMode = mmModify
		End If

		ShowDialog()

	End Sub

	Public Property FromCode() As String
		Get
			FromCode = msFromCode
		End Get
		Set(ByVal Value As String)
			msFromCode = Value
		End Set
	End Property

	Public Property ThruCode() As String
		Get
			ThruCode = msThruCode
		End Get
		Set(ByVal Value As String)
			msThruCode = Value
		End Set
	End Property

	Public ReadOnly Property Status() As String
		Get
			Status = msStatus
		End Get
	End Property

	Public WriteOnly Property Mode() As Byte
		Set(ByVal Value As Byte)
			myMode = Value
		End Set
	End Property

	Public WriteOnly Property Cpt4Ranges() As String(,)
		Set(ByVal Value As String(,))
			masRanges = Value
		End Set
	End Property

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Close raises FormClosing, so unsaved edits still bring up the save prompt.
		msStatus = CStr(3006)
		Close()

	End Sub

    Private Sub cmdLookupFromIcd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLookupFromCPT.Click
        Dim ICDSearch As MITAREXSearchCPTICD
        Dim sCode As String = String.Empty
        Dim sDesc As String = String.Empty

        ' Only a non-empty pick replaces the box text, and that change raises TextChanged and
        ' marks the form dirty.
        ICDSearch = New MITAREXSearchCPTICD(gcMisc, gcOdbc, gcPlaybook)
        sCode = ICDSearch.GetCPT4Code(sDesc)
        If sCode <> vbNullString Then
            txtCodeFromCpt.Text = sCode
            If txtCodeFromCpt.Visible Then
                txtCodeFromCpt.Focus()
            End If
        End If

        ICDSearch = Nothing

    End Sub

    Private Sub cmdLookupThruIcd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLookupThruCpt.Click
        Dim ICDSearch As MITAREXSearchCPTICD
        Dim sCode As String = String.Empty
        Dim sDesc As String = String.Empty


        ICDSearch = New MITAREXSearchCPTICD(gcMisc, gcOdbc, gcPlaybook)
        sCode = ICDSearch.GetCPT4Code(sDesc)
        If sCode <> vbNullString Then
            txtCodeThruCpt.Text = sCode
            If txtCodeThruCpt.Visible Then
                txtCodeThruCpt.Focus()
            End If
        End If

        ICDSearch = Nothing

    End Sub

    ''' <summary>
    ''' Only cmdOK_Click calls this, after validation, so the caller sees new codes only on a save.
    ''' An empty thru box makes ThruCode empty.
    ''' </summary>
    Private Sub MMUpdateCodes()

        msFromCode = txtCodeFromCpt.Text
        msThruCode = txtCodeThruCpt.Text

    End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		' ValidateData shows its own messages, so a failure here just leaves the dialog open.
		If ValidateData(True) Then

			If Not mbDirty Then
				'no changes, just close without doing anything
				cmdCancel_Click(cmdCancel, New System.EventArgs())
				Exit Sub
			End If

			MMUpdateCodes()

			msStatus = CStr(3011)
			' Cleared before Close so FormClosing does not prompt again. FormClosing also reads it
			' after calling this method to tell whether the save went through.
			mbDirty = False
			Close()
		End If

	End Sub

	Private Sub frmChgSeqOrderDtl_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

		' ActiveForm or ActiveControl can be Nothing, and any such error is ignored.
		On Error Resume Next

		If System.Windows.Forms.Form.ActiveForm.Handle.ToInt32 <> Handle.ToInt32 Then
			Exit Sub
		End If

		' Focus goes to the from box unless the thru box already holds it.
		If Not (ActiveControl.Name = "txtCodeThruCpt") Then
			txtCodeFromCpt.Focus()
		End If

		On Error GoTo 0

	End Sub

	Private Sub frmChgSeqOrderDtl_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Dim lRet As Short

		Windows.Forms.Cursor.Current = Cursors.WaitCursor

		SetTabOrder()
		MMFormUseObjects()
		MMFormatForm()

		' Box lengths are set before the boxes are filled.
		SQL("LOAD")

        If myMode = mmModify Then
            txtCodeFromCpt.Text = msFromCode
            ' When thru equals from, the range is a single code and only the from box is filled.
            If msThruCode <> msFromCode Then
                txtCodeThruCpt.Text = msThruCode
            End If
        Else
            txtCodeFromCpt.Text = vbNullString
            txtCodeThruCpt.Text = vbNullString
        End If

		' The result is discarded, but any failing check still shows its message on open.
		lRet = CShort(ValidateData(False))

		' Filling the boxes above raised TextChanged, so the flag is reset after that.
		mbDirty = False
		msStatus = CStr(3006)

		Windows.Forms.Cursor.Current = Cursors.Default

	End Sub

	Private Sub frmChgSeqOrderDtl_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		Try
			Dim eResponse As Short
			If mbDirty Then
				' OkCancel Or AbortRetryIgnore is 1 Or 2 = 3, the value of YesNoCancel, so the box
				' offers the Yes, No and Cancel answers tested below.
				eResponse = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")
				If eResponse = MsgBoxResult.Cancel Then
					Cancel = True
					Exit Sub
				ElseIf eResponse = MsgBoxResult.No Then
					msStatus = CStr(3006)
					Exit Sub
				Else
					' Yes: saves through OK, and the close is cancelled if validation kept mbDirty
					' true.
					cmdOK_Click(cmdOK, New System.EventArgs())
					If mbDirty Then
						Cancel = True
						Exit Sub
					End If
				End If
			End If
		Catch ex As Exception
			Throw ex
		Finally
			' Cancel is held in a local and written back here on every path.
			eventArgs.Cancel = Cancel
		End Try


	End Sub

	Private Sub frmChgSeqOrderDtl_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

		' Resets mode and dirty state but keeps Status and the codes for the caller.
		myMode = 0

		mbDirty = False

	End Sub

	''' <summary>
	''' Every control gets TabIndex 0, so their order among themselves falls back to z-order.
	''' </summary>
	Private Sub SetTabOrder()

		cmdCancel.TabIndex = 0
		cmdOK.TabIndex = 0
        txtCodeThruCpt.TabIndex = 0
        txtCodeFromCpt.TabIndex = 0

	End Sub

	Private Sub MMFormUseObjects()

		gcMisc.SetFormDefaults(Me, True)

		Call SetupCommandButton(cmdCancel, "CANCELSMALL")
		Call SetupCommandButton(cmdOK, "OKSMALL")
		Call SetupCommandButton(cmdLookupFromCPT, "Lookup")
		Call SetupCommandButton(cmdLookupThruCpt, "Lookup")

	End Sub

	''' <summary>
	''' Only "LOAD" does anything, and any other action just creates and drops the transaction.
	''' Element 0 of aColumns is unused, while elements 1 and 2 pair the two boxes with the two
	''' listed columns.
	''' </summary>
	Private Sub SQL(ByVal sAction As String)
		Dim lRet As Short
		Dim aColumns(2) As Object
		Dim myTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType

		myTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType()

		Select Case sAction

			Case "LOAD"
                myTrans.Init()
                myTrans.Table = "cpt4_code_mstr"
                myTrans.Columns = "cpt4_code_id, cpt4_code_id"

                aColumns(1) = txtCodeFromCpt
                aColumns(2) = txtCodeThruCpt

                lRet = gcOdbc.DBSetMaxLengths(aColumns, myTrans, Nothing)
                lRet = gcMisc.Process(lRet)

		End Select

		myTrans = Nothing

	End Sub

	''' <summary>
	''' Runs every check even after one fails, so one call can show several messages. The result is
	''' True only if all of them pass.
	''' </summary>
	Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
		Dim i As Integer
		Dim aControls(1) As Object
		Dim aLabels(1) As Object
		Dim sReturn As String = Nothing

		aControls(0) = txtCodeFromCpt
		aLabels(0) = lblFromCPT

		aControls(1) = txtCodeThruCpt
		aLabels(1) = lblThruCPT

		If gcMisc.ValidateForm(aControls, aLabels, bFlag) Then

			ValidateData = True

			'validate code ranges
			If txtCodeThruCpt.Text <> vbNullString Then

				' Uses string comparison, so for example "900" > "1000" is true. The range test
				' matches numeric order only for codes of equal length.
				If (txtCodeFromCpt.Text > txtCodeThruCpt.Text) Then

                    gcMisc.ShowMessageBox("The CPT4 thru code must be greater than the originating CPT4 code.", MsgBoxStyle.Exclamation, "")

					If (txtCodeThruCpt.Visible And txtCodeThruCpt.Enabled) Then
                        txtCodeThruCpt.Focus()
					End If

					ValidateData = False

				End If

			End If

			sReturn = gcOdbc.DBGetCodeFileDesc("mf_cpt4_code_mstr,description,cpt4_code_id", txtCodeFromCpt.Text, 0, Nothing)
            ' A description equal to the entered code is treated as a lookup miss.
            If (sReturn = txtCodeFromCpt.Text) Then

                gcMisc.ShowMessageBox("From code not found.", MsgBoxStyle.Information, "")
                If txtCodeFromCpt.Visible Then
                    txtCodeFromCpt.Focus()
                End If

                ValidateData = False

            End If

            sReturn = gcOdbc.DBGetCodeFileDesc("mf_cpt4_code_mstr,description,cpt4_code_id", txtCodeThruCpt.Text, 0, Nothing)
            ' The thru code is optional, so an empty box skips this check.
            If (txtCodeThruCpt.Text <> vbNullString) AndAlso (sReturn = txtCodeThruCpt.Text) Then

                gcMisc.ShowMessageBox("Thru code not found.", MsgBoxStyle.Information, "")
                If txtCodeThruCpt.Visible Then
                    txtCodeThruCpt.Focus()
                End If

                ValidateData = False

            End If

            ' A column equal to the range being edited (the caller's FromCode and ThruCode) is
            ' skipped so the range does not clash with itself. With an existing range 10000–10099,
            ' an entry of 10050–10200 hits the first test. An entry of 09990–10010 hits the thru
            ' test. An entry of 09990–10200 is caught as straddling the range. An empty thru box
            ' is only tested by its from code.
            For i = 0 To (UBound(masRanges, 2) - 1)
				If Not ((msFromCode = masRanges(1, i)) And (msThruCode = masRanges(2, i))) Then
					' These are string comparisons, not numeric ones. The entered from and thru
					' codes are tested against each range, as is an entered range holding its from code.
					If ((txtCodeFromCpt.Text >= masRanges(1, i)) And (txtCodeFromCpt.Text <= masRanges(2, i))) Then

                        gcMisc.ShowMessageBox("The CPT4 range entered is in the range of another CPT4 code range.", MsgBoxStyle.Exclamation, "")
						If (txtCodeThruCpt.Visible And txtCodeThruCpt.Enabled) Then
                            txtCodeThruCpt.Focus()
						End If

						ValidateData = False

					ElseIf ((txtCodeThruCpt.Text >= masRanges(1, i)) And (txtCodeThruCpt.Text <= masRanges(2, i))) Or ((txtCodeFromCpt.Text <= masRanges(1, i)) And (txtCodeThruCpt.Text >= masRanges(1, i))) Then
                        gcMisc.ShowMessageBox("The CPT4 range entered is in the range of another CPT4 code range.", MsgBoxStyle.Exclamation, "")
						If (txtCodeThruCpt.Visible And txtCodeThruCpt.Enabled) Then
                            txtCodeThruCpt.Focus()
						End If

						ValidateData = False

					End If
				End If
			Next i
		Else
			ValidateData = False
		End If

	End Function

    ''' <summary>
    ''' Any change, including one made in code, marks the form dirty.
    ''' </summary>
    Private Sub txtCodeFromCpt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCodeFromCpt.TextChanged
        mbDirty = True
    End Sub

    Private Sub txtCodeThruCpt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCodeThruCpt.TextChanged
        mbDirty = True
    End Sub

	Private Sub MMFormatForm()

		With Me
			.Text = "CPT4 Code Range"
			lblFromCPT.Text = "CPT4"
			lblThruCPT.Text = "Thru CPT4"
			Call SetupImage(imgCode, "NEEDLE")
			' Icon.FromHandle does not own the handle, so the icon is cloned into its own copy
			' before DestroyIcon frees the native handle.
			Dim hIcon As IntPtr = CType(imgCode.Image, System.Drawing.Bitmap).GetHicon
			.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
			DestroyIcon(hIcon)
		End With

	End Sub

	''' <summary>
	''' Gives early feedback when focus leaves the box. A miss returns focus but keeps the text, and
	''' OK checks it again. A blank box is skipped.
	''' </summary>
	Private Sub txtCodeFromCpt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCodeFromCpt.Leave

		Dim sReturn As String = String.Empty

        If String.IsNullOrEmpty(txtCodeFromCpt.Text.Trim) Then
            Exit Sub
        End If

        sReturn = gcOdbc.DBGetCodeFileDesc("mf_cpt4_code_mstr,description,cpt4_code_id", txtCodeFromCpt.Text, 0, Nothing)
        If (sReturn = txtCodeFromCpt.Text) Then

            gcMisc.ShowMessageBox("Code not found.", MsgBoxStyle.Information, "")
            If txtCodeFromCpt.Visible Then
                txtCodeFromCpt.Focus()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same check as the from box, applied to the thru box.
    ''' </summary>
    Private Sub txtCodeThruCpt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCodeThruCpt.Leave

        Dim sReturn As String = String.Empty

		If String.IsNullOrEmpty(txtCodeThruCpt.Text.Trim) Then
            Exit Sub
		End If

        sReturn = gcOdbc.DBGetCodeFileDesc("mf_cpt4_code_mstr,description,cpt4_code_id", txtCodeThruCpt.Text, 0, Nothing)
        If (sReturn = txtCodeThruCpt.Text) Then

            gcMisc.ShowMessageBox("Code not found.", MsgBoxStyle.Information, "")
            If txtCodeThruCpt.Visible Then
                txtCodeThruCpt.Focus()
            End If

        End If

	End Sub

End Class
