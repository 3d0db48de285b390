Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Images

Friend Class frmZipCode
	
	Private mcMisc As MITAREXMisc
	Private mcODBC As NGEPMCDB
	Private mcEventSettings As MITAREXEventSettings
	Private mcPlaybook As MITAREXPlayBook
	
	Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
	
	Private msAliasValue As String = String.Empty 
	Private msKey As String = String.Empty 
	
	Private myMode As Byte
	Private mbSQLPassed As Boolean
	Private mbLoading As Boolean
	
	Private mbHideDirtyFlag As Boolean
	Private mbDirty As Boolean
	Public Property Dirty() As Boolean
		Get
			Return mbDirty
		End Get
		Set(ByVal value As Boolean)
			mbDirty = value
		End Set
	End Property
	
	' The data properties
	Private msCity As String = String.Empty
	Private msState As String = String.Empty
	Private msCounty As String = String.Empty
	Private msCountry As String = String.Empty
    Private msAreaCode As String = String.Empty

	Private msStatus As String = String.Empty
	Private mbForceUnload As Boolean
	
	Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oEventSettings As MITAREXEventSettings, ByVal oPlaybook As MITAREXPlayBook)
		' This call is required by the Windows Form Designer.
		InitializeComponent()
		
		' Set the Misc, DB and EventSettings classes
		mcMisc = oMisc
		mcODBC = oODBC
		mcEventSettings = oEventSettings
		mcPlaybook = oPlaybook
	End Sub
	
	''' <summary>
	''' Empty until the form closes. It then holds an NGStatusCodes value as a string.
	''' </summary>
	Public ReadOnly Property Status() As String
		Get
			Return msStatus
		End Get
	End Property
	
	''' <summary>
	''' Read only as a default for a new record. It is never updated from the form.
	''' </summary>
	Public Property City() As String
		Get
			Return msCity
		End Get
		Set(ByVal Value As String)
			msCity = Value
		End Set
	End Property
	
	Public Property State() As String
		Get
			Return msState
		End Get
		Set(ByVal Value As String)
			msState = Value
		End Set
	End Property
	
	Public Property County() As String
		Get
			Return msCounty
		End Get
		Set(ByVal Value As String)
			msCounty = Value
		End Set
	End Property
	
	Public Property Country() As String
		Get
			Return msCountry
		End Get
		Set(ByVal Value As String)
			msCountry = Value
		End Set
	End Property
	
	Public Property AreaCode() As String
		Get
			Return msAreaCode
		End Get
		Set(ByVal Value As String)
			msAreaCode = Value
		End Set
	End Property
	
	''' <summary>
	''' Mode values are 1 for new and 2 for open. myMode stays 0 until Load sets it.
	''' </summary>
	Private ReadOnly Property mmModeNew() As Byte
		Get
			Return 1
		End Get
	End Property
	
	Private ReadOnly Property mmModeOpen() As Byte
		Get
			Return 2
		End Get
	End Property
	
	''' <summary>
	''' Must be set before Go. It is the zip used to look up the row and to target the update.
	''' </summary>
	Public WriteOnly Property AliasValue() As String
		Set(ByVal Value As String)
			msAliasValue = Value 
		End Set
	End Property
	
	''' <summary>
	''' Set to the zip text only on the OK path. Empty after Cancel.
	''' </summary>
	Public ReadOnly Property Key() As String
		Get
			Return msKey
		End Get
	End Property
	
	''' <summary>
	''' Overrides the designer tab indexes with the on-screen order.
	''' </summary>
	Private Sub SetTabOrder()
		txtCity.TabIndex = 0
		cboState.TabIndex = 1
        txtZipCode.TabIndex = 2
        cboCounty.TabIndex = 3
		Me.cboCountry.TabIndex = 4
		txtAreaCode.TabIndex = 5
		chkHide.TabIndex = 6
		cmdOK.TabIndex = 7
		cmdCancel.TabIndex = 8
	End Sub
	
	Private Sub chkHide_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHide.CheckStateChanged
        ' While loading, a checkbox set by SELECT must not count as a hide change.
        If mbLoading Then Exit Sub
        ' Set to true so it will ask to unhide
        mbHideDirtyFlag = True
        mbDirty = True
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		msStatus = CStr(QBCalls.mmWRCancel)
		Close()
		' If Cancel closed a form with no pending edits then reset the key to an empty string.
		If Not mbDirty Then msAliasValue = String.Empty
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		'Do not offer to save if the form is invalid.
		If Not ValidateData(True) Then
			Exit Sub
		End If
		
		' IF NOT DIRTY OR THE HIDE IS UNCHANGED, SIMULATE    ********
		' THE CANCEL BUTTON                                  ********
		If Not mbDirty AndAlso myMode = mmModeOpen Then
			cmdCancel_Click(cmdCancel, New System.EventArgs())
			' Check for hide indicator
        ElseIf Not mcMisc.HideList(txtCity.Text, mbHideDirtyFlag, chkHide.CheckState) Then
            Exit Sub
        Else
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            If myMode = mmModeNew Then
                ' The zip code does not exist in the description file, add it
                ' After adding, close the form without displaying the added record
                ' we don't want to get into an infinite loop.
                SQL("INSERT")

            ElseIf myMode = mmModeOpen Then
                ' The zip code exist in the description file,
                ' check to see if the data has changed.
                SQL("UPDATE")

            End If

            ' A checked Hide reports DELETE to the caller, so hiding a record is surfaced as a
            ' removal.
            If chkHide.CheckState = CheckState.Unchecked Then
                msStatus = CStr(QBCalls.mmWRSave)
            Else
                msStatus = CStr(QBCalls.mmWRDelete)
            End If
            ' Set the keys
            msKey = txtZipCode.Text
            msAliasValue = String.Empty 

            ' Clean up
            If mbSQLPassed Then
                ' Reset for the close dirty check
                mbDirty = False
                Close()
            End If

            System.Windows.Forms.Cursor.Current = Cursors.Default

        End If
	End Sub
	
	Private Sub FormatZip()
		Dim sZip, sCountry As String
		
        sZip = txtZipCode.Text
		sCountry = cboCountry.Text
        If sCountry.Length = 0 Then
            ' With no country chosen, the zip is formatted for the description of
            ' mcMisc.CountryKey in ml_country.
            sCountry = mcODBC.DBGetCodeFileDesc("ml_country", mcMisc.CountryKey, 0, Nothing)
        End If
		
        ZipCodeHelper.FormatZipCodeTextBox(sZip, sCountry, Me.txtZipCode)
		
	End Sub
	
	Private Sub frmZipCode_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Change the cursor to an HourGlass
		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
		
		' Set the banner message
		mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusLoadingForm, "Zip Master")
		
		' Set the form defaults
		SetTabOrder()
        mcMisc.SetFormDefaults(Me, True)
		
		'Setup Images
        MITAREXImages.SetupImage(imgDiag, "POSTOFFICE")
        MITAREXImages.SetupImage(imgHide, "GROUCHO")
        MITAREXImages.SetupCommandButton(cmdCancel, "")
        MITAREXImages.SetupCommandButton(cmdOK, "")
		
		' Must follow SetupImage, because it reads imgDiag.Image as a Bitmap.
		Dim hIcon As IntPtr = (CType(imgDiag.Image, Bitmap)).GetHicon
		Using oIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
			Me.Icon = CType(oIcon.Clone(), System.Drawing.Icon)
		End Using
		DestroyIcon(hIcon)
		
		' Set before LOAD and SELECT fill the controls, so the change handlers skip enabling OK
		' and setting the hide flag.
		mbLoading = True
		
		msKey = String.Empty
		msStatus = String.Empty
		
		' Set to true for DBTrans since we are loading
		' the forms values from the description file
		mbSQLPassed = True
		
		' Set the HIDE DIRTY FLAG
		mbHideDirtyFlag = False
		
		' Set the field lengths
		SQL("LOAD")
		
		Me.Text = "Add Zip Code Information"
		txtCity.Text = String.Empty
		' AliasValue seeds the zip box. SELECT and UPDATE filter on msAliasValue itself, not on
		' this box.
		If msAliasValue.Trim().Length > 0 Then
			txtZipCode.Text = msAliasValue 
		Else
			txtZipCode.Text = String.Empty
		End If
		
		' Try to find the data
		SQL("SELECT")
		
		' SELECT fills txtCity only when a row matched, so a blank city is taken as a new record.
		' The City, State, County, Country and AreaCode properties then supply the defaults.
		If txtCity.Text.Trim().Length = 0 Then
			'A blank city means add a new record
			chkHide.Visible = False
			imgHide.Visible = False
			myMode = mmModeNew
			txtCity.Text = msCity
			If msState.Trim().Length > 0 Then
				mcMisc.ComboFindString(cboState, msState, 0)
			End If
			If msCounty.Trim().Length > 0 Then
				mcMisc.ComboFindString(cboCounty, msCounty, 1)
			End If
			If msAreaCode.Trim().Length > 0 Then
				txtAreaCode.Text = msAreaCode
			End If
			If msCountry.Trim().Length > 0 Then
				mcMisc.ComboFindString(cboCountry, msCountry, 1)
			Else
				If mcMisc.CountryKey.Trim().Length > 0 Then
					mcMisc.ComboFindString(cboCountry, mcMisc.CountryKey, 1)
				End If
			End If
		Else
			'A valid city was found
            If chkHide.CheckState = CheckState.Checked Then
                ' The record is hidden
                mcMisc.ShowMessageBox(msAliasValue & " is currently hidden.  " & "Please unhide the appropriate master list " & "or master file entry if you wish to use it.", MsgBoxStyle.Information, "")
                ' A hidden record still opens for editing after the notice.
                myMode = mmModeOpen
            Else
                'Record is good and not hidden
                myMode = mmModeOpen
            End If
		End If
		
		'Cannot edit the key field
        txtZipCode.ReadOnly = True
		txtZipCode.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
		txtZipCode.TabStop = False
		
		' Runs after the country combo is filled, because the zip format depends on the country.
		FormatZip()
		mbLoading = False
		' Filling the controls raised TextChanged and set mbDirty, so it is reset after this.
		ValidateData(False)
		
		' Reset for the close dirty check
		mbDirty = False
		mbForceUnload = False
		
		mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, Nothing)
		
		' Restore the cursor
		System.Windows.Forms.Cursor.Current = Cursors.Default
		
	End Sub
	
	Private Sub frmZipCode_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		' Cancel is copied to a local and written back in Finally, so every Exit Sub path still
		' applies it.
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As Windows.Forms.CloseReason = eventArgs.CloseReason
		Dim iResponse As Short
		
		Try
			' And binds tighter than Or, so a close with reason None always sets CANCEL, while a
			' user close sets it only when OK has not already set UPDATE or DELETE.
			If UnloadMode = CloseReason.None Or UnloadMode = CloseReason.UserClosing And Not (msStatus = CStr(QBCalls.mmWRSave) Or msStatus = CStr(QBCalls.mmWRDelete)) Then
				msStatus = CStr(QBCalls.mmWRCancel)
			End If
			
			If mbDirty Then
                ' Ask the user if they want to save the changes
				iResponse = mcMisc.ShowMessageBox("Do you want to save your changes?", CType(MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, MsgBoxStyle), "")
				
				Select Case iResponse
					Case MsgBoxResult.Cancel
						Cancel = True
						Exit Sub
					Case MsgBoxResult.No
						'Set the status to CANCEL
						msStatus = CStr(QBCalls.mmWRCancel)
						Exit Sub
					Case Else
						'Call to save and check for error
						cmdOK_Click(cmdOK, New System.EventArgs())
						' mbDirty is cleared only after a successful save, so if it is still set
						' the save failed or was declined, and the close is stopped to keep the
						' edits.
						If mbDirty Then
							Cancel = True
							Exit Sub
						End If
				End Select
			End If
			
		Catch ex As Exception
			Throw ex
		Finally
			eventArgs.Cancel = Cancel
		End Try
	End Sub
	
	Private Sub SQL(ByVal sActivity As String)
		
		' Initialize the transaction type class
        Dim cTransType As MITAREXTransType
        Dim iRetVal As Short
        ' Initialize the parameter array
        Dim vParams(7) As Object
        Try
            cTransType = New MITAREXTransType
            cTransType.Init()
            cTransType.Table = "zip_mstr"
            cTransType.Columns = "city,zip,state,county_id,country_id,delete_ind,area_code"

            ' Load any non-changing input or output values
            vParams(1) = txtCity
            vParams(2) = txtZipCode
            vParams(6) = chkHide
            vParams(7) = txtAreaCode

            Dim sDesc As String

            Select Case sActivity
                Case "INSERT"
                    'Initialize the transaction argument
                    cTransType.Trans = "INSERT"

                    ' Input params
                    vParams(3) = cboState
                    vParams(4) = cboCounty

                    ' Columns 4 and 5 (county and country) are written as codes. State gets no
                    ' format here.
                    cTransType.FormatCol(4) = TransTypeFormat.mmFormatBlanktoNullComposite
                    vParams(5) = cboCountry

                    cTransType.FormatCol(5) = TransTypeFormat.mmFormatBlanktoNullComposite
                    'Use Signature
                    cTransType.Signature = SignatureFormat.mmSigFull

                    iRetVal = mcMisc.Process(mcODBC.DBTransSingle(vParams, cTransType, Nothing))

                    'CHECKS FOR DUPLICATE ZIPS IN zip_mstr
                    If iRetVal = mcODBC.mmErrorDupeKey Then
                        sDesc = "Zip Code " & txtZipCode.Text
                        iRetVal = mcMisc.ShowMessageBox(sDesc & " already exists in this list.", MsgBoxStyle.Information, "")
                        ' cmdOK_Click reads this flag to decide whether to close.
                        mbSQLPassed = False
                        Exit Sub
                    End If
                    ' SQL passed validation
                    mbSQLPassed = True

                Case "UPDATE"
                    ' Initialize the update transaction arguments
                    cTransType.Trans = "UPDATE"

                    ' Where arg for both dropdelete and update
                    cTransType.Where = "WHERE zip = '" & Replace(msAliasValue, "'", "''") & "'"

                    ' Input params
                    vParams(3) = cboState
                    vParams(4) = cboCounty

                    cTransType.FormatCol(4) = TransTypeFormat.mmFormatBlanktoNullComposite
                    vParams(5) = cboCountry

                    cTransType.FormatCol(5) = TransTypeFormat.mmFormatBlanktoNullComposite
                    vParams(7) = txtAreaCode

                    cTransType.Signature = SignatureFormat.mmSigFull

                    iRetVal = mcMisc.Process(mcODBC.DBTransSingle(vParams, cTransType, Nothing))

                    'CHECKS FOR DUPLICATE ZIPS IN zip_mstr
                    If iRetVal = mcODBC.mmErrorDupeKey Then
                        sDesc = "Zip Code " & txtZipCode.Text
                        iRetVal = mcMisc.ShowMessageBox(sDesc & " already exists in this list.", MsgBoxStyle.Information, "")
                        mbSQLPassed = False
                        Exit Sub
                    Else
                        'SQL passed validation
                        mbSQLPassed = True
                    End If


                Case "SELECT"
                    'Initialize the select transaction arguments
                    With cTransType
                        .Trans = "SELECT"
                        ' Input params
                        vParams(3) = cboState
                        ' CodeListFile names the lookup table for each combo column.
                        .CodeListFile(3) = "ct_state"

                        vParams(4) = cboCounty
                        .CodeListFile(4) = "ml_county"

                        vParams(5) = cboCountry
                        .CodeListFile(5) = "ml_country"

                        .Where = "WHERE zip = '" & Replace(msAliasValue, "'", "''") & "'"

                    End With

                    iRetVal = mcMisc.Process(mcODBC.DBTransSingle(vParams, cTransType, Nothing))


                Case "LOAD"
                    'Set the field lengths
                    With cTransType
                        ' Input params
                        vParams(3) = cboState
                        .CodeListFile(3) = "ct_state"

                        vParams(4) = cboCounty
                        .CodeListFile(4) = "ml_county"

                        vParams(5) = cboCountry
                        .CodeListFile(5) = "ml_country"

                        vParams(7) = txtAreaCode
                    End With
                    ' Send the DB Message
                    iRetVal = mcMisc.Process(mcODBC.DBSetMaxLengths(vParams, cTransType, Nothing))
            End Select
        Finally
            'Release the memory
            cTransType = Nothing
            Erase vParams
            vParams = Nothing
        End Try

	End Sub
	
	''' <summary>
	''' The result comes back as a Short, and the caller's Not is bitwise on it: only -1 lets the
	''' save go on, while 0 or any other value exits.
	''' </summary>
	Private Function ValidateData(ByVal bFlag As Boolean) As Short
		
		' Declare and initialize the control and label to be validated array
		Dim vControls(4) As Object
		Dim vLabels(4) As Object
		
		vControls(1) = txtCity
		vControls(2) = txtZipCode
		vControls(3) = cboState
		vControls(4) = cboCountry
		
		vLabels(1) = lblCity
		vLabels(2) = lblZipCode
		vLabels(3) = lblState
		vLabels(4) = lblCountry
		
		' The arrays use indexes 1 to 4, and each control is paired with the label of the same
		' index.
		ValidateData = mcMisc.ValidateForm(vControls, vLabels, bFlag) 
		
		Array.Clear(vControls, 0, vControls.Length)
		Array.Clear(vLabels, 0, vLabels.Length)
		
	End Function
	
	''' <summary>
	''' Modal. Read Status and Key after it returns.
	''' </summary>
	Public Sub Go()
        Me.ShowDialog()
	End Sub
	
	Private Sub txtCity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCity.TextChanged
		' Enable the OK Button
		cmdOK.Enabled = True
		
		mbDirty = True 
		
    End Sub
	
	Private Sub txtZipCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZipCode.TextChanged
		
		mbDirty = True 
		
	End Sub
	
	Private Sub cboState_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.TextChanged
		
		' Reuses the Click handler, so the index is re-set and OK is enabled except while loading.
		cboState_Click(cboState, New System.EventArgs())
		mbDirty = True 
		
	End Sub
	
	Private Sub cboState_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.Click
		
		' Request text be selected
		mcEventSettings.UseObject(cboState, EventAction.ngEAClickCombo, Nothing)
		
		If mbLoading Then Exit Sub
		
		' Enable the OK Button
		cmdOK.Enabled = True
	End Sub
	
	Private Sub cboState_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboState.KeyDown
        If e.KeyCode = Keys.Down Then
            mcEventSettings.UseObject(cboState, EventAction.ngEADownArrowCombo, Nothing)
        End If
	End Sub
	
	Private Sub cboState_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.Leave
		cboState_Click(cboState, New System.EventArgs())
	End Sub
	
	Private Sub cboCounty_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.TextChanged
		
		cboCounty_Click(cboCounty, New System.EventArgs())
		mbDirty = True 
		
	End Sub
	
	Private Sub cboCounty_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.Click
		
		mcEventSettings.UseObject(cboCounty, EventAction.ngEAClickCombo, Nothing)
		
		If mbLoading Then Exit Sub
		
		'Enable the OK Button
		cmdOK.Enabled = True
	End Sub
	
	Private Sub cboCounty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboCounty.KeyDown
        If e.KeyCode = Keys.Down Then
            mcEventSettings.UseObject(cboCounty, EventAction.ngEADownArrowCombo, Nothing)
        End If
	End Sub


	Private Sub cboCounty_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.Leave
		Dim sText As String = String.Empty
		cboCounty_Click(cboCounty, New System.EventArgs())
		' Keeps the text shown before the ngEANewItemCombo call, so ComboFindString looks up
		' that same text afterwards. The zip is then reformatted.
		sText = cboCounty.Text
		mcEventSettings.UseObject(cboCounty, EventAction.ngEANewItemCombo, "ml_county")
		mcMisc.ComboFindString(cboCounty, sText, Nothing)
		FormatZip()
		
	End Sub
	
	Private Sub cboCountry_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.Change
		
		cboCountry_Click(cboCountry, New System.EventArgs())
		mbDirty = True 
		
	End Sub
	
	Private Sub cboCountry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.Click
		
		mcEventSettings.UseObject(cboCountry, EventAction.ngEAClickCombo, Nothing)
		
		If mbLoading Then Exit Sub
		
		'Enable the OK Button
		cmdOK.Enabled = True
	End Sub
	
	Private Sub cboCountry_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboCountry.KeyDown
        If e.KeyCode = Keys.Down Then
            mcEventSettings.UseObject(cboCountry, EventAction.ngEADownArrowCombo, Nothing)
        End If
	End Sub
	
	Private Sub cboCountry_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.Leave
		Dim sText As String = String.Empty
		cboCountry_Click(cboCountry, New System.EventArgs())
		' Keeps the text shown before the ngEANewItemCombo call, and the zip is reformatted
		' because its format follows the country.
		sText = cboCountry.Text
		mcEventSettings.UseObject(cboCountry, EventAction.ngEANewItemCombo, "ml_country")
		mcMisc.ComboFindString(cboCountry, sText, Nothing)
		FormatZip()
		
	End Sub
	
	Private Sub txtAreaCode_KeyPressEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAreaCode.KeyPressEvent
        ' And binds before Or. Only key values 48 to 57 (the top-row digits) and 8 (Backspace)
        ' pass, so keypad digits are suppressed.
        If e.KeyValue > 47 And e.KeyValue < 58 Or e.KeyValue = 8 Then
            e.SuppressKeyPress = False
        Else
            e.SuppressKeyPress = True
        End If
	End Sub
	
	Private Sub txtAreaCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAreaCode.TextChanged
		mbDirty = True 
	End Sub
End Class
