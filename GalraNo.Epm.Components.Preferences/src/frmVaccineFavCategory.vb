' Shows a modal dialog that gets a vaccine favorite category name, either to add a new category or
' to rename an existing one. The caller sets FormMode, CategoryName and ComboPass (the combo of
' existing categories) and then calls Go. After the dialog closes, the caller reads Result and
' CategoryName. On load, edit mode copies CategoryName into the text box while mbLoading keeps
' that from counting as an edit. OK validates the text box, rejects names already in ComboPass,
' and stores the name only if it was changed.
Imports GalraNo.Epm.Base

Partial Friend Class frmVaccineFavCategory
    Inherits NGEPMBaseForm
	
    Public Enum CodeListReturnCodes
        ngCLReturnCodeTrue = 1
        ngCLReturnCodeFalse = 2
    End Enum

    Public Enum ExitModes
        mmExitOk
        mmExitCancel
    End Enum

    Public Enum FormModes
        mmModeNew = 0
        mmModeEdit = 1
    End Enum

    Private mbDirty As Boolean
    Private mbLoading As Boolean
    Private msFormMode As FormModes
    Private msCategoryName As String
    Private mcComboPass As UI.MITAREXComboEx = New UI.MITAREXComboEx
    ''' <summary>
    ''' Starts at 0, which matches neither member. It becomes ngCLReturnCodeTrue only in
    ''' cmdOK_Click, so Cancel or an unchanged OK leaves Result at 0.
    ''' </summary>
    Private meReturnCode As CodeListReturnCodes
    Private mcTrans As Odbc.MITAREXTransType = New Odbc.MITAREXTransType
    ''' <summary>
    ''' Releases the unmanaged icon handle that Bitmap.GetHicon creates in MMFormUseObjects.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As System.IntPtr) As Boolean
    Private moTrans(7) As Object
    Private miNumCols As Short
    Private mlNumRows As Integer
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property
    Public Property FormMode() As FormModes
        Get
            FormMode = msFormMode
        End Get
        Set(ByVal Value As FormModes)
            msFormMode = Value
        End Set
    End Property

    Public ReadOnly Property Result() As CodeListReturnCodes

        Get

            Return meReturnCode

        End Get

    End Property

    Public Sub Go()

        ShowDialog()

    End Sub

    Public Property ComboPass() As UI.MITAREXComboEx
        Get
            ComboPass = mcComboPass
        End Get
        Set(ByVal Value As UI.MITAREXComboEx)
            mcComboPass = Value
        End Set
    End Property

    Public Property CategoryName() As String
        Get
            CategoryName = msCategoryName
        End Get
        Set(ByVal Value As String)
            msCategoryName = Value
        End Set
    End Property

	''' <summary>
	''' mbLoading is raised before ProcessFormModes so that filling the text box in edit mode does
	''' not set mbDirty. ValidateData runs here with False, unlike the True passed from the OK
	''' button.
	''' </summary>
	Private Sub frmChrgSubDef_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        SetTabOrder()
		mbLoading = True
		MMFormUseObjects()
		ProcessFormModes()
		mbDirty = False
		mbLoading = False
		ValidateData(False)
		gcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.mmStatusMsgClear, Nothing)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub

    Private Sub SetTabOrder()

        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(txtVacCategoryName)

    End Sub

    Private Sub MMFormUseObjects()


        gcMisc.SetFormDefaults(Me, True)

        Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
        Images.MITAREXImages.SetupImage(imgIcon, "VACCINEGROUP")

        ' Icon.FromHandle does not take ownership of the handle, so a managed clone is kept as the
        ' form icon before the temporary Icon is disposed. DestroyIcon then frees the handle.
        Dim hIcon As System.IntPtr = CType(imgIcon.Image, System.Drawing.Bitmap).GetHicon
        Using oIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            Icon = CType(oIcon.Clone, System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)

    End Sub

    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean

        Dim oList() As Object = Nothing
        Dim oTextBoxes() As Object = Nothing


        ' Both arrays are sized so that index 1 is used and index 0 stays Nothing. Each control is
        ' paired with its label at the same index.
        ReDim oList(1)
        ReDim oTextBoxes(1)

        'Set up the text boxes
        oList(1) = Me.txtVacCategoryName
        oTextBoxes(1) = Me.lblVacFavCategory

        ValidateData = gcMisc.ValidateForm(oList, oTextBoxes, bFlag)

        System.Array.Clear(oList, 0, oList.Length)
        System.Array.Clear(oTextBoxes, 0, oTextBoxes.Length)

    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click


        ' If validation fails, the handler returns and the dialog stays open.
        If Not ValidateData(True) Then
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' For a duplicate name, the message is shown and the dialog stays open for another try.
        If IsCategoryNameDuplicate() Then
            gcMisc.ShowMessageBox("'" & txtVacCategoryName.Text & "' already exists in the vaccine favorite category list.", MsgBoxStyle.Information, "")
        Else
            ' If the text was never edited, the dialog closes without changing CategoryName or
            ' Result.
            If mbDirty Then
                msCategoryName = txtVacCategoryName.Text
                meReturnCode = CodeListReturnCodes.ngCLReturnCodeTrue
            End If
            mbDirty = False
            Me.Close()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If


    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' In new mode, any name found in ComboPass counts as a duplicate. In edit mode, a match is
    ''' allowed when the combo's selected entry's ItemData equals the typed text, ignoring case. For
    ''' example, if "Flu" is selected and the user types "flu", the match is not a duplicate. This
    ''' relies on SelectedIndex pointing at a valid entry.
    ''' </summary>
    Private Function IsCategoryNameDuplicate() As Boolean
        Dim result As Boolean = False
        If mcComboPass.IsItemInList(txtVacCategoryName.Text) Then
            If FormMode = FormModes.mmModeNew Then
                result = True
            Else
                If Not ((mcComboPass.ItemData(mcComboPass.SelectedIndex).ToString.ToLower = txtVacCategoryName.Text.ToLower)) Then
                    result = True
                End If
            End If
        End If
        Return result
    End Function

    Private Sub txtVacCategoryName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVacCategoryName.TextChanged

        ' Text set by the form itself during load must not mark the dialog as changed.
        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    ''' <summary>
    ''' A FormMode outside the two members only shows a message; the form still finishes loading in
    ''' an untitled state.
    ''' </summary>
    Private Sub ProcessFormModes()

        If FormMode = FormModes.mmModeEdit Then
            Text = "Rename Vaccine Favorite Category"
            txtVacCategoryName.Text = msCategoryName

        ElseIf FormMode = FormModes.mmModeNew Then
            Text = "Add Vaccine Favorite Category"
        Else
            gcMisc.ShowMessageBox("This screen has received incorrect parameters!  Mode = " & FormMode, MsgBoxStyle.Exclamation, "")
        End If

    End Sub

End Class
