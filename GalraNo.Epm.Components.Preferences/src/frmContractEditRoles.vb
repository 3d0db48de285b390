Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI.MITAREXComboEx
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images

''' <summary>
''' Group-selection dialog. Set ShowToRoles, then call Go. Read Status, RESULT and ShowToRoles after
''' it returns.
''' </summary>
Friend Class frmContractEditRoles
	Private Const FORM_HEIGHT As Short = 2300
	Private Const FORM_WIDTH As Short = 4200
	Private Const MF_BYCOMMAND As Short = &H0S
	Private Const MF_BYPOSITION As Short = &H400S
	Private Const SC_SIZE As Short = &HF000S
	Private Const SC_MOVE As Short = &HF010S
	Private Const SC_CLOSE As Short = &HF060S
	Private Const SC_TASKLIST As Short = &HF130S

	Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

	'--------------------------------------------------------------
	'-- DECLARATIONS:                                            --
	'--------------------------------------------------------------

	Private msGroups As String
	'--------------------------------------------------------------
	'-- EVENT CODE:                                              --
	'--------------------------------------------------------------
    Private Sub RemoveSysMenuItem(ByRef MenuItem As Short)
    End Sub
    Private Sub FormNoSwitchTo()
    End Sub
    Private Sub FormNoClose()
    End Sub
    Private Sub cboCombo_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        cboCombo_ClickEvent(cboCombo, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Every combo route ends here, so any interaction marks the form dirty.
    ''' </summary>
    Private Sub cboCombo_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        gcEventSettings.UseObject(cboCombo, EventAction.eSElected, Nothing)
        mbDirty = True
    End Sub

    Private Sub cboCombo_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        cboCombo_ClickEvent(cboCombo, New System.EventArgs())

    End Sub
	Private Sub cboCombo_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Only the Down arrow counts as input; other keys leave the dirty flag alone.
		If KeyCode = System.Windows.Forms.Keys.Down Then
			mbDirty = True
			gcEventSettings.UseObject(cboCombo, EventAction.eSOpen, Nothing)
		End If
	End Sub

    Private Sub cboCombo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        cboCombo_ClickEvent(cboCombo, New System.EventArgs())

    End Sub

    ' Return Value - String selected via call (empty string if CANCEL)
    Public Property RESULT() As String
        Get
            ' Empty after Cancel or close, and cleared again at the start of Go.
            Return msResult
        End Get
        Set(ByVal Value As String)
            msResult = Value
        End Set
    End Property

	''' <summary>
	''' In: the semicolon-separated group ids to pre-check, set before Go. Out: rewritten on OK
	''' only.
	''' </summary>
	Public Property ShowToRoles() As String
        Get
            Return msGroups
        End Get
        Set(ByVal Value As String)
            msGroups = Value
        End Set
    End Property

    ' Status of Panel Action
    Public Property Status() As Short
        Get
            ' 1 after OK, 2 after Cancel or a window close.
            Return miStatus
        End Get
        Set(ByVal Value As Short)
            miStatus = Value
        End Set
    End Property
	''' <summary>
	''' Replaces the label text on load, so leaving it unset shows an empty label instead of the
	''' designer text.
	''' </summary>
	WriteOnly Property MsgPanel() As String
        Set(ByVal Value As String)
            msMsgPanel = Value
        End Set
    End Property
    '--------------------------------------------------------------
    ' Form's Caption (dependent upon tagging the process)
    WriteOnly Property FormCaption() As String
        Set(ByVal Value As String)
            ' Replaces the window title on load, so leaving it unset blanks the designer title.
            msFormCaption = Value
        End Set
    End Property
    '--------------------------------------------------------------
    ' Textbox Value (populated if desired or required)
    WriteOnly Property TextBoxValue() As String
        Set(ByVal Value As String)
            msTextBoxValue = Value
        End Set
    End Property
    '--------------------------------------------------------------
    ' Maximum Number of Characters allowed for textbox (default is unlimited)
    WriteOnly Property MaxChars() As String
        Set(ByVal Value As String)
            msMaxChars = Value
        End Set
    End Property
    '--------------------------------------------------------------
	' Disable OK button until user input is detected (in text box!)
	WriteOnly Property EnableUponInput() As Boolean
        Set(ByVal Value As Boolean)
            mbEnableUponInput = Value
        End Set
    End Property
    '--------------------------------------------------------------
    ' If TRUE, indicates that changes were made that should be saved
    Public Property Dirty() As Boolean
        Get
            Return mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property
    '--------------------------------------------------------------
    '
    Public Sub Go()

        '-- default the imported values to empty strings
        msResult = vbNullString
        '-- show the form modally
        ShowDialog()

        '-- export the values to calling app & unload form
        Close()

    End Sub
    ''' <summary>
    ''' Cancel leaves msGroups untouched, so ShowToRoles still returns the value the caller passed
    ''' in.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        '-- return empty string and set status to unloaded
        miStatus = 2
        msResult = vbNullString

        '-- unload the form
        Me.Hide()


    End Sub
    ''' <summary>
    ''' On OK, ShowToRoles receives the group ids, while RESULT receives the combo's display text,
    ''' not the ids.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        '-- validate the data before continuing
        If ValidateData(True) Then

            '-- set the status flag to Okay
            miStatus = 1
            '-- collect the selected groups
            ShowToGroupsData()
            '-- set the value to export to the calling form
            msResult = Trim(cboCombo.Text)

            '-- unload the form
            Me.Hide()

        End If

    End Sub
    Private Sub frmContractEditRoles_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        '-- set the curors to hourglass
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        '-- tab order
        SetTabOrder()

        '-- set form defaults
        gcMisc.SetFormDefaults(Me, True)

        '-- setup the images on the buttons
        MITAREXImages.SetupImage(imgCoach, "")
        ' The window icon is taken from the coach image, so SetupImage must run before this line.
        Dim hIcon As IntPtr = CType(Me.imgCoach.Image, System.Drawing.Bitmap).GetHicon
        Using tmpIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(tmpIcon.Clone(), System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)

        '-- disable the ESCAPE key and X (close) button
        FormNoClose()
        FormNoSwitchTo()

        '-- remove the system menu items
        RemoveSysMenuItem(2)
        RemoveSysMenuItem(2)
        RemoveSysMenuItem(3)
        RemoveSysMenuItem(3)

        '-- set the screen message panel and caption
        lblDescription.Text = msMsgPanel
        Me.Text = msFormCaption

        '-- load the combo
        LoadCombo()

		'-- set the focus
        If cboCombo.Enabled Then
            cboCombo.Focus()
        End If

        '-- set the coach's screen image and caption, and manage the button images
        FormatForm()

        '-- show the dirty flag
        mbDirty = False

        '-- set the curors back to default
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    Private Sub frmContractEditRoles_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        ' Any close reason other than None records status 2 and an empty result. Cancel is written
        ' back unchanged, so closing is never blocked.
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        '-- trap closure by non-button method
        If UnloadMode <> System.Windows.Forms.CloseReason.None Then

            '-- set the status flag to Close
            miStatus = 2
            '-- return an empty string
            msResult = vbNullString

            '-- unload the form
            Me.Hide()

        End If
        eventArgs.Cancel = Cancel
    End Sub
    '--------------------------------------------------------------
    '-- OTHER ROUTINES:                                          --
    '--------------------------------------------------------------
	Private Sub FormatForm()

		'-- set the coaches image and caption
		imgCoach.Visible = True

		'-- set the image of the buttons
		MITAREXImages.SetupCommandButton(cmdOK, "")
		MITAREXImages.SetupCommandButton(cmdCancel, "")

		'-- do not allow the user to change the text
		txtText.Visible = False

        ' Forces the combo visible and enabled after loading, whatever LoadCombo left.
        With cboCombo
            .Visible = True
            .Enabled = True
        End With

    End Sub
    Private Sub SetTabOrder()

        '-- sometimes VB gets goofy on tab order
        txtText.TabIndex = 0
        ' OK and Cancel sit inside pnlButtons, so these indexes order them only within that panel.
        cmdOK.TabIndex = 1
        cmdCancel.TabIndex = 2

	End Sub
	''' <summary>
	''' The input flag is reset on every close, so callers must set EnableUponInput again before
	''' each showing.
	''' </summary>
	Private Sub frmContractEditRoles_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '-- if we enabled upon input then reset the flag to disabled
		mbEnableUponInput = False
	End Sub
	Private Sub txtText_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

		'-- the textbox has been modified, so set the dirty flag
		mbDirty = True

		'-- enable the OK button if necessary
		If mbEnableUponInput Then
			With txtText
				If (.Visible = True And .Enabled = True) And Len(.Text) = 0 Then
					cmdOK.Enabled = False
				Else
					cmdOK.Enabled = True
				End If
			End With
		End If

	End Sub
	Private Function ValidateData(ByRef bFlag As Boolean) As Boolean

		On Error GoTo ErrorHandler

		Dim mcObjects(1) As System.Object
		Dim mcLabels(1) As System.Object

		' Only slot 1 of each array is filled, pairing the combo with its label for ValidateForm.
		mcObjects(1) = cboCombo : mcLabels(1) = lblDescription

		ValidateData = gcMisc.ValidateForm(mcObjects, mcLabels, bFlag)

ErrorExit: 
		Erase mcObjects
		Erase mcLabels
		Exit Function

ErrorHandler: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
		GoTo ErrorExit

	End Function
	'--------------------------------------------------------------
	' LOAD COMBO
	Private Sub LoadCombo()

		Dim iCount As Short
        Dim iRows As Integer
		Dim vData(,) As String = Nothing
		Dim iIndex As Short
        Dim itrans_type As GalraNo.Epm.Components.Odbc.MITAREXTransType

        '-- clear the combo box
		With cboCombo
			.Clear()
			.CheckList = True
			.MultiSelect = True

			'-- add the header item
			itrans_type = New GalraNo.Epm.Components.Odbc.MITAREXTransType
			.ListItems.Add(-1, vbNullString, "Groups", vbNullString, Nothing, 0, False, False _
				, Nothing, Nothing)
			With itrans_type
				.Init()
				.Trans = "select"
				.Table = "security_groups"
				.Columns = "group_name, group_id"
                ' Quotes in PracticeID are doubled to keep the SQL literal intact. Only groups of
                ' this practice that have at least one user_group_xref row in the same practice
                ' are listed.
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and group_id in (select group_id from user_group_xref" &
                         " where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "')"
				.OrderBy = "order by group_name"
			End With
            ' vData is indexed (column, row) from 1, with column 1 as group_name and column 2 as
            ' group_id, in the order given in Columns. With zero rows only the header item is
            ' listed. The value stored in iCount is overwritten by the loop.
            iCount = gcMisc.Process(gcOdbc.DBLoadArray(itrans_type, vData, iIndex, iRows, Nothing))

			For iCount = 1 To iRows
				.ListItems.Add(-1, vbNullString, Trim(vData(1, iCount)), vbNullString, Nothing, 5, False _
					, True, Trim(vData(2, iCount)), Nothing)
			Next iCount

		End With

        ' Must run after the list is filled, because it matches ids against the existing
        ' ListItems.
        PreCheckComboSelections(cboCombo, msGroups)
        ValidateData(False)
        itrans_type = Nothing

    End Sub


    Private Sub ShowToGroupsData()
        Dim loItem As NGComboExItem

        ' Reset first so unchecking every group clears ShowToRoles instead of keeping the old ids.
        Me.msGroups = vbNullString

        For Each loItem In cboCombo.ListItems
            With loItem
                If .Selected Then
                    ' Builds "id;id;" with a trailing separator, e.g. groups 5 and 9 give "5;9;";
                    ' an empty selection leaves an empty string.
                    Me.msGroups = Me.msGroups & .TagVariant & ";"
                End If
            End With
        Next
    End Sub
    Private Sub PreCheckComboSelections(ByRef cboData As GalraNo.Epm.Components.UI.MITAREXComboEx, ByRef sSelectData As String)
        Dim iCtr As Integer
        Dim bDone As Boolean
        Dim sTempPos As String
        Dim loItem As NGComboExItem
        Dim SelectedItem As NGComboExItem

        ' LOOK FOR ITEMS IN THE GROUPS STRING
        If Len(sSelectData) > 0 Then
            ' The scan ends at the first empty field, so the trailing ";" written by
            ' ShowToGroupsData ends it, e.g. "5;9;" checks 5, then 9, then stops; any entries
            ' after a doubled ";;" are never reached.
            Do
                iCtr += 1
                sTempPos = gcMisc.StringParse(sSelectData, ";", iCtr, iCtr)

                If Len(sTempPos) > 0 Then
                    For Each loItem In cboData.ListItems
                        SelectedItem = loItem
                        With SelectedItem
                            ' Only the first item whose tag equals the id is checked; the header
                            ' item is added with no tag.
                            If .TagVariant = sTempPos Then
                                .Selected = True
                                Exit For
                            End If
                        End With
                    Next
                End If

                '-- force EXIT if there are no more items
                bDone = (Len(sTempPos) = 0)

            Loop Until bDone
        End If
    End Sub

    Private msResult As String
	Private miStatus As Short
	Private msMsgPanel As String
	Private msFormCaption As String
	Private msTextBoxValue As String
	Private msMaxChars As String
	Private mbEnableUponInput As Boolean
	Private mbDirty As Boolean
End Class
