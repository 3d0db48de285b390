' A modal dialog for adding or editing one authorization code range (a from code and an optional
' thru code) for either ICD or CPT4 codes, with a unit count and rendering provider in units mode.
' The caller sets the properties, at least CodeType, then calls Go. Go checks the code type,
' chooses new or modify mode from whether FromCode is empty, and shows the dialog. Load copies the
' properties into the controls, and edits set the dirty flag. OK validates the entries, writes
' them back into the properties through MMUpdateCodes and sets Action, which the caller reads
' after ShowDialog returns.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings

Friend Class frmAMCodeRange
    Inherits NGEPMBaseForm


#Region "Member Variables"
    ''' <summary>
    ''' Result code the caller reads through Action: 3006 is set on load, on cancel and when the
    ''' user declines to save, and 3011 only after a successful save.
    ''' </summary>
    Private msAction As String = String.Empty
    ''' <summary>
    ''' An empty value when Go runs selects new mode. Otherwise it holds the range start, and
    ''' MMUpdateCodes overwrites it from the text box on save.
    ''' </summary>
    Private msFromCode As String = String.Empty
    Private msThruCode As String = String.Empty
    ''' <summary>
    ''' Unit count kept as text. MMUpdateCodes fills it only in units mode and sets it to Nothing
    ''' otherwise.
    ''' </summary>
    Private msNoUnits As String = String.Empty
    ''' <summary>
    ''' Provider id. At load it is looked up only when it is exactly 36 characters long, and
    ''' RecalcNbrUnitsLeft passes this stored value rather than the current combo selection.
    ''' </summary>
    Private msRenderingID As String = String.Empty
    Private msRenderingName As String = String.Empty
    ''' <summary>
    ''' Compared against mmEncounterMode and mmUnitsMode. Go uses it to decide unit-control
    ''' visibility, and MMUpdateCodes uses it to decide whether units are saved.
    ''' </summary>
    Private miAuthMode As Short
    Private miUnitsLeft As Short
    ''' <summary>
    ''' Only passed to GetNbrUnitsUsed. It is cleared when the form closes.
    ''' </summary>
    Private msAuthCode As String = String.Empty
    ''' <summary>
    ''' Holds mmNew or mmModify, set by Go and reset to 0 on close. Load and RecalcNbrUnitsLeft both
    ''' branch on it.
    ''' </summary>
    Private myMode As Byte
    ''' <summary>
    ''' Must be 1 or 2 from CodeTypeConstants, or ValidParms rejects the call. FormClosed resets it
    ''' to 0, so it must be set again before each Go on a reused instance.
    ''' </summary>
    Private myCodeType As Byte
    ''' <summary>
    ''' Set by every text and combo change handler, and cleared at the end of Load so that filling
    ''' the controls does not count as a user edit.
    ''' </summary>
    Private mbDirty As Boolean
    ''' <summary>
    ''' Makes the Activated handler move focus to the from-code box only once per load.
    ''' </summary>
    Private mbVB5Kludge As Boolean
    Private msAuthCodeID As String
    Public Enum CodeTypeConstants
        mmICD9 = 1
        mmCPT4 = 2
    End Enum
    ''' <summary>
    ''' These share numeric values with mmSQLInit and mmEncounterMode but are compared only against
    ''' myMode, so the overlap does not matter.
    ''' </summary>
    Private Const mmNew As Short = 1
    Private Const mmModify As Short = 2
    Private Const mmSQLInit As Short = 1
    Private Const mmEncounterMode As Short = 1
    Private Const mmUnitsMode As Short = 2
#End Region

#Region "Properties"
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property
#End Region

#Region "New()"
    Public Sub New(ByVal oMisc As MITAREXMisc, _
                   ByVal oODBC As NGEPMCDB, _
                   ByVal oPlaybook As MITAREXPlayBook, _
                   ByVal oEventSettings As MITAREXEventSettings)
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
    End Sub
#End Region 'New()

#Region "Go()"
    ''' <summary>
    ''' Shows nothing when ValidParms fails. Otherwise it sets the mode and control visibility
    ''' before ShowDialog, because Load reads myMode.
    ''' </summary>
    Public Sub Go()
        If ValidParms() Then
            If msFromCode = vbNullString Then
                myMode = mmNew
            Else
                myMode = mmModify
            End If

            ' The unit, units-left and rendering controls are shown only when AuthMode is not
            ' encounter mode and the code type is CPT4.
            If AuthMode = mmEncounterMode Or _
               CodeType = frmAMCodeRange.CodeTypeConstants.mmICD9 Then
                txtNoOfUnits.Visible = False
                cboRendering.Visible = False
                txtUnitsLeft.Visible = False
                lblNbrUnits.Visible = False
                lblRendering.Visible = False
                lblUnitsLeft.Visible = False
            Else
                txtNoOfUnits.Visible = True
                cboRendering.Visible = True
                txtUnitsLeft.Visible = True
                lblNbrUnits.Visible = True
                lblRendering.Visible = True
                lblUnitsLeft.Visible = True
            End If
            ' Blocks until the form closes, so Action and the code properties hold their final
            ' values when Go returns.
            Me.ShowDialog()
        End If
    End Sub
#End Region  'Go()

#Region "FromCode()"
    Public Property FromCode() As String
        Get
            FromCode = msFromCode
        End Get
        Set(ByVal Value As String)
            msFromCode = Value
        End Set
    End Property
#End Region 'FromCode()

#Region "ThruCode()"
    Public Property ThruCode() As String
        Get
            ThruCode = msThruCode
        End Get
        Set(ByVal Value As String)
            msThruCode = Value
        End Set
    End Property
#End Region 'ThruCode()

#Region "CodeType()"
    Public Property CodeType() As Byte
        Get
            CodeType = myCodeType
        End Get
        Set(ByVal Value As Byte)
            myCodeType = Value
        End Set
    End Property
#End Region 'CodeType()

#Region "NoOfUnits()"
    Public Property NoOfUnits() As String
        Get
            NoOfUnits = msNoUnits
        End Get
        Set(ByVal Value As String)
            msNoUnits = Value
        End Set
    End Property
#End Region 'NoOfUnits()

#Region "AuthCode()"
    ''' <summary>
    ''' Write-only; the form reads it only when computing units used in modify mode.
    ''' </summary>
    Public WriteOnly Property AuthCode() As String
        Set(ByVal Value As String)
            msAuthCode = Value
        End Set
     End Property
#End Region 'AuthCode()

#Region "RenderingID()"
    Public Property RenderingID() As String
        Get
            RenderingID = msRenderingID
        End Get
        Set(ByVal Value As String)
            msRenderingID = Value
        End Set
    End Property
#End Region 'RenderingID()

#Region "RenderingName()"
    Public Property RenderingName() As String
        Get
            RenderingName = msRenderingName
        End Get
        Set(ByVal Value As String)
            msRenderingName = Value
        End Set
    End Property
#End Region 'RenderingName()

#Region "AuthMode()"
    Public Property AuthMode() As Short
        Get
            AuthMode = miAuthMode
        End Get
        Set(ByVal Value As Short)
            miAuthMode = Value
        End Set
    End Property
#End Region 'AuthMode()

#Region "UnitsLeft()"
    Public Property UnitsLeft() As Short
        Get
            UnitsLeft = miUnitsLeft
        End Get
        Set(ByVal Value As Short)
            miUnitsLeft = Value
        End Set
    End Property
#End Region 'UnitsLeft()

#Region "Action()"
    Public ReadOnly Property Action() As String

        Get
            Action = msAction
        End Get
    End Property
#End Region 'Action()

#Region "ValidParms()"
    ''' <summary>
    ''' Accepts exactly the two CodeTypeConstants values. Any other value, including the 0 left
    ''' after a previous close, shows a warning and returns False.
    ''' </summary>
    Private Function ValidParms() As Boolean
        Dim bFlag As Boolean
        bFlag = True
        Select Case myCodeType
            Case frmAMCodeRange.CodeTypeConstants.mmICD9, _
                 frmAMCodeRange.CodeTypeConstants.mmCPT4
            Case Else
                bFlag = False
        End Select

        If Not bFlag Then
            mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
        End If
        Return bFlag
    End Function
#End Region 'ValidParms()

#Region "AuthCodeID()"
    Public Property AuthCodeID() As String
        Get
            AuthCodeID = msAuthCodeID
        End Get
        Set(ByVal Value As String)
            msAuthCodeID = Value
        End Set
    End Property
#End Region 'AuthCodeID()

#Region "cboRendering_Change()"
    ''' <summary>
    ''' Change, CloseUp and Leave all route through the click handler, so every way of altering the
    ''' combo reports to event settings and marks the form dirty.
    ''' </summary>
    Private Sub cboRendering_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.Change
        Call cboRendering_ClickEvent(cboRendering, New System.EventArgs())
    End Sub
#End Region 'cboRendering_Change()

#Region "cboRendering_ClickEvent()"
    Private Sub cboRendering_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.ClickEvent
        mcEventSettings.UseObject(cboRendering, EventAction.ngEAClickCombo)
        mbDirty = True
    End Sub
#End Region 'cboRendering_ClickEvent()

#Region "cboRendering_CloseUp()"
    Private Sub cboRendering_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.CloseUp
        Call cboRendering_ClickEvent(cboRendering, New System.EventArgs())
    End Sub
#End Region 'cboRendering_CloseUp()

#Region "cboRendering_KeyDown()"
    ''' <summary>
    ''' A down-arrow press is reported as its own event action and does not mark the form dirty.
    ''' </summary>
    Private Sub cboRendering_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboRendering.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboRendering, EventAction.ngEADownArrowCombo)
        End If
    End Sub
#End Region 'cboRendering_KeyDown()

#Region "cboRendering_Leave()"
    ''' <summary>
    ''' Leaving the combo also refreshes the units-left display.
    ''' </summary>
    Private Sub cboRendering_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.Leave
        Call cboRendering_ClickEvent(cboRendering, New System.EventArgs())
        Call RecalcNbrUnitsLeft()
    End Sub
#End Region 'cboRendering_Leave()

#Region "cmdCancel_Click()"
    ''' <summary>
    ''' Setting the action before Close matters. FormClosing can still prompt to save if the form is
    ''' dirty, and answering No also leaves the action at 3006.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        msAction = CStr(3006)
        Me.Close()
    End Sub
#End Region 'cmdCancel_Click()

#Region "cmdLookupFromIcd_Click()"
    ''' <summary>
    ''' Runs the ICD or CPT4 search according to the code type. An empty result, as when nothing is
    ''' picked, leaves the box unchanged. A picked code is written into the box, which fires
    ''' TextChanged and marks the form dirty. Focus moves to the box only if it is visible, so its
    ''' Leave check runs when the user moves on.
    ''' </summary>
    Private Sub cmdLookupFromIcd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLookupFromIcd.Click
        Dim zCodeDot As String = String.Empty
        Dim zCodeValue As String = String.Empty
        Dim oSearchCptIcd As Search.Cpt4Icd9.MITAREXSearchCPTICD = New Search.Cpt4Icd9.MITAREXSearchCPTICD(mcMisc, mcODBC, mcPlaybook)
        Select Case myCodeType
            Case frmAMCodeRange.CodeTypeConstants.mmICD9
                zCodeValue = oSearchCptIcd.GetICD9Code(zCodeDot)
            Case frmAMCodeRange.CodeTypeConstants.mmCPT4
                zCodeValue = oSearchCptIcd.GetCPT4Code(zCodeDot)
        End Select

        If Not zCodeValue = vbNullString Then
            txtCodeFromIcd.Text = zCodeValue
            If txtCodeFromIcd.Visible = True Then
                txtCodeFromIcd.Focus()
            End If
        End If
        oSearchCptIcd = Nothing
    End Sub
#End Region 'cmdLookupFromIcd_Click()

#Region "cmdLookupThruIcd_Click()"
    ''' <summary>
    ''' Same flow as the from-code lookup, but it fills the thru-code box.
    ''' </summary>
    Private Sub cmdLookupThruIcd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLookupThruIcd.Click
        Dim zCodeDot As String = String.Empty
        Dim zCodeValue As String = String.Empty
        Dim oSearchCptIcd As Search.Cpt4Icd9.MITAREXSearchCPTICD = New Search.Cpt4Icd9.MITAREXSearchCPTICD(mcMisc, mcODBC, mcPlaybook)
        Select Case myCodeType
            Case frmAMCodeRange.CodeTypeConstants.mmICD9
                zCodeValue = oSearchCptIcd.GetICD9Code(zCodeDot)
            Case frmAMCodeRange.CodeTypeConstants.mmCPT4
                zCodeValue = oSearchCptIcd.GetCPT4Code(zCodeDot)
        End Select

        If Not zCodeValue = vbNullString Then
            txtCodeThruIcd.Text = zCodeValue
            If txtCodeThruIcd.Visible = True Then
                txtCodeThruIcd.Focus()
            End If
        End If
        oSearchCptIcd = Nothing
    End Sub
#End Region 'cmdLookupThruIcd_Click()

#Region "cmdOK_Click()"
    ''' <summary>
    ''' When validation passes but nothing changed, this behaves as Cancel. Otherwise it copies the
    ''' entries into the properties, sets 3011, and clears the dirty flag before Close, so
    ''' FormClosing does not prompt again.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If Me.ValidateData(True) Then
            If Not mbDirty Then
                Call cmdCancel_Click(cmdCancel, New System.EventArgs())
            Else
                MMUpdateCodes()
                msAction = CStr(3011)
                mbDirty = False
                Me.Close()
            End If
        End If
    End Sub
#End Region 'cmdOK_Click()

#Region "frmAMCodeRange_Activated()"
    ''' <summary>
    ''' On Error Resume Next lets this handler continue past errors such as ActiveForm or
    ''' ActiveControl being Nothing. It acts only while this form is the active form. Once focus has
    ''' been moved, the flag stops later activations, such as returning from a lookup dialog, from
    ''' pulling focus back.
    ''' </summary>
    Private Sub frmAMCodeRange_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        On Error Resume Next
        If mbVB5Kludge = False Then
            ' Only do this when screen actually Is visible

            If System.Windows.Forms.Form.ActiveForm.Handle.ToInt32 <> Me.Handle.ToInt32 Then Exit Sub

            If Me.ActiveControl.Name <> "txtCode" Then
                Me.txtCodeFromIcd.Focus()
                mbVB5Kludge = True
            End If
        End If
        On Error GoTo 0
    End Sub
#End Region 'frmAMCodeRange_Activated()

#Region "frmAMCodeRange_Load()"
    ''' <summary>
    ''' Order matters here. MMFormUseObjects sets the units range to 1 to 99 and defaults it to 1,
    ''' MMFormatForm sets the labels by code type, and SQL passes the code boxes to DBSetMaxLengths.
    ''' All of this happens before the boxes are filled.
    ''' </summary>
    Private Sub frmAMCodeRange_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Me.SetTabOrder()
        Me.MMFormUseObjects()
        Me.MMFormatForm()
        Call SQL(mmSQLInit)

        If myMode = mmModify Then
            txtCodeFromIcd.Text = msFromCode
            ' A range whose thru code equals its from code is shown with the thru box blank. For
            ' example, from A and thru A show only A in the from box.
            If msThruCode <> msFromCode Then
                txtCodeThruIcd.Text = msThruCode
            End If
            txtNoOfUnits.Text = msNoUnits
            ' ShowZero is set before writing "0" so that a zero count is displayed and not shown
            ' as blank.
            If miUnitsLeft = 0 Then
                txtUnitsLeft.ShowZero = True
                txtUnitsLeft.Text = "0"
            Else
                txtUnitsLeft.Text = CStr(miUnitsLeft)
            End If
            ' The provider description is fetched by id from the provider master and trimmed into
            ' the combo text. The list selection itself is not set.
            If Not msRenderingID = vbNullString And Len(msRenderingID) = 36 Then
                cboRendering.CtlText = Trim(mcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msRenderingID, 0, Nothing))
            End If
        Else
            txtCodeFromIcd.Text = vbNullString
            txtCodeThruIcd.Text = vbNullString
            ' New mode starts the unit count at MinValue, which is 1 after MMFormUseObjects, with
            ' no provider selected.
            txtNoOfUnits.Text = CStr(txtNoOfUnits.MinValue)
            cboRendering.ListIndex = -1
        End If
        Dim iAction As Short = CShort(ValidateData(False))

        ' The TextChanged handlers fired while the controls were filled, so the flag is cleared
        ' only after all population is done.
        mbDirty = False
        mbVB5Kludge = False
        msAction = CStr(3006)
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
#End Region 'frmAMCodeRange_Load()

#Region "frmAMCodeRange_FormClosing()"
    ''' <summary>
    ''' Prompts only when the form is dirty. Cancel keeps the form open, and No closes it without
    ''' saving. Yes runs the OK handler; if its validation fails the form stays dirty, and the close
    ''' is cancelled so the user can correct the entries. The local Cancel value is written back in
    ''' Finally so every exit path applies it.
    ''' </summary>
    Private Sub frmAMCodeRange_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Try
            If mbDirty Then
                Dim iAnswer As Short = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "")
                If iAnswer = MsgBoxResult.Cancel Then
                    Cancel = True
                    Exit Sub
                End If
                If iAnswer = MsgBoxResult.No Then
                    msAction = CStr(3006)
                    Exit Sub
                Else
                    cmdOK_Click(cmdOK, New System.EventArgs())  'In OK click it sets dirty flag to false
                End If
                If mbDirty Then
                    Cancel = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try
    End Sub

#End Region

#Region "frmAMCodeRange_FormClosed()"
    ''' <summary>
    ''' Clearing the code type here means a reused instance fails ValidParms unless CodeType is set
    ''' again.
    ''' </summary>
    Private Sub frmAMCodeRange_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        myMode = 0
        myCodeType = 0
        mbDirty = False
        msAuthCode = Nothing
    End Sub
#End Region 'frmAMCodeRange_FormClosed()

#Region "SetTabOrder"
    Private Sub SetTabOrder()
        Call SetToTopTabIndex(cmdCancel)
        Call SetToTopTabIndex(cmdOK)
        Call SetToTopTabIndex(cboRendering)
        Call SetToTopTabIndex(txtNoOfUnits)
        Call SetToTopTabIndex(txtCodeThruIcd)
        Call SetToTopTabIndex(txtCodeFromIcd)
    End Sub
#End Region 'SetTabOrder

#Region "MMFormUseObjects()"
    ''' <summary>
    ''' The units-left box is read-only, has no tab stop and uses the disabled background, because
    ''' only RecalcNbrUnitsLeft and Load write to it.
    ''' </summary>
    Private Sub MMFormUseObjects()
        mcMisc.SetFormDefaults(Me, True)
        Images.MITAREXImages.SetupCommandButton(cmdCancel, "CANCELSMALL")
        Images.MITAREXImages.SetupCommandButton(cmdOK, "OKSMALL")
        Images.MITAREXImages.SetupCommandButton(cmdLookupFromIcd, "Lookup")
        Images.MITAREXImages.SetupCommandButton(cmdLookupThruIcd, "Lookup")
        With txtNoOfUnits
            .MaxValue = 99
            .MinValue = 1
            .Text = "1"
        End With

        With txtUnitsLeft
            .BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
            .ReadOnly = True
            .TabStop = False
        End With
    End Sub
#End Region 'MMFormUseObjects()

#Region "SQL()"
    ''' <summary>
    ''' Slots 1 to 3 of the argument array line up with the listed columns: from box, thru box, then
    ''' the rendering combo for the provider_id column. Slot 3 and its code list are filled only for
    ''' CPT4, and slot 0 stays empty.
    ''' </summary>
    Private Sub SQL(ByVal yAction As Byte)
        Dim aryArguments(8) As Object
        Dim iErr As Short
        Dim oTransType As New MITAREXTransType()
        Select Case yAction
            Case mmSQLInit
                With oTransType
                    .Init()
                    Select Case myCodeType
                        Case frmAMCodeRange.CodeTypeConstants.mmCPT4
                            .Table = "cpt4_code_mstr, authorizations"
                            .Columns = "cpt4_code_id, cpt4_code_id, provider_id"
                            aryArguments(3) = cboRendering
                            .CodeListFile(3) = "mfATT0"
                        Case frmAMCodeRange.CodeTypeConstants.mmICD9
                            .Table = "icd9cm_code_mstr"
                            .Columns = "icd9cm_code_id, icd9cm_code_id"
                    End Select
                    aryArguments(1) = txtCodeFromIcd
                    aryArguments(2) = txtCodeThruIcd
                End With
                iErr = mcMisc.Process(mcODBC.DBSetMaxLengths((aryArguments), oTransType))
        End Select
        oTransType = Nothing
    End Sub
#End Region 'SQL()

#Region "ValidateData()"
    ''' <summary>
    ''' Only the from code is passed to ValidateForm, paired with its label. The thru code is
    ''' optional, but when present it must not sort before the from code. The comparison is between
    ''' strings, so "99" against "100" is rejected because "9" sorts after "1", while "250" against
    ''' "30" passes.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        Dim aryItemNames(), aryItems() As Object
        Dim sCodeTypeTxt As String
        ReDim aryItemNames(0)
        ReDim aryItems(0)
        aryItems(0) = txtCodeFromIcd
        aryItemNames(0) = lblFromIcd

        If mcMisc.ValidateForm(aryItems, aryItemNames, bFlag) Then
            ValidateData = True
            If txtCodeThruIcd.Text <> vbNullString Then
                If txtCodeFromIcd.Text > txtCodeThruIcd.Text Then
                    If myCodeType = Insurance.AuthMaint.frmAMCodeRange.CodeTypeConstants.mmICD9 Then
                        sCodeTypeTxt = "ICD"
                    Else
                        sCodeTypeTxt = "CPT4"
                    End If
                    mcMisc.ShowMessageBox("The " & sCodeTypeTxt & " thru code must be greater than the originating " & sCodeTypeTxt & " code.", MsgBoxStyle.Exclamation, "")
                    ' Focus moves to the thru box only when it can take focus.
                    If txtCodeThruIcd.Visible And txtCodeThruIcd.Enabled Then
                        txtCodeThruIcd.Focus()
                    End If
                    ValidateData = False
                End If
            End If
        Else
            ValidateData = False
        End If
    End Function
#End Region 'ValidateData()

#Region "txtCodeFromIcd_TextChanged()"
    Private Sub txtCodeFromIcd_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCodeFromIcd.TextChanged
        mbDirty = True
    End Sub
#End Region ' txtCodeFromIcd_TextChanged()

#Region "txtCodeThruIcd_TextChanged()"
    Private Sub txtCodeThruIcd_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCodeThruIcd.TextChanged
        mbDirty = True
    End Sub
#End Region '   txtCodeThruIcd_TextChanged()

#Region "txtNoOfUnits_TextChanged()"
    Private Sub txtNoOfUnits_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNoOfUnits.TextChanged
        mbDirty = True
    End Sub
#End Region '   txtNoOfUnits_TextChanged()

#Region "MMFormatForm"
    ''' <summary>
    ''' Sets the caption, labels and image from the code type. The form icon is then built from
    ''' whatever image imgCode holds.
    ''' </summary>
    Private Sub MMFormatForm()
        Select Case myCodeType
            Case frmAMCodeRange.CodeTypeConstants.mmICD9
                Me.Text = "ICD-CM Code Range"
                lblFromIcd.Text = "ICD"
                lblThruIcd.Text = "Thru ICD"
                Images.MITAREXImages.SetupImage(imgCode, "DOCTORBAG")
            Case frmAMCodeRange.CodeTypeConstants.mmCPT4
                Me.Text = "CPT4 Code Range"
                lblFromIcd.Text = "CPT4"
                lblThruIcd.Text = "Thru CPT4"
                Images.MITAREXImages.SetupImage(imgCode, "NEEDLE")
            Case Else
                mcMisc.ShowMessageBox("Unexpected condition.  Invalid code type = " & Str(myCodeType), MsgBoxStyle.Critical, "")
        End Select
        Me.Icon = System.Drawing.Icon.FromHandle(CType(imgCode.Image, System.Drawing.Bitmap).GetHicon())
    End Sub
#End Region '    MMFormatForm()

#Region "MMUpdateCodes()"
    ''' <summary>
    ''' Reads the boxes into the properties that the caller inspects after Go. Units, provider and
    ''' units left are kept only in units mode.
    ''' </summary>
    Private Sub MMUpdateCodes()
        msFromCode = txtCodeFromIcd.Text
        msThruCode = txtCodeThruIcd.Text
        If miAuthMode = mmUnitsMode Then
            msNoUnits = txtNoOfUnits.Text
            ' ListIndex 0 is treated like no selection (-1), so both clear the provider id and
            ' name.
            If cboRendering.ListIndex > 0 Then
                msRenderingID = CStr(mcMisc.MMGetCurrentComboValue((cboRendering), 1, cboRendering.ListIndex))
                msRenderingName = cboRendering.CtlText
                ' Refreshes the units-left box before it is read below, so the saved count matches
                ' the current unit entry.
                Call RecalcNbrUnitsLeft()
            Else
                msRenderingID = Nothing
                msRenderingName = Nothing
            End If
            ' A blank units-left box is stored as 0.
            If Trim(txtUnitsLeft.Text) = vbNullString Then
                miUnitsLeft = 0
                txtUnitsLeft.ShowZero = True
            Else
                miUnitsLeft = CShort(txtUnitsLeft.Text)
            End If
        Else
            ' Outside units mode, all unit and provider values are cleared. The name is set to an
            ' empty string, while the id is set to Nothing.
            msNoUnits = Nothing
            miUnitsLeft = 0
            txtUnitsLeft.ShowZero = True
            msRenderingID = Nothing
            msRenderingName = String.Empty
        End If
    End Sub
#End Region '    MMUpdateCodes()

#Region "txtCodeFromIcd_Leave()"
    ''' <summary>
    ''' Blank entries are skipped. If DBGetCodeFileDesc returns exactly the typed text, the code
    ''' counts as not found: the box is cleared, which marks the form dirty, and focus returns to
    ''' it.
    ''' </summary>
    Private Sub txtCodeFromIcd_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCodeFromIcd.Leave
        Dim zCodeValue As String = String.Empty
        If txtCodeFromIcd.Text.Trim() = String.Empty Then
            Return
        End If

        Select Case myCodeType
            Case frmAMCodeRange.CodeTypeConstants.mmICD9
                zCodeValue = mcODBC.DBGetCodeFileDesc("mf_icd9cm_code_mstr,description,icd9cm_code_id", txtCodeFromIcd.Text, 0, Nothing)
            Case frmAMCodeRange.CodeTypeConstants.mmCPT4
                zCodeValue = mcODBC.DBGetCodeFileDesc("mf_cpt4_code_mstr,description,cpt4_code_id", txtCodeFromIcd.Text, 0, Nothing)
        End Select

        If zCodeValue = txtCodeFromIcd.Text Then
            mcMisc.ShowMessageBox("Code not found.", MsgBoxStyle.Information, "")
            txtCodeFromIcd.Text = ""
            If txtCodeFromIcd.Visible = True Then
                txtCodeFromIcd.Focus()
            End If
        End If
    End Sub
#End Region 'txtCodeFromIcd_Leave()

#Region "txtCodeThruIcd_Leave()"
    ''' <summary>
    ''' Applies the same not-found rule to the thru box, checked against the code master chosen by
    ''' the code type.
    ''' </summary>
    Private Sub txtCodeThruIcd_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCodeThruIcd.Leave
        Dim zCodeValue As String = String.Empty

        If txtCodeThruIcd.Text.Trim() = String.Empty Then
            Return
        End If

        Select Case myCodeType
            Case frmAMCodeRange.CodeTypeConstants.mmICD9
                zCodeValue = mcODBC.DBGetCodeFileDesc("mf_icd9cm_code_mstr,description,icd9cm_code_id", txtCodeThruIcd.Text, 0, Nothing)
            Case frmAMCodeRange.CodeTypeConstants.mmCPT4
                zCodeValue = mcODBC.DBGetCodeFileDesc("mf_cpt4_code_mstr,description,cpt4_code_id", txtCodeThruIcd.Text, 0, Nothing)
        End Select

        If zCodeValue = txtCodeThruIcd.Text Then
            mcMisc.ShowMessageBox("Code not found.", MsgBoxStyle.Information, "")
            txtCodeThruIcd.Text = ""
            If txtCodeThruIcd.Visible = True Then
                txtCodeThruIcd.Focus()
            End If
        End If
    End Sub
#End Region 'txtCodeThruIcd_Leave()

#Region "txtNoOfUnits_Leave()"
    ''' <summary>
    ''' Val gives 0 for a blank or non-numeric entry, so such input resets the count to 1 before
    ''' units left is recalculated.
    ''' </summary>
    Private Sub txtNoOfUnits_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNoOfUnits.Leave
        If Val(txtNoOfUnits.Text) = 0 Then txtNoOfUnits.Text = CInt("1")

        Call RecalcNbrUnitsLeft()
    End Sub
#End Region 'txtNoOfUnits_Leave()

#Region "txtNoOfUnits_OutOfRange()"
    ''' <summary>
    ''' Clamps the unit count to the 1 to 99 range set in MMFormUseObjects. A blank becomes 1, 150
    ''' becomes 99, and a value under 1 becomes 1.
    ''' </summary>
    Private Sub txtNoOfUnits_OutOfRange(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNoOfUnits.OutOfRange
        If txtNoOfUnits.Text.Trim() = String.Empty Then
            txtNoOfUnits.Text = CStr(txtNoOfUnits.MinValue)
        ElseIf CDbl(txtNoOfUnits.Text) > txtNoOfUnits.MaxValue Then
            txtNoOfUnits.Text = CStr(txtNoOfUnits.MaxValue)
        ElseIf CDbl(txtNoOfUnits.Text) < txtNoOfUnits.MinValue Then
            txtNoOfUnits.Text = CStr(txtNoOfUnits.MinValue)
        End If
    End Sub
#End Region 'txtNoOfUnits_OutOfRange()

#Region "RecalcNbrUnitsLeft()"
    ''' <summary>
    ''' A blank or "0" unit count blanks the units-left box. In new mode units left equals the
    ''' entered count. In modify mode it subtracts the units GetNbrUnitsUsed reports for the stored
    ''' codes, provider and auth ids, so 10 units with 4 used shows 6. A zero result is shown as "0"
    ''' through ShowZero.
    ''' </summary>
    Private Sub RecalcNbrUnitsLeft()
        Dim iUnitsLeft As Short
        If Not (Trim(txtNoOfUnits.Text) = "0") And _
           Not (Trim(txtNoOfUnits.Text) = vbNullString) Then
            If myMode = mmNew Then
                iUnitsLeft = CShort(txtNoOfUnits.Text)
            Else
                iUnitsLeft = CShort(CShort(txtNoOfUnits.Text) - GetNbrUnitsUsed(mcMisc, mcODBC, msFromCode, msThruCode, msRenderingID, CShort(txtNoOfUnits.Text), msAuthCode, "", msAuthCodeID, False, False))
            End If
            If iUnitsLeft = 0 Then
                txtUnitsLeft.ShowZero = True
                txtUnitsLeft.Text = "0"
            Else
                txtUnitsLeft.Text = CStr(iUnitsLeft)
            End If
        Else
            txtUnitsLeft.ShowZero = False
            txtUnitsLeft.Text = Nothing
        End If
    End Sub
#End Region 'RecalcNbrUnitsLeft()

End Class
