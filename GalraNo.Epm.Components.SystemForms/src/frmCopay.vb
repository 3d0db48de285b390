' Dialog for creating, showing, changing and deleting a co-pay record: a description, an amount,
' an allow-override flag and a set of specialties. It works at the payer level (payer_copay
' tables) or at the person-payer level (person_payer_copay tables). The caller sets Mode, the ID
' properties and CreateDate, then calls one of the Open/New functions, which shows the form
' modally and returns miReturn. On load, InitData checks the IDs for the mode and calls SQL with
' "LOAD ..." and then "OPEN ..." activities. OK and Delete call SQL with write activities, and SQL
' reports failures through mbSqlFailed. The dirty flags set by the control handlers decide what OK
' writes.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Base

Friend Class frmCopay
	Inherits NGEPMBaseForm

    ''' <summary>
    ''' Chooses which tables, captions, images and SQL activities every handler uses; set through
    ''' the Mode property before the form is shown.
    ''' </summary>
    Dim meMode As SystemFormsCoPayMode
    Dim mlHandle As Integer
    Dim msStatus As String
    Dim msPayerID As String
    Dim msPersonPayerID As String
    Dim msPayerCopayID As String
    ''' <summary>
    ''' Empty means no person-level copy exists yet; OK then inserts one (copying msPayerCopayID as
    ''' its source) instead of updating.
    ''' </summary>
    Dim msPersonPayerCopayID As String
    Dim msCreateDate As String
    Dim mbNew As Boolean
    ''' <summary>
    ''' Value handed back by the Open/New functions; it stays 0 unless a save or delete gets far
    ''' enough to set 3011.
    ''' </summary>
    Dim miReturn As Short
    Dim mbDirty As Boolean
    ''' <summary>
    ''' Set only when the specialty list is clicked; the update activities rewrite the specialty
    ''' child rows only when it is True.
    ''' </summary>
    Dim mbSpecDirtyFlag As Boolean
    Dim mbLoading As Boolean
    ''' <summary>
    ''' Set True by the error handler in SQL; cmdOk_Click clears it before writing and checks it
    ''' afterwards, because the write activities of SQL do not return a success value.
    ''' </summary>
    Dim mbSqlFailed As Boolean
    ''' <summary>
    ''' Releases the native icon handle produced by Bitmap.GetHicon in FormUseObjects.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

#Region "Form Events Procedures"

    Public Property Dirty() As Boolean
        Get
            Return mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the shared service objects in the mc* fields the rest of the form calls;
    ''' InitializeComponent must run first so the controls exist before any handler fires.
    ''' </summary>
    Public Sub New(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB, ByVal oSecurity As Components.Security.MITAREXSecurity, ByVal oPlaybook As Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As Components.EventSettings.MITAREXEventSettings)

        MyBase.New()

        InitializeComponent()

        mcMisc = oMisc
        mcODBC = oODBC
        mcSecurity = oSecurity
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings

    End Sub

    ''' <summary>
    ''' Only its emptiness matters: InitData treats Nothing or "" as a new record, which makes OK
    ''' save even when nothing was edited.
    ''' </summary>
    Public WriteOnly Property CreateDate() As String
        Set(ByVal Value As String)
            msCreateDate = (Value)
        End Set
    End Property

    Public WriteOnly Property Mode() As SystemFormsCoPayMode
        Set(ByVal Value As SystemFormsCoPayMode)
            meMode = Value
        End Set
    End Property

    Public WriteOnly Property PayerId() As String
        Set(ByVal Value As String)
            msPayerID = Value
        End Set
    End Property

    Public WriteOnly Property PersonPayerID() As String
        Set(ByVal Value As String)
            msPersonPayerID = Value
        End Set
    End Property

    Public WriteOnly Property PayerCoPayID() As String
        Set(ByVal Value As String)
            msPayerCopayID = Value
        End Set
    End Property

    Public WriteOnly Property PersonPayerCoPayID() As String
        Set(ByVal Value As String)
            msPersonPayerCopayID = Value
        End Set
    End Property


    Public ReadOnly Property Status() As String
        Get
            Status = msStatus
        End Get
    End Property

    ''' <summary>
    ''' Returns once the modal dialog closes; 3011 means a save or delete ran, otherwise miReturn
    ''' keeps its earlier value (0 on a fresh form).
    ''' </summary>
    Public Function OpenInsMaintCoPay() As Short
        Me.ShowDialog()
        OpenInsMaintCoPay = miReturn
    End Function

    ''' <summary>
    ''' Clears CreateDate so InitData marks the record as new, whatever the caller set before.
    ''' </summary>
    Public Function NewInsMaintCoPay() As Short
        msCreateDate = Nothing
        Me.ShowDialog()
        NewInsMaintCoPay = miReturn
    End Function

    Public Function OpenPayerCoPay() As Short
        Me.ShowDialog()
        OpenPayerCoPay = miReturn
    End Function

    Public Function NewPayerCoPay() As Short
        msCreateDate = Nothing
        Me.ShowDialog()
        NewPayerCoPay = miReturn
    End Function

    ''' <summary>
    ''' Also raises mbSpecDirtyFlag so an update deletes and rewrites the specialty rows instead of
    ''' leaving them alone.
    ''' </summary>
    Private Sub cboSpecialty_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSpecialty.ClickEvent
        mbDirty = True
        mbSpecDirtyFlag = True
    End Sub

    Private Sub cboSpecialty_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSpecialty.CloseUp

    End Sub

    Private Sub chkAllowOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAllowOverride.CheckStateChanged

        mbDirty = True

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click

        ' DefaultButton2 makes Cancel the default, so pressing Enter does not delete. Only the two
        ' Open modes have a delete branch; InitData disables this button in the New modes.
        If mcMisc.ShowMessageBox("Confirm delete of Co-Pay " & txtDescription.Text, MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question, "") = MsgBoxResult.Ok Then
            Select Case meMode

                Case SystemFormsCoPayMode.ngSysFormOpenInsMaintCoPay
                    SQL("DELETE INS MAINT")

                Case SystemFormsCoPayMode.ngSysFormOpenPayerCoPay
                    SQL("DELETE PAYER")

            End Select
            miReturn = 3011
            Me.Close()

        End If

    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' ValidateData(True) checks that the description is filled in; nothing is written if it
        ' fails.
        If ValidateData(True) Then

            ' An existing record with no edits closes through the Cancel path, so miReturn is not
            ' set to 3011.
            If (Not mbNew AndAlso Not mbDirty) Then
                cmdCancel_Click(cmdCancel, New System.EventArgs())
            Else
                Cursor.Current = Cursors.WaitCursor
                mbSqlFailed = False

                Select Case meMode

                    Case SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay
                        SQL("INSERT INS MAINT")

                    ' An insurance-maintenance record opened from a payer co-pay has no
                    ' person-level ID yet, so the first save inserts a person copy; later saves
                    ' update it.
                    Case SystemFormsCoPayMode.ngSysFormOpenInsMaintCoPay
                        If Len(msPersonPayerCopayID) = 0 Then
                            SQL("INSERT INS MAINT")
                        Else
                            SQL("UPDATE INS MAINT")
                        End If

                    Case SystemFormsCoPayMode.ngSysFormNewPayerCoPay
                        SQL("INSERT PAYER")

                    Case SystemFormsCoPayMode.ngSysFormOpenPayerCoPay
                        SQL("UPDATE PAYER")

                End Select
                ' The form stays open with the user's edits so they can retry or cancel after the
                ' error already shown by SQL.
                If mbSqlFailed Then
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                miReturn = 3011
                mbDirty = False

                Me.Close()
                Cursor.Current = Cursors.Default

            End If

        End If

    End Sub

    ''' <summary>
    ''' Order matters: meMode must be set before Load, because FormUseObjects and InitData branch on
    ''' it. SetFormCaption runs after InitData and replaces the caption InitData set. mbDirty is
    ''' reset at the end because filling the text boxes fires their TextChanged handlers.
    ''' </summary>
    Private Sub frmCopay_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor

        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing) 'clear any old messages
        mbLoading = True
        SetTabOrder()
        mcMisc.SetFormDefaults(Me, True)
        FormUseObjects()
        InitData()
        SetFormCaption()
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing)
        mbDirty = False
        mbLoading = False
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Picks the header image for the mode and reuses that image as the window icon.
    ''' </summary>
    Private Sub FormUseObjects()

        With mcMisc

            Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
            Images.MITAREXImages.SetupCommandButton(cmdOK, "")
            Images.MITAREXImages.SetupCommandButton(cmdDelete, "")

            Select Case meMode

                Case SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay, SystemFormsCoPayMode.ngSysFormOpenInsMaintCoPay
                    Images.MITAREXImages.SetupImage(imgBCBS, "")
                    imgBCBS.Visible = True
                    imgImage.Visible = False
                    Dim hIcon As IntPtr = DirectCast(imgBCBS.Image, System.Drawing.Bitmap).GetHicon()
                    ' Cloning gives the form an icon that does not depend on hIcon, so the native
                    ' handle from GetHicon can be released on the next line.
                    Me.Icon = DirectCast(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
                    DestroyIcon(hIcon)

                Case SystemFormsCoPayMode.ngSysFormNewPayerCoPay, SystemFormsCoPayMode.ngSysFormOpenPayerCoPay
                    Images.MITAREXImages.SetupImage(imgImage, "MFPAYERS")
                    imgBCBS.Visible = False
                    imgImage.Visible = True
                    Dim hIcon As IntPtr = DirectCast(imgImage.Image, System.Drawing.Bitmap).GetHicon()
                    Me.Icon = DirectCast(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
                    DestroyIcon(hIcon)

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Checks that the IDs needed by the mode were supplied. It runs a LOAD activity to size the
    ''' fields and fill the specialty list, then an OPEN activity to fill in the stored values. LOAD
    ''' must come first because OPEN marks specialties by matching against the items already in the
    ''' list.
    ''' </summary>
    Private Sub InitData()
        Dim bStatus As Short

        ' VB string comparison treats Nothing and "" as equal, so an empty CreateDate also counts
        ' as new.
        mbNew = (msCreateDate = Nothing)

        Select Case meMode

            Case SystemFormsCoPayMode.ngSysFormOpenInsMaintCoPay
                Me.Text = "Modify Insurance Maintenance Co-Pay"
                ' A person-payer ID is required, plus at least one of the two co-pay IDs: the
                ' person copy to edit, or the payer co-pay to copy from.
                If msPersonPayerID = Nothing Or (msPersonPayerCopayID = Nothing And msPayerCopayID = Nothing) Then
                    mcMisc.ShowMessageBox("Cannot display co-pay information.  Invalid parameters were received.", MsgBoxStyle.Exclamation, "")
                    cmdOK.Enabled = False
                    cmdDelete.Enabled = False
                    Cursor.Current = Cursors.Default
                    ' Leaving here also skips the second Select, so Delete stays disabled and no
                    ' data is read.
                    Exit Sub
                End If
                SQL("LOAD INS MAINT")
                chkAllowOverride.Visible = False

            Case SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay
                Me.Text = "New Insurance Maintenance Co-Pay"
                If msPersonPayerID = Nothing Then
                    mcMisc.ShowMessageBox("Cannot create co-pay information.  Invalid parameters were received.", MsgBoxStyle.Exclamation, "")
                    cmdOK.Enabled = False
                    cmdDelete.Enabled = False
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                SQL("LOAD INS MAINT")
                chkAllowOverride.Visible = False

            Case SystemFormsCoPayMode.ngSysFormOpenPayerCoPay
                Me.Text = "Modify Insurance Maintenance Co-Pay"

                If msPayerCopayID = Nothing Then
                    mcMisc.ShowMessageBox("Cannot display co-pay information.  Invalid parameters were received.", MsgBoxStyle.Exclamation, "")
                    cmdOK.Enabled = False
                    cmdDelete.Enabled = False
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                SQL("LOAD PAYER")
                chkAllowOverride.Visible = True

            Case SystemFormsCoPayMode.ngSysFormNewPayerCoPay
                Me.Text = "New Insurance Maintenance Co-Pay"
                If msPayerID = Nothing Then
                    mcMisc.ShowMessageBox("Cannot create co-pay information.  Invalid parameters were received.", MsgBoxStyle.Exclamation, "")
                    cmdOK.Enabled = False
                    cmdDelete.Enabled = False
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                SQL("LOAD PAYER")
                chkAllowOverride.Visible = True
        End Select

        ' New records cannot be deleted; the Open modes re-enable Delete and read the stored
        ' values into the controls.
        Select Case meMode
            Case SystemFormsCoPayMode.ngSysFormNewPayerCoPay, SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay
                cmdDelete.Enabled = False

            Case SystemFormsCoPayMode.ngSysFormOpenPayerCoPay
                cmdDelete.Enabled = True
                SQL("OPEN PAYER")

            Case SystemFormsCoPayMode.ngSysFormOpenInsMaintCoPay
                cmdDelete.Enabled = True
                SQL("OPEN INS MAINT")
        End Select

        ' Run with False after loading, whereas OK passes True; the result is not used here.
        bStatus = ValidateData(False)

    End Sub

    ''' <summary>
    ''' Returns True when nothing is dirty, or when the SQL call for the mode returned True; mbDirty
    ''' is cleared only on that second path.
    ''' </summary>
    Private Function SaveChanges() As Boolean
        Dim bStatus As Boolean

        SaveChanges = False

        If mbDirty Then
            If meMode = SystemFormsCoPayMode.ngSysFormOpenPayerCoPay Then
                bStatus = SQL("INSERT")
            ElseIf meMode = SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay Then
                bStatus = SQL("UPDATE")
            End If
            If Not bStatus Then Exit Function

            mbDirty = False
        End If

        SaveChanges = True

    End Function

    ''' <summary>
    ''' Sets the keyboard order: description, amount, override, specialties, then Delete, OK and
    ''' Cancel.
    ''' </summary>
    Private Sub SetTabOrder()

        txtDescription.TabIndex = 0
        txtCoPayAmt.TabIndex = 1
        chkAllowOverride.TabIndex = 2
        cboSpecialty.TabIndex = 3
        cmdDelete.TabIndex = 4
        cmdOK.TabIndex = 5
        cmdCancel.TabIndex = 6

    End Sub

    Private Sub SetFormCaption()

        If (meMode = SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay Or meMode = SystemFormsCoPayMode.ngSysFormNewPayerCoPay) Then
            Me.Text = "Add Payer Co-Pay Information "
        Else
            Me.Text = "Modify Payer Co-Pay Information "
        End If

    End Sub

    ''' <summary>
    ''' Runs one named database activity, matched without regard to case because of UCase. The LOAD
    ''' and OPEN activities read data into the controls and return True when the last reply is -1.
    ''' The write activities build an array of statements in slots 1..n and pass them together to
    ''' DBExecManyTS, and their return stays False. Any runtime error jumps to SQLError, which sets
    ''' mbSqlFailed.
    ''' </summary>
    Public Function SQL(ByRef sActivity As String) As Boolean

        Dim iReply As Short
        Dim lRowCount As Integer
        Dim vArray() As Object
        Dim iArrayCols As Short
        Dim lCounter As Short
        Dim iRow As Short
        Dim MSSQL As New Components.Odbc.MITAREXTransType
        Dim ms() As Components.Odbc.MITAREXTransTSType
        Dim mscmp As UI.MITAREXComboEx.NGComboExItem
        Dim msarray(,) As String = Nothing
        Dim lcount2 As Short
        Dim lCounter2 As Short
        Dim nRows As Short
        Dim mlCountsel As Integer
        Dim lSelCount As Integer

        ' turn on error trapping
        On Error GoTo SQLError

        ' Parameters are passed by reference, so a literal activity name here goes into a
        ' temporary copy.
        Select Case UCase(sActivity)

            Case "LOAD PAYER"

                With MSSQL
                    .Init()
                    .Trans = "SELECT"
                    .Table = "payer_copay"
                    .Columns = "description, copay_amt "
                End With

                ' Slot 0 stays empty; controls in slots 1..n line up with the listed columns in
                ' order (description → txtDescription, copay_amt → txtCoPayAmt).
                vArray = New Object(2) {}
                vArray(1) = txtDescription
                vArray(2) = txtCoPayAmt

                iReply = mcMisc.Process(mcODBC.DBSetMaxLengths(vArray, MSSQL, Nothing))

                ' The list is cleared and switched to a multi-select check list, so each specialty
                ' is a checkbox. Column 1 of each item holds specialty_code, which the OPEN and
                ' write activities read back.
                With cboSpecialty
                    .Clear()
                    .MultiSelect = True
                    .CheckList = True
                End With
                'Load the combo with the default data
                With MSSQL
                    .Init()
                    .Trans = "SELECT"
                    .Table = "specialty_mstr"
                    .Columns = "description, specialty_code"
                    .OrderBy = "ORDER BY description"
                End With
                MSSQL.Formatcol(0) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText
                iReply = mcMisc.Process(mcODBC.DBTransMulti(cboSpecialty, MSSQL, iArrayCols, lRowCount))
                SQL = (iReply = -1)

            ' Same as LOAD PAYER except the field lengths come from person_payer_copay; the
            ' specialty list is filled from the same specialty_mstr table.
            Case "LOAD INS MAINT"
                With MSSQL
                    .Init()
                    .Trans = "SELECT"
                    .Table = "person_payer_copay"
                    .Columns = "description, copay_amt "
                End With

                vArray = New Object(2) {}
                vArray(1) = txtDescription
                vArray(2) = txtCoPayAmt

                iReply = mcMisc.Process(mcODBC.DBSetMaxLengths(vArray, MSSQL, Nothing))

                With cboSpecialty
                    .Clear()
                    .MultiSelect = True
                    .CheckList = True
                End With
                'Load the combo with the default data
                With MSSQL
                    .Init()
                    .Trans = "SELECT"
                    .Table = "specialty_mstr"
                    .Columns = "description, specialty_code"
                    .OrderBy = "ORDER BY description"
                End With
                MSSQL.Formatcol(0) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText
                iReply = mcMisc.Process(mcODBC.DBTransMulti(cboSpecialty, MSSQL, iArrayCols, lRowCount))
                SQL = (iReply = -1)

            ' If a person-level ID exists, its own row is read. Otherwise the payer co-pay it will
            ' be copied from is read. The two If blocks cannot both be true.
            Case "OPEN INS MAINT"

                'Read some data for starting values.
                With MSSQL
                    .Init()
                    .Trans = "SELECT"
                    If Len(msPersonPayerCopayID) = 0 And Len(msPayerCopayID) > 0 Then
                        .Table = "payer_copay"
                        .Where = "WHERE payer_copay_id = '" & Replace(msPayerCopayID, "'", "''") & "' "
                    End If
                    If Len(msPersonPayerCopayID) > 0 Then
                        .Table = "person_payer_copay"
                        .Where = "WHERE person_payer_copay_id = '" & Replace(msPersonPayerCopayID, "'", "''") & "' "
                    End If
                    .Columns = "description, copay_amt "
                    ' Column 1 is copay_amt; it is shown without a dollar sign so the amount box
                    ' gets a plain number.
                    .FormatCol(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatMoneyNoDollarSign
                End With
                vArray = New Object(2) {}
                vArray(1) = txtDescription
                vArray(2) = txtCoPayAmt

                iReply = mcMisc.Process(mcODBC.DBTransSingle(vArray, MSSQL, Nothing))
                SQL = (iReply = -1)

                With MSSQL
                    .Init()
                    .Trans = "SELECT"
                    If Len(msPersonPayerCopayID) = 0 And Len(msPayerCopayID) > 0 Then
                        .Table = "payer_copay_specialty"
                        .Where = "WHERE payer_copay_id = '" & Replace(msPayerCopayID, "'", "''") & "' "
                    End If
                    If Len(msPersonPayerCopayID) > 0 Then
                        .Table = "person_payer_copay_specialty"
                        .Where = "WHERE person_payer_copay_id = '" & Replace(msPersonPayerCopayID, "'", "''") & "' "
                    End If

                    .Columns = "specialty_code"
                End With

                ' Loads specialty_code values into msarray, read below as msarray(1, row) with
                ' rows counted from 1.
                iReply = mcMisc.Process(mcODBC.DBLoadArray(MSSQL, msarray, iArrayCols, lRowCount, Nothing))
                SQL = (iReply = -1)

                ' Each stored code is compared with every list item's column-1 value. For example,
                ' 2 stored codes and 10 list items give 20 comparisons, and the 2 matching items
                ' end up checked.
                If lRowCount > 0 Then
                    For lCounter = 1 To lRowCount
                        For lCounter2 = 0 To cboSpecialty.ListCount - 1
                            'If the specialty code of the current array = the specialty code of the current combo item then
                            If msarray(1, lCounter) = mcMisc.MMGetCurrentComboValue(cboSpecialty, 1, lCounter2) Then
                                'mark the current item in the combo as selected
                                cboSpecialty.ListItems(lCounter2).Selected = True
                            End If
                        Next
                    Next
                End If

            Case "OPEN PAYER"

                'Read some data for starting values.
                With MSSQL
                    .Init()
                    .Trans = "SELECT"
                    .Table = "payer_copay"
                    .Columns = "description, copay_amt, allow_override_ind "
                    ' Also filtered by payer_id, so a co-pay ID from another payer reads nothing.
                    .Where = "WHERE payer_copay_id = '" & Replace(msPayerCopayID, "'", "''") & "' and payer_id = '" & Replace(msPayerID, "'", "''") & "' "
                    .FormatCol(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatMoneyNoDollarSign
                End With
                vArray = New Object(3) {}
                vArray(1) = txtDescription
                vArray(2) = txtCoPayAmt
                ' Slot 3 receives allow_override_ind, so the override checkbox reflects the stored
                ' flag.
                vArray(3) = chkAllowOverride

                iReply = mcMisc.Process(mcODBC.DBTransSingle(vArray, MSSQL, Nothing))
                SQL = (iReply = -1)

                'Read some data for starting values.
                With MSSQL
                    .Init()
                    .Trans = "SELECT"
                    .Table = "payer_copay_specialty"
                    .Columns = "specialty_code"
                    .Where = "WHERE payer_copay_id = '" & Replace(msPayerCopayID, "'", "''") & "' "
                End With

                iReply = mcMisc.Process(mcODBC.DBLoadArray(MSSQL, msarray, iArrayCols, lRowCount, Nothing))
                SQL = (iReply = -1)

                If lRowCount > 0 Then
                    For lCounter = 1 To lRowCount
                        For lCounter2 = 0 To cboSpecialty.ListCount - 1
                            'If the specialty code of the current array = the specialty code of the current combo item then
                            If msarray(1, lCounter) = mcMisc.MMGetCurrentComboValue(cboSpecialty, 1, lCounter2) Then
                                'mark the current item in the combo as selected
                                cboSpecialty.ListItems(lCounter2).Selected = True
                            End If
                        Next
                    Next
                End If
            ' Builds one parent insert and one child insert per checked specialty. All rows share
            ' one new GUID so the specialties link to the new person_payer_copay row.
            Case "INSERT INS MAINT"

                'Determine The Number of Selected Items
                For Each mscmp In cboSpecialty.Items
                    If mscmp.Selected Then
                        mlCountsel = mlCountsel + 1
                    End If

                Next

                ' Room for the parent plus the selections; for example 3 checked gives nRows 7,
                ' slots 1..4 are filled and 5..7 stay unassigned.
                nRows = mlCountsel + 4
                Dim sGUID As String = mcODBC.CreateGUID
                ReDim ms(nRows)

                'If an Insurance is selected at the Person level the the coppays will be added to the Person level copay tables
                lCounter = 1

                ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                With ms(lCounter)
                    .Init()
                    .Sql = "INSERT into person_payer_copay (person_payer_copay_id, person_payer_id, payer_copay_id, description, copay_amt, allow_override_ind) "
                    .Sql = .Sql & " VALUES('" & sGUID.ToString() & "', '" & Replace(msPersonPayerID, "'", "''") & "',  "

                    'Insert the original payer copay id, we need to know this because we if we update the original copay we will need to upate the coopies
                    'with the same status.

                    If Len(msPayerCopayID) > 0 Then
                        ' Keeps a link to the payer co-pay this person copy came from; UPDATE
                        ' PAYER later uses that link to remove the copies.
                        .Sql = .Sql & " '" & Replace(msPayerCopayID, "'", "''") & "' , "
                    Else
                        .Sql = .Sql & " null, "
                    End If

                    ' The amount goes into the SQL unquoted, as a number. allow_override_ind is
                    ' always 'Y' for person-level rows, since the checkbox is hidden in these
                    ' modes.
                    .Sql = .Sql & " '" & mcODBC.DBCheckSingleQuotes(txtDescription.Text) & "', " & txtCoPayAmt.Value & ",'Y') "
                    .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigFull
                End With

                'The following loop will add the selected specialties.
                For iRow = 0 To cboSpecialty.ListItems.Count - 1
                    If cboSpecialty.ListItems(iRow).Selected = True Then
                        lCounter = lCounter + 1
                        ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                        With ms(lCounter)
                            .Init()
                            .Sql = "INSERT into person_payer_copay_specialty (person_payer_copay_id, specialty_code) "
                            .Sql = .Sql & " VALUES('" & sGUID.ToString() & "', '" & Replace(mcMisc.MMGetCurrentComboValue(cboSpecialty, 1, iRow) & "", "'", "''") & "') "
                            .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigFull
                            ' Stops adding rows once lCounter reaches the array's upper bound, so
                            ' ms is never indexed past nRows.
                            If lCounter = nRows Then Exit For
                        End With
                    End If
                Next
                iReply = mcMisc.Process(mcODBC.DBExecManyTS(ms, False, False))

            Case "INSERT PAYER"
                'Standard Insert for a payer with optional child records

                nRows = cboSpecialty.SelectedItems.Count + 1
                ' One GUID is used both as the new payer_copay_id and as the parent key of every
                ' specialty row below.
                Dim sGUID As String = mcODBC.CreateGUID
                ReDim ms(nRows)

                lCounter = 1

                ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                With ms(lCounter)
                    .Init()
                    .Sql = "INSERT into payer_copay(payer_copay_id, payer_id, description, copay_amt, allow_override_ind) "
                    ' The override flag is taken from the checkbox, which is visible in the payer
                    ' modes.
                    .Sql = .Sql & " VALUES('" & sGUID.ToString() & "', '" & Replace(msPayerID, "'", "''") & "', '" & mcODBC.DBCheckSingleQuotes(txtDescription.Text) & "', " & txtCoPayAmt.Value & " "
                    .Sql = .Sql & ",'" & IIf(chkAllowOverride.CheckState = CheckState.Checked, "Y", "N") & "') "
                    .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigFull
                End With

                'cycle through the list and export all selected items to the table grid
                'Always loop thru the shown "all" items so we always get the items in the proper order
                For iRow = 0 To cboSpecialty.ListItems.Count - 1
                    ' Walks the full list in display order and matches each item to a selected
                    ' item by case-insensitive text, so rows are written in list order rather than
                    ' selection order.
                    For lcount2 = 0 To cboSpecialty.SelectedItems.Count - 1
                        'If we find a matching values then add that data to the table
                        If LCase(cboSpecialty.ListItems(iRow).Text) = LCase(cboSpecialty.SelectedItems(lcount2).Text) Then
                            ' lCounter advances on every match, even when the selected text is
                            ' empty and no statement is added for it.
                            lCounter = lCounter + 1
                            If Not String.IsNullOrEmpty(cboSpecialty.SelectedItems(lcount2).Text) Then
                                ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                                With ms(lCounter)
                                    .Init()
                                    .Sql = "INSERT into payer_copay_specialty (payer_copay_id, specialty_code) "
                                    ' The specialty code is read from the list item at iRow, not
                                    ' from the selected item that matched it.
                                    .Sql = .Sql & " VALUES('" & sGUID.ToString() & "', '" & Replace(mcMisc.MMGetCurrentComboValue(cboSpecialty, 1, iRow) & "", "'", "''") & "') "
                                    .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigFull

                                End With
                                Exit For
                            End If
                        End If
                    Next
                    ' nRows is exactly the parent plus the selections, so reaching it means every
                    ' selected specialty has been matched. For example, 2 selected gives nRows 3
                    ' and the loop stops after ms(3).
                    If lCounter = nRows Then Exit For
                Next
                iReply = mcMisc.Process(mcODBC.DBExecManyTS(ms, False, False))

            Case "UPDATE INS MAINT"

                'Determine The Number of Selected Items
                For Each mscmp In cboSpecialty.Items
                    ' Counts checked items so the array can hold the parent update, the specialty
                    ' delete and one insert per item; for example 2 checked gives nRows 6 with
                    ' slots 1..4 used.
                    If mscmp.Selected Then
                        lSelCount = lSelCount + 1
                    End If
                Next

                nRows = lSelCount + 4

                ReDim ms(nRows)

                lCounter = 1
                ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                With ms(lCounter)
                    .Init()
                    .Sql = "UPDATE person_payer_copay SET description = '" & mcODBC.DBCheckSingleQuotes(txtDescription.Text) & "', " & _
                        "copay_amt = " & txtCoPayAmt.Value & " "

                    .Sql = .Sql & "WHERE person_payer_copay_id = '" & Replace(msPersonPayerCopayID, "'", "''") & "' "
                    .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigFull
                End With

                ' Specialty rows are replaced only when the list was clicked: first delete all of
                ' them, then re-insert the checked ones, so unchecked items disappear.
                If mbSpecDirtyFlag = True Then
                    lCounter = lCounter + 1
                    ' The delete is placed right after the parent update and before the inserts,
                    ' because the statements run in array order.
                    ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                    'delete all existing records first
                    ms(lCounter).Sql = "DELETE from person_payer_copay_specialty where person_payer_copay_id = '" & Replace(msPersonPayerCopayID, "'", "''") & "' "

                    'write out the selected ones
                    For iRow = 0 To cboSpecialty.ListItems.Count - 1
                        If cboSpecialty.ListItems(iRow).Selected = True Then
                            lCounter = lCounter + 1
                            ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                            With ms(lCounter)
                                .Init()
                                .Sql = "INSERT into person_payer_copay_specialty (person_payer_copay_id, specialty_code) "
                                .Sql = .Sql & " VALUES('" & Replace(msPersonPayerCopayID, "'", "''") & "', '" & Replace(mcMisc.MMGetCurrentComboValue(cboSpecialty, 1, iRow) & "", "'", "''") & "') "
                                .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigFull
                                If lCounter = nRows Then Exit For
                            End With
                        End If
                    Next
                End If
                iReply = mcMisc.Process(mcODBC.DBExecManyTS(ms, False, False))

            Case "UPDATE PAYER"

                'Determine The Number of Selected Items
                For Each mscmp In cboSpecialty.Items
                    ' Counts checked items: one update, one specialty delete, the inserts and two
                    ' deletes of person copies fit in nRows = count + 4.
                    If mscmp.Selected Then
                        mlCountsel = mlCountsel + 1
                    End If
                Next

                nRows = mlCountsel + 4
                ReDim ms(nRows)
                lCounter = 1
                ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                With ms(lCounter)
                    .Init()
                    .Sql = "UPDATE payer_copay SET description = '" & mcODBC.DBCheckSingleQuotes(txtDescription.Text) & "', " & _
                        "copay_amt = " & txtCoPayAmt.Value & " "
                    ' Payer-level updates also store the override flag, unlike the person-level
                    ' update.
                    .Sql = .Sql & ", allow_override_ind = '" & IIf(chkAllowOverride.CheckState = CheckState.Checked, "Y", "N") & "' "
                    .Sql = .Sql & "WHERE payer_copay_id = '" & Replace(msPayerCopayID, "'", "''") & "' "
                    .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigFull
                End With

                If mbSpecDirtyFlag = True Then
                    lCounter = lCounter + 1
                    ' The delete comes before the inserts so the re-inserted selection is the
                    ' complete new set.
                    ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                    'delete all existing records first
                    ms(lCounter).Sql = "DELETE from payer_copay_specialty where payer_copay_id = '" & Replace(msPayerCopayID, "'", "''") & "' "

                    'write out the selected ones
                    For iRow = 0 To cboSpecialty.ListItems.Count - 1
                        If cboSpecialty.ListItems(iRow).Selected = True Then
                            lCounter = lCounter + 1
                            ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                            With ms(lCounter)
                                .Init()
                                .Sql = "INSERT into payer_copay_specialty (payer_copay_id, specialty_code) "
                                .Sql = .Sql & " VALUES('" & Replace(msPayerCopayID, "'", "''") & "', '" & Replace(mcMisc.MMGetCurrentComboValue(cboSpecialty, 1, iRow) & "", "'", "''") & "') "
                                .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigFull
                                If lCounter = nRows Then Exit For
                            End With
                        End If
                    Next
                End If

                ' Person-level copies of this payer co-pay are removed on every payer update,
                ' whether or not specialties changed. Their specialty rows are deleted first,
                ' because they are found through the parent rows removed next.
                lCounter = lCounter + 1
                ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                ms(lCounter).Sql = "DELETE from person_payer_copay_specialty "
                ms(lCounter).Sql = ms(lCounter).Sql & " WHERE person_payer_copay_id in (select person_payer_copay_id from person_payer_copay where payer_copay_id = '" & Replace(msPayerCopayID, "'", "''") & "') "
                lCounter = lCounter + 1
                'If we change the current it is not going to be carried over to the person versions
                ms(lCounter) = New Components.Odbc.MITAREXTransTSType
                ' After this, a person copy exists only if it is created again through the
                ' insurance-maintenance insert.
                ms(lCounter).Sql = "DELETE from person_payer_copay WHERE payer_copay_id = '" & Replace(msPayerCopayID, "'", "''") & "' "

                iReply = mcMisc.Process(mcODBC.DBExecManyTS(ms, False, False))

            ' Child specialty rows are deleted before the parent row, in array order.
            Case "DELETE INS MAINT"
                ReDim ms(2)
                ms(1) = New Components.Odbc.MITAREXTransTSType
                ms(1).Sql = "DELETE from person_payer_copay_specialty  WHERE person_payer_copay_id = '" & Replace(msPersonPayerCopayID, "'", "''") & "' "
                ms(2) = New Components.Odbc.MITAREXTransTSType
                ms(2).Sql = "DELETE from person_payer_copay WHERE person_payer_copay_id = '" & Replace(msPersonPayerCopayID, "'", "''") & "' "
                iReply = mcMisc.Process(mcODBC.DBExecManyTS(ms, False, False))

            ' Deletes only the payer-level rows for this co-pay ID, child specialties first.
            Case "DELETE PAYER"
                ReDim ms(2)
                ms(1) = New Components.Odbc.MITAREXTransTSType
                ms(1).Sql = "DELETE from payer_copay_specialty  WHERE payer_copay_id = '" & Replace(msPayerCopayID, "'", "''") & "' "
                ms(2) = New Components.Odbc.MITAREXTransTSType
                ms(2).Sql = "DELETE from payer_copay WHERE payer_copay_id = '" & Replace(msPayerCopayID, "'", "''") & "' "
                iReply = mcMisc.Process(mcODBC.DBExecManyTS(ms, False, False))

        End Select

' Shared exit for success and failure: clears the local references and returns whatever SQL was
' last set to.
ExitProc:

        vArray = Nothing
        MSSQL = Nothing

        Exit Function


        ' log the error
SQLError:

        ' Flags the failure for cmdOk_Click and shows or logs it through the shared error routine,
        ' then leaves through ExitProc.
        mbSqlFailed = True
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
        GoTo ExitProc

    End Function

    ''' <summary>
    ''' Only the description is required: slot 1 pairs the text box with its label lblInfo(0), and
    ''' slot 0 is left unused. bFlag is passed through to ValidateForm; OK passes True, InitData
    ''' passes False.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        Dim vReqCtl(2) As Object
        Dim vReqLbl(2) As Object
        vReqCtl(1) = txtDescription
        vReqLbl(1) = lblInfo.Item(0)

        ValidateData = mcMisc.ValidateForm(vReqCtl, vReqLbl, bFlag)

        Erase vReqCtl
        Erase vReqLbl

    End Function

#End Region 'Form Events Procedures

#Region "Form Closing Procedures"

    Private Sub frmCopay_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' The Cancel value is read and written back unchanged, so this handler never stops the
        ' form from closing.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        eventArgs.Cancel = Cancel

    End Sub

    Private Sub frmCopay_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

    End Sub

#End Region 'Form CLosing Procedures 

#Region " Object Event Procedures "

    ''' <summary>
    ''' Resets every input control for a new entry; the text and checkbox changes fire the handlers
    ''' that set mbDirty.
    ''' </summary>
    Private Sub ClearForm()
        ' clear all of the form controls for a new entry
        txtDescription.Text = Nothing
        txtCoPayAmt.Text = Nothing
        chkAllowOverride.CheckState = CheckState.Unchecked
        Dim iCounter As Short
        For iCounter = 0 To cboSpecialty.ListItems.Count - 1
            cboSpecialty.ListItems(iCounter).Selected = False
        Next

    End Sub

    Private Sub txtCoPayAmt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoPayAmt.Leave
        txtCoPayAmt.SelectionStart = 0
        txtCoPayAmt.SelectionLength = 0
    End Sub


    ''' <summary>
    ''' Any amount change, including the one made while loading, marks the form dirty; frmCopay_Load
    ''' resets the flag at the end.
    ''' </summary>
    Private Sub txtCoPayAmt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoPayAmt.TextChanged

        mbDirty = True

    End Sub

    Private Sub txtCoPayAmt_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoPayAmt.Enter

        ' Selects the whole raw value on entry, so typing replaces the amount; the Leave handler
        ' removes the selection.
        txtCoPayAmt.SelectionStart = 0
        txtCoPayAmt.SelectionLength = Len(txtCoPayAmt.RawData)

    End Sub

    Private Sub txtDescription_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDescription.TextChanged
        ' The first character is capitalized as the user types, and the form is marked dirty so OK
        ' saves the change.
        mcEventSettings.CapitalizeFirstCharacter(txtDescription)
        mbDirty = True

    End Sub


#End Region

End Class
