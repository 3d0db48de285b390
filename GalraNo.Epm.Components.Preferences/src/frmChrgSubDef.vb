' A modal dialog that adds or changes one charge submission default, which pairs a lab-type
' external system with a one-letter charge mode in lab_system_prefs. The caller sets FormMode and,
' for edit mode, ExtSystem and ChrgSubMethodID, can supply ListPass, and then calls Go. Load fills
' both combos first and only then applies the form mode, because edit mode selects items by their
' tags. OK writes only when a combo has changed since loading, and Next inserts at once and clears
' the combos for another entry.
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc

Friend Class frmChrgSubDef
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    ''' <summary>
    ''' Exposed through Result and set only by AddValue: True after an insert is accepted, False
    ''' when it is rejected as a duplicate.
    ''' </summary>
    Public Enum CodeListReturnCodes
        ngCLReturnCodeTrue = 1
        ngCLReturnCodeFalse = 2
    End Enum
    Public Enum ExitModes
        mmExitOk = 0
        mmExitCancel = 1
    End Enum
    Public Enum FormModes
        mmModeNew = 0
        mmModeEdit
    End Enum
    ''' <summary>
    ''' Set by the combo Change handlers and read by cmdOK_Click to decide whether anything is
    ''' written.
    ''' </summary>
    Private mbDirty As Boolean
    ''' <summary>
    ''' While True, the Change handlers leave mbDirty alone, so filling and selecting the combos
    ''' during Load does not count as a user edit.
    ''' </summary>
    Private mbLoading As Boolean
    Private msFormMode As FormModes
    ''' <summary>
    ''' The external system id of the row being edited; it goes into the Where clauses and is
    ''' matched against the combo item tags.
    ''' </summary>
    Private msExtSystem As Integer
    ''' <summary>
    ''' The charge mode of the row being edited, one of the tags R, O, S, M or D that MMLoadControls
    ''' assigns.
    ''' </summary>
    Private msChrgSubMethodID As Char
    ''' <summary>
    ''' Rows of existing entries, where the text before the first tab is the system id; AddValue
    ''' checks for duplicates here and appends new rows.
    ''' </summary>
    Private mclstPass As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private meReturnCode As CodeListReturnCodes
    Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
    ''' <summary>
    ''' Slots 1 and 2 hold the two combos in the same order as the columns named in the select and
    ''' update.
    ''' </summary>
    Private moTrans(7) As Object
    Private miNumCols As Short
    Private mlNumRows As Integer
    ''' <summary>
    ''' Frees the unmanaged icon handle that Bitmap.GetHicon creates.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    Public Property Dirty() As Boolean
        Get
            Return mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property
    Public WriteOnly Property ExtSystem() As Integer
        Set(ByVal Value As Integer)
            msExtSystem = Value
        End Set
    End Property
    Public WriteOnly Property ChrgSubMethodID() As Char
        Set(ByVal Value As Char)
            msChrgSubMethodID = Value
        End Set
    End Property
    Public Property FormMode() As FormModes
        Get
            Return msFormMode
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
    ''' <summary>
    ''' ShowDialog blocks until the form closes, so every property has to be set before this call.
    ''' </summary>
    Public Sub Go()
        mbDirty = False
        Me.ShowDialog()
    End Sub
    Public Property ListPass() As GalraNo.Epm.Components.ListBox.MITAREXListBox
        Get
            Return mclstPass
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.ListBox.MITAREXListBox)
            mclstPass = Value
        End Set
    End Property
    ''' <summary>
    ''' mbLoading is raised before the controls are filled and dropped only after the mode has been
    ''' applied, so the form opens clean even in edit mode, where SQL("Select") changes the
    ''' selections.
    ''' </summary>
    Private Sub frmChrgSubDef_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        SetTabOrder()
        mbLoading = True
        MMFormUseObjects()
        MMLoadControls()
        ProcessFormModes()
        mbDirty = False
        mbLoading = False
        ValidateData(False)
        gcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.STATUS_MSG_CLEAR, vbNullString)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Does nothing for minimized or maximized forms. Integer division gives the offset, e.g.
    ''' screen height 1080 and form height 600 give a top of 240. The zero width and height are
    ''' ignored because only X and Y are specified.
    ''' </summary>
    Public Sub CenterForm(ByRef frmIn As Form)
        If frmIn.WindowState <> System.Windows.Forms.FormWindowState.Normal Then
            Exit Sub
        End If
        Dim iTop As Short
        Dim iLeft As Short
        iTop = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - frmIn.Height) \ 2
        iLeft = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - frmIn.Width) \ 2
        ' Centre the form
        frmIn.SetBounds(iLeft, iTop, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
    End Sub
    ''' <summary>
    ''' The lab system combo shows each name with its id as the tag. The charge mode items are added
    ''' in a fixed order, and SQL("Select") selects them by index 0 to 4, so reordering them breaks
    ''' edit mode.
    ''' </summary>
    Private Sub MMLoadControls()
        Dim retValue As Short
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "external_system"
            .Columns = "external_system_name,external_system_id"
            .Where = "WHERE external_type = 'lab'"
            .OrderBy = "order by external_system_name"
        End With
        retValue = gcMisc.Process(gcOdbc.DBTransMulti(cboExtSystem, mcTrans, miNumCols, mlNumRows))
        With cboChrgSubMethod
            .Clear()
            .ListItems.Add(-1, Nothing, "Submit Charge upon Final Result Receipt", Nothing, Nothing, 0, False, True, "R", Nothing)
            .ListItems.Add(-1, Nothing, "Submit Charge upon Order Creation", Nothing, Nothing, 0, False, True, "O", Nothing)
            .ListItems.Add(-1, Nothing, "Submit Charge upon Order Sent", Nothing, Nothing, 0, False, True, "S", Nothing)
            .ListItems.Add(-1, Nothing, "Manual Billing", Nothing, Nothing, 0, False, True, "M", Nothing)
            .ListItems.Add(-1, Nothing, "No Billing", Nothing, Nothing, 0, False, True, "D", Nothing)
        End With
    End Sub
    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cmdNext)
        SetToTopTabIndex(cboChrgSubMethod)
        SetToTopTabIndex(cboExtSystem)
    End Sub
    Private Sub MMFormUseObjects()
        gcMisc.SetFormDefaults(Me, True)
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgIcon, "interfaces")
        ' Icon.FromHandle does not take ownership of the handle, so the icon is cloned before
        ' DestroyIcon releases the original and the form keeps a usable copy.
        Dim hIcon As IntPtr = CType(imgIcon.Image, System.Drawing.Bitmap).GetHicon
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)
    End Sub
    ''' <summary>
    ''' Pairs each required combo with its label at indices 1 and 2 and passes them to
    ''' gcMisc.ValidateForm. Load passes False and the buttons pass True. The arrays are cleared
    ''' afterwards to drop the control references.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        Dim mcFrame() As Object = Nothing
        Dim mcLabel() As Object = Nothing
        Dim Ret As Boolean
        ReDim mcFrame(2)
        ReDim mcLabel(2)
        mcFrame(1) = cboExtSystem
        mcLabel(1) = lblExtSys
        mcFrame(2) = cboChrgSubMethod
        mcLabel(2) = lblChrgSubMethod
        Ret = gcMisc.ValidateForm(mcFrame, mcLabel, bFlag)
        Array.Clear(mcFrame, 0, mcFrame.Length)
        Array.Clear(mcLabel, 0, mcLabel.Length)
        Return Ret
    End Function
    ''' <summary>
    ''' Failed validation leaves the dialog open. Otherwise the form mode chooses between insert and
    ''' update, and the form closes whether or not anything was written.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If Not ValidateData(True) Then
            Exit Sub
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        If mbDirty Then
            If FormMode = FormModes.mmModeNew Then
                SQL("Insert")
            ElseIf FormMode = FormModes.mmModeEdit Then
                SQL("Update")
            End If
        End If
        mbDirty = False
        Me.Close()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The mode string must match a Case exactly; any other value does nothing.
    ''' </summary>
    Private Sub SQL(ByRef iMode As String)
        Dim iLoop As Integer
        Dim iRes As Short
        Select Case iMode
            Case "Select"
                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "lab_system_prefs"
                    .Columns = "system_id,Charge_mode"
                    ' The system id is an integer and is concatenated as is, while the charge mode
                    ' has its quotes doubled.
                    .Where = "WHERE system_id = " & msExtSystem & " and Charge_mode = '" & Replace(msChrgSubMethodID, "'", "''") & "'"
                End With
                moTrans(1) = cboExtSystem
                moTrans(2) = cboChrgSubMethod
                iRes = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                ' Compares tags as text, so an msExtSystem of 12 selects the item tagged "12". If
                ' nothing matches, no lab system is selected.
                For iLoop = 0 To cboExtSystem.ListCount - 1
                    If cboExtSystem.ListItems.Item(iLoop).TagVariant.ToString = msExtSystem.ToString Then
                        cboExtSystem.List.Item(iLoop).Selected = True
                        Exit For
                    End If
                Next iLoop
                ' Any code other than R, O, S or M, including D, falls through to index 4, No
                ' Billing.
                If msChrgSubMethodID = "R" Then
                    cboChrgSubMethod.List.Item(0).Selected = True
                ElseIf msChrgSubMethodID = "O" Then
                    cboChrgSubMethod.List.Item(1).Selected = True
                ElseIf msChrgSubMethodID = "S" Then
                    cboChrgSubMethod.List.Item(2).Selected = True
                ElseIf msChrgSubMethodID = "M" Then
                    cboChrgSubMethod.List.Item(3).Selected = True
                Else
                    cboChrgSubMethod.List.Item(4).Selected = True
                End If
            Case "Insert"
                AddValue()

            Case "Update"
                With mcTrans
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "lab_system_prefs"
                    .Columns = "system_id,charge_mode"
                    ' The filter uses the ids the form was opened with, not the current
                    ' selections, so the original row is the one rewritten with the values now in
                    ' the combos.
                    .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and system_id = " & msExtSystem & " and charge_mode = '" & Replace(msChrgSubMethodID, "'", "''") & "'"
                    .Signature = SignatureFormat.xlSignatureNTUser
                    moTrans(1) = cboExtSystem
                    moTrans(2) = cboChrgSubMethod
                End With
                iRes = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                ' A duplicate-key result only shows a message; cmdOK_Click still closes the form
                ' afterwards.
                If iRes = gcOdbc.mmErrorDupeKey Then
                    gcMisc.ShowMessageBox("Duplicate Data", vbExclamation, "")
                End If
        End Select
    End Sub
    Private Sub cboExtSystem_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExtSystem.Change
        If Not mbLoading Then mbDirty = True
    End Sub
    ''' <summary>
    ''' Both combos need a valid ListIndex, because the tags are read straight from the selected
    ''' items.
    ''' </summary>
    Private Sub AddValue()
        Dim iLoop As Integer
        Dim iRetCode As Short
        Dim lsVal1 As String
        Dim lsVal2 As String
        Dim ExistFlag As Boolean = False
        Dim IUComNew As New GalraNo.Epm.Components.Misc.MITAREXMisc

        lsVal1 = cboExtSystem.ListItems.Item(cboExtSystem.ListIndex).TagVariant.ToString
        lsVal2 = cboChrgSubMethod.ListItems.Item(cboChrgSubMethod.ListIndex).TagVariant.ToString
        ' Only the first tab field, the system id, is compared. For example, an existing row
        ' starting "12" rejects system 12 with any charge mode, clears mbDirty and sets the result
        ' to False.
        For iLoop = mclstPass.ListCount - 1 To 0 Step -1
            For x As Integer = 0 To mclstPass.ListCount - 1
                If (IUComNew.StringParse(mclstPass.List(iLoop), vbTab, 0, 0) = lsVal1) Then
                    ExistFlag = True
                    mbDirty = False
                    IUComNew.ShowMessageBox("Duplicate entries are not allowed!", vbExclamation, "")
                    meReturnCode = CodeListReturnCodes.ngCLReturnCodeFalse
                    Exit Sub
                End If
            Next
        Next
        If ExistFlag = False Then
            mbDirty = True
            ' Row layout is system id, an empty field, system name, mode code and mode text, with
            ' -333 passed as the item's second argument.
            mclstPass.AddItem(lsVal1 & vbTab & vbTab & cboExtSystem.CtlText & vbTab & lsVal2 & vbTab & cboChrgSubMethod.CtlText, -333)
            meReturnCode = CodeListReturnCodes.ngCLReturnCodeTrue
            With mcTrans
                .Init()
                .Trans = "INSERT"
                .Table = "lab_system_prefs"
                .VarColumns = "practice_id,system_id,charge_mode"
                .Vars(1) = gcMisc.PracticeID
                .Vars(2) = lsVal1
                .Vars(3) = lsVal2
                .Signature = SignatureFormat.xlSignatureNTUser
            End With
            iRetCode = IUComNew.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
        End If
    End Sub
    ''' <summary>
    ''' Inserts without checking mbDirty, posts a refresh of the assignment list, then empties both
    ''' combos and reruns validation with False for the next entry.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim iRet As Short
        If ValidateData(True) Then
            SQL("Insert")
            gcPlaybook.MMPostMessage(QBCalls.CLST_refreshAssignList, Me, Nothing, Nothing)
            cboExtSystem.SelectedIndex = -1
            cboChrgSubMethod.SelectedIndex = -1
            mbDirty = False
            iRet = CShort(ValidateData(False))
        End If
    End Sub
    Private Sub cboChrgSubMethod_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboChrgSubMethod.Change
        If Not mbLoading Then mbDirty = True
    End Sub
    ''' <summary>
    ''' Edit mode hides Next and loads the existing row. Any other mode value shows its number in a
    ''' message and leaves the caption unchanged.
    ''' </summary>
    Private Sub ProcessFormModes()
        If FormMode = FormModes.mmModeEdit Then
            Me.Text = "Modify Charge Submission Default"
            cmdNext.Visible = False
            SQL("Select")
        ElseIf FormMode = FormModes.mmModeNew Then
            Me.Text = "Add Charge Submission Default"
        Else
            gcMisc.ShowMessageBox("This screen has received incorrect parameters!  Mode = " & FormMode, vbExclamation, "")
        End If
    End Sub
End Class
