' Runs an employer maintenance dialog whose layout, loading and saving all depend on the pair of
' modes held in meMode and meMode2. Load applies form defaults, fetches data through SQL("LOAD"),
' configures the external-ID list, then lets FormatForm pick the data fetch, button set and form
' size for the mode before permissions are applied. OK validates, checks the hide list and calls
' SaveAndExit, which issues INSERT or UPDATE verbs to SQL by mode and then closes through
' OutaHere. Closing a dirty form prompts the user and reuses the OK path, and it stays open if the
' data is still dirty afterwards. The flags mbDirty, mbDupFlag and mbSecure, the IDs msEmployerID
' and msPersonID, and the zip object mcZip are shared by all of these steps.
Imports GalraNo.[Shared].Insurance
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Base

Partial Friend Class frmAMEmployer
    Inherits NGEPMBaseForm

    'list box objects

    'Modification

    'MiscAdd information

    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
        ' Saving goes ahead only when ValidateData(True) passes and HideList, given the employer
        ' name, the hide dirty flag and the hide checkbox state, returns True; otherwise nothing
        ' changes and the form stays open and dirty.
        If ValidateData(True) Then
            If gcMisc.HideList(txtEmployer.Text, mbHideDirtyFlag, chkHide.CheckState) = True Then
                'set mouse pointer to hourglass
                Cursor.Current = Cursors.WaitCursor
                ' The update status and the employer name are recorded before SaveAndExit closes
                ' the form; the No branch of the closing prompt records ngiCancelEmployer instead.
                miStatus = Misc.DBStatus.ngiUpdateEmployer
                msEmployerName = txtEmployer.Text
                ' SaveAndExit writes only when mbDirty is set, but it always ends in OutaHere,
                ' which closes the form unless mbDupFlag is set.
                SaveAndExit()
                'set mouse pointer back to default
                Cursor.Current = Cursors.Default
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows who created or changed this employer by handing a transaction describing the
    ''' employer_mstr row to the who/when component.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdWhoWhen.ClickEvent
        Dim ctTrans As New MITAREXTransType
        Dim cFW As New GalraNo.Epm.Components.WhoWhen.MITAREXWhoWhen(gcMisc, gcODBC)

        With ctTrans
            .Init()
            .Table = "employer_mstr"
            ' Single quotes in the ID are doubled so the value stays inside the SQL literal; for
            ' example, A'B becomes 'A''B'.
            .Where = "WHERE employer_id = '" & Replace(msEmployerID, "'", "''") & "'"

        End With
        ' InitPass runs on the component before its TransObject is assigned and Go is called.
        InitPass(cFW)
        With cFW
            .TransObject = ctTrans
            .Go()
        End With

        cFW = Nothing
        ctTrans = Nothing
    End Sub

    Private Sub frmAMEmployer_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        'set mouse pointer to hourglass
        Cursor.Current = Cursors.WaitCursor

        '** Set defaults, set controls / grids
        With gcMisc
            ' InitForm calls SetFormDefaults again after this first call.
            .SetFormDefaults((Me))
        End With
        SetTabOrder()

        ' mbLoading stays True from here until the end of Load, so it covers the data fetch, the
        ' list setup and FormatForm.
        mbLoading = True
        '(default to allow access)
        mbSecure = False

        ' gcInsuranceMaint is initialised only if it does not exist yet; FormatForm hides the
        ' delete, change, insurance and account buttons in the guarantor modes when it is still
        ' Nothing.
        If (gcInsuranceMaint Is Nothing) Then
            InitPass(gcInsuranceMaint)
        End If

        'assign picture boxes
        InitForm()

        ''Get data from SQL
        SQL("LOAD")

        'Setup the external ids listbox
        SetupExternal()

        ' The external list is configured before FormatForm, whose add, update and insurance modes
        ' call LoadExternal.
        FormatForm()

        InitZip()

        ''** Check Form Permissions
        CheckFormPermissions(Me, GalraNo.Epm.Components.Security.PermPosModule.ngiPPMEmp)

        ''Disable fields based on permission
        EnableNonSecureFields()

        ''Set defaults for the ADD firm screen (all empty)
        If meMode = EmployerModificationMode.ngChartGuarEmployer _
            Or meMode = EmployerModificationMode.ngEncGuarEmployer _
            Or meMode = EmployerModificationMode.ngAddEmployer Then
            ' Add and guarantor modes start dirty, so OK writes and closing prompts even if the
            ' user changes nothing; update and insurance modes start clean, including insurance
            ' mode with meMode2 set to ngAddMFEmployer.
            mbDirty = True
        Else
            mbDirty = False
        End If

        'Setup dupid check indicator
        mbHideDirtyFlag = False
        ' A set mbDupFlag stops OutaHere from clearing the dirty flag and closing, so it starts
        ' cleared for each load.
        mbDupFlag = False

        mbLoading = False
        tabEmployer.TabLayoutStyle = 1

        'set mouse pointer to default
        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Configures the six-column external-ID list, the first two columns with zero width so the
    ''' employer and external keys are stored but not shown.
    ''' </summary>
    Private Sub SetupExternal()
        mclstExternal = lstExternal
        With mclstExternal

            'set defaults
            .SetDefault(lstExternal)

            'assign objects
            .MMMisc = gcMisc
            .MMODBC = gcODBC

            'set number of columns, column widths and headers
            .Columns = 6
            .ColumnWidth(0) = 0
            .ColumnText(0) = "Employer Id"

            .ColumnWidth(1) = 0
            .ColumnText(1) = "Ext_Id"


            ' Visible column widths come from PercentX applied to the list width with 20.1, 20.1,
            ' 15 and 0.9.
            .ColumnWidth(2) = (gcEventsSettings.PercentX(.Width, 20.1))
            .ColumnText(2) = "External ID"

            .ColumnWidth(3) = (gcEventsSettings.PercentX(.Width, 20.1))
            .ColumnText(3) = "External System"


            .ColumnWidth(4) = (gcEventsSettings.PercentX(.Width, 15))
            .ColumnText(4) = "Creator"

            .ColumnWidth(5) = (gcEventsSettings.PercentX(.Width, .9))
            .ColumnText(5) = "Create Date"


            ''set column headers
            .SetHeader()

            ' AutoRespond is turned off once the columns and headers are defined.
            .AutoRespond = False


            ' Column order is customised under this form's name, after the header exists.
            .CustomReorderColumns(Me.Name)

            ''set maximum scroll area
            .RecalcHorizontalExtent()

        End With
    End Sub

    ''' <summary>
    ''' Cancel is copied from the event arguments and written back in the Finally block, so every
    ''' exit path, including Exit Sub, applies the decision.
    ''' </summary>
    Private Sub frmAMEmployer_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim iAns As Short

        Select Case UnloadMode
            ' CloseReason.None: the zip object gets QueryUnload first, then the Cancel button
            ' takes focus and pending messages are processed.
            Case System.Windows.Forms.CloseReason.None
                'Terminate object before actually unloading the form.
                Call mcZip.QueryUnload()

                If Me.cmdCancel.Visible = True Then
                    Me.cmdCancel.Focus()
                    System.Windows.Forms.Application.DoEvents()
                Else
                    'Should never get here!
                    gcMisc.ShowMessageBox("An unexpected event has occurred." & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
                End If
            Case Else
                'do nothing
        End Select

        Try
            ' The prompt appears only when the data is dirty, the employment frame is visible and
            ' mbSecure is False; ResizeForm hides fraEmpInfo for users without module view access,
            ' so for them a dirty form closes without asking.
            If mbDirty And fraEmpInfo.Visible = True And mbSecure = False Then
                iAns = gcMisc.ShowMessageBox("Do you want to save your changes?", vbQuestion Or vbYesNoCancel, "")
                'determine response
                If iAns = MsgBoxResult.Cancel Then
                    'selected cancel, do not unload
                    Cancel = True
                    ' After Cancel, focus returns to the zip control if it had it, so the user can
                    ' keep editing there.
                    If mcZip.ZipFocus Then
                        mcZip.SetFocus()
                    End If

                    Exit Sub
                ElseIf iAns = MsgBoxResult.No Then
                    'selected no
                    'don't record
                    miStatus = Misc.DBStatus.ngiCancelEmployer
                    ' No discards the changes: the cancel status is recorded and OutaHere clears
                    ' mbDirty and closes unless mbDupFlag is set.
                    OutaHere()
                Else
                    'see if zip code has focus
                    If mcZip.ZipFocus Then
                        'process for focus in case
                        'if zip code checks out - save the rest of it.
                        If mcZip.ProcessZip() Then
                            ' Yes while the zip field has focus: the zip code must be processed
                            ' successfully first; if that fails, closing is cancelled without
                            ' saving.
                            cmdOK_Click(cmdOK, New System.EventArgs())
                            ' The OK path leaves mbDirty True when validation or the hide-list
                            ' check fails, or when mbDupFlag stops OutaHere, so a still-dirty form
                            ' means the save did not finish and the form stays open.
                            If mbDirty Then
                                Cancel = True
                            End If
                        Else
                            Cancel = True
                        End If
                    Else
                        'zip code does not have focus - go ahead and save
                        cmdOK_Click(cmdOK,
                            New System.EventArgs())

                        ' A form that is still dirty after the save attempt is kept open.
                        If mbDirty Then
                            Cancel = True
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on every path, including the early Exit Sub after Cancel.
            eventArgs.Cancel = Cancel
        End Try

    End Sub


    ''' <summary>
    ''' Stacks the controls below the tab by the same rule in three branches: hide image 5 below the
    ''' tab, checkbox level with it, button row 8 below the checkbox, form bottom 50 below Cancel.
    ''' For example, a tab at top 10 with height 300 puts imgHide at 315.
    ''' </summary>
    Private Sub ResizeForm(ByRef bDisplayEmpStatus As Boolean)
        If bDisplayEmpStatus = True Then

            'Employment status frame & emp information
            'Resize form accordingly
            If gcSecurity.CheckModuleViewAccess(GalraNo.Epm.Components.Security.PermPosModule.ngiPPMEmp) = False Then
                ' No view access: the profile frame takes the employment frame's slot and the tab
                ' shrinks by the employment frame's height.
                fraProfile.Visible = True
                fraEmpInfo.Visible = False
                fraProfile.Top = fraEmpInfo.Top
                'shrink the tab
                tabEmployer.Height = tabEmployer.Height - fraEmpInfo.Height
                imgHide.Top = tabEmployer.Top + tabEmployer.Height + 5
                chkHide.Top = imgHide.Top
                cmdWhoWhen.Top = chkHide.Top + chkHide.Height + 8
                cmdChange.Top = cmdWhoWhen.Top
                cmdDelete.Top = cmdWhoWhen.Top
                cmdOK.Top = cmdWhoWhen.Top
                cmdCancel.Top = cmdWhoWhen.Top
                cmdIns.Top = cmdWhoWhen.Top
                cmdAccount.Top = cmdWhoWhen.Top
                Me.Height = cmdCancel.Top + cmdCancel.Height + 50
            Else
                ' With view access the controls keep their positions and only the height is fixed;
                ' at the usual 15 twips per pixel, 7995 twips is 533 pixels.
                Me.Height = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(7995) 'resize form to display the emp info on the main screen
            End If
        Else
            'Employment status frame & employment information not visible
            'Resize form accordingly
            If gcSecurity.CheckModuleViewAccess(GalraNo.Epm.Components.Security.PermPosModule.ngiPPMEmp) = False Then
                ' No view access: both frames are hidden and the tab ends 8 below the employer
                ' text box plus vseGeneral's top offset.
                fraProfile.Visible = False
                fraEmpInfo.Visible = False
                'shrink the tab
                tabEmployer.Height = txtEmployer.Top + txtEmployer.Height + vseGeneral.Top + 8
                imgHide.Top = tabEmployer.Top + tabEmployer.Height + 5
                chkHide.Top = imgHide.Top
                cmdWhoWhen.Top = chkHide.Top + chkHide.Height + 8
                cmdChange.Top = cmdWhoWhen.Top
                cmdDelete.Top = cmdWhoWhen.Top
                cmdOK.Top = cmdWhoWhen.Top
                cmdCancel.Top = cmdWhoWhen.Top
                cmdIns.Top = cmdWhoWhen.Top
                cmdAccount.Top = cmdWhoWhen.Top
                Me.Height = cmdCancel.Top + cmdCancel.Height + 50
            Else
                ' With view access only the profile frame is hidden and the tab shrinks by its
                ' height.
                fraProfile.Visible = False
                'shrink the tab
                tabEmployer.Height = tabEmployer.Height - fraProfile.Height
                imgHide.Top = tabEmployer.Top + tabEmployer.Height + 5
                chkHide.Top = imgHide.Top
                cmdWhoWhen.Top = chkHide.Top + chkHide.Height + 8
                cmdChange.Top = cmdWhoWhen.Top
                cmdDelete.Top = cmdWhoWhen.Top
                cmdOK.Top = cmdWhoWhen.Top
                cmdCancel.Top = cmdWhoWhen.Top
                cmdIns.Top = cmdWhoWhen.Top
                cmdAccount.Top = cmdWhoWhen.Top
                Me.Height = cmdCancel.Top + cmdCancel.Height + 50
            End If
        End If
    End Sub

    ''' <summary>
    ''' For each mode, decides whether to fetch data and load the external list, sets the size
    ''' through ResizeForm and shows, places and enables the command buttons; an unknown mode only
    ''' shows a message.
    ''' </summary>
    Private Sub FormatForm()
        Dim iAns As Short

        Select Case meMode
            Case EmployerModificationMode.ngChartGuarEmployer, EmployerModificationMode.ngEncGuarEmployer
                ' A new multi-form employer has no stored row yet, so the SELECT is skipped in
                ' that case.
                If meMode2 <> EmployerModificationMode.ngAddMFEmployer Then SQL("SELECT") 'Get data from SQL

                'make form a fixed size and set PPM Emp to false
                Call ResizeForm(False)

                Me.Text = "Employer Maintenance"

                'If insurance enabled, and parent form is not multi-form then
                'display cmdIns else hide
                If gcInsuranceMaint Is Nothing Then
                    cmdDelete.Visible = False
                    cmdChange.Visible = False
                    cmdIns.Visible = False
                    cmdAccount.Visible = False
                ElseIf meMode2 = EmployerModificationMode.ngAddMFEmployer Then
                    cmdDelete.Visible = False
                    cmdChange.Visible = False
                    cmdIns.Visible = True
                    ' With WhoWhen hidden, cmdIns moves to the left edge, 120 twips, which is 8
                    ' pixels at 15 twips per pixel.
                    cmdIns.Left = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(120)
                    cmdAccount.Visible = False
                    cmdWhoWhen.Visible = False
                Else
                    cmdWhoWhen.Visible = True
                    cmdWhoWhen.Enabled = True
                    cmdDelete.Visible = False
                    cmdChange.Visible = True
                    cmdIns.Visible = True
                    cmdAccount.Visible = True
                    ' Buttons are chained left to right, each starting 6 pixels after the previous
                    ' one's right edge.
                    cmdIns.Left = cmdWhoWhen.Left + cmdWhoWhen.Width + 6
                End If
                cmdAccount.Left = cmdIns.Left + cmdIns.Width + 6
                cmdChange.Left = cmdAccount.Left + cmdAccount.Width + 6

                ' Insurance stays visible but is enabled only when the operation check passes.
                cmdIns.Enabled = gcSecurity.CheckOperation(CType(145, GalraNo.Epm.Components.Security.PermPosOperation))

                If meMode = EmployerModificationMode.ngEncGuarEmployer Then
                    'do not allow delete, detail
                    cmdDelete.Visible = False
                    cmdAccount.Visible = False
                    ' Encounter-guarantor mode hides the account button, so Change takes its
                    ' position.
                    Me.cmdChange.Left = cmdAccount.Left
                End If

                iAns = (ValidateData(False) = True)
                ' This decides cmdChange's visibility for both guarantor modes whatever the
                ' branches above set: hidden only when the calling form is the encounter open
                ' dialog.
                If geSourceForm = Misc.SourceCallingForm.ngReqEncOpenDialog Then
                    cmdChange.Visible = False
                Else
                    cmdChange.Visible = True
                End If

            Case EmployerModificationMode.ngAddEmployer
                If meMode2 <> EmployerModificationMode.ngAddMFEmployer Then
                    SQL("SELECT") 'Get data from SQL
                    LoadExternal()
                End If

                ' The first employer linked to a person, or any employer when no person ID is set,
                ' is pre-marked as primary.
                If FirstPersonEmployer() Then
                    chkPrimaryInd.CheckState = CheckState.Checked
                End If

                cmdIns.Visible = True
                cmdIns.Left = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(120)
                cmdIns.Enabled = gcSecurity.CheckOperation(CType(145, GalraNo.Epm.Components.Security.PermPosOperation))

                'make form a fixed size and set PPM Emp to true
                Call ResizeForm(True)

                Me.Text = "Employer Maintenance"

                cmdWhoWhen.Visible = False
                cmdWhoWhen.Enabled = False
                cmdDelete.Visible = False
                cmdChange.Visible = False
                cmdAccount.Visible = False

                iAns = ValidateData(False)

            Case EmployerModificationMode.ngUpdateEmployer

                SQL("SELECT") 'Get data from SQL


                'resize tab to show limited info
                If msPersonID = vbNullString Then
                    'set default display without price determinates
                    ResizeForm(False)
                    cmdIns.Visible = True
                    cmdIns.Left = cmdWhoWhen.Left + cmdWhoWhen.Width + 6

                    cmdAccount.Visible = True
                    cmdAccount.Left = cmdIns.Left + cmdIns.Width + 6
                Else

                    'set default display with price determinates
                    ResizeForm(True)
                    cmdIns.Visible = True
                    cmdIns.Left = cmdWhoWhen.Left + cmdWhoWhen.Width + 6
                    cmdAccount.Visible = False
                End If
                cmdIns.Enabled = gcSecurity.CheckOperation(CType(145, GalraNo.Epm.Components.Security.PermPosOperation))

                Me.Text = "Employer Maintenance"

                cmdWhoWhen.Visible = True
                cmdWhoWhen.Enabled = True

                cmdDelete.Visible = False
                cmdChange.Visible = False

                LoadExternal()

            Case EmployerModificationMode.ngInsEmployer
                If meMode2 <> EmployerModificationMode.ngAddMFEmployer Then
                    'Get data from SQL
                    SQL("SELECT")
                    LoadExternal()
                End If

                'make form a fixed size and set PPM Emp to false
                Call ResizeForm(False)

                ' Adding a new multi-form employer titles the form Add Employer and hides
                ' who/when, since no stored record exists yet.
                If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
                    Me.Text = "Add Employer"
                    cmdWhoWhen.Visible = False
                    cmdWhoWhen.Enabled = False
                    iAns = ValidateData(False)
                Else
                    Me.Text = "Employer Maintenance"
                    cmdWhoWhen.Visible = True
                    cmdWhoWhen.Enabled = True
                End If

                cmdIns.Visible = False
                cmdAccount.Visible = False
                cmdDelete.Visible = False
                cmdChange.Visible = False
            Case Else
                gcMisc.ShowMessageBox("frmAMEmployer: Invalid mode passed to format form!" & vbNewLine & gcMisc.ErrorContactMsg, vbExclamation, "")
        End Select
    End Sub

    ''' <summary>
    ''' Counts person_employers rows for msPersonID and returns True when the count is zero. It
    ''' returns False if the query fails, and True when there is no person ID.
    ''' </summary>
    Private Function FirstPersonEmployer() As Boolean
        '****************************************************************************************
        '**     *** DESCRIPTION OF FUNCTION CODE AND VARIABLES USED IN THIS FUNCTION ***
        '**
        '** This function checks to see if employer is the first employer to be added to the
        '** person record.
        '****************************************************************************************
        'summary of variables used in this function
        Dim iRows As Short              'number of rows returned
        Dim iColumns As Integer         'number of columns returned
        Dim iRowsReturned As Short      'number of rows returned
        Dim psData(0, 0) As String      'array of data returned 0 based

        FirstPersonEmployer = False

        If msPersonID <> vbNullString Then

            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Columns = "count(*)"
                .Table = "person_employers"
                .Where = "where person_id = '" & Replace(msPersonID, "'", "''") & "'"
            End With

            Select Case gcMisc.Process(gcODBC.DBLoadArray( _
                                       mcTrans, psData, iRows, iColumns))
                ' The count is read from psData(1, 1) after DBLoadArray fills the array; any other
                ' Process result leaves the function False.
                Case 0         'successful

                    If CShort(psData(1, 1)) = 0 Then
                        FirstPersonEmployer = True
                    End If

                Case Else      'unsuccessful
                    'do nothing
            End Select
        Else
            ' With no person ID, no existing links can be counted, so the employer is treated as
            ' the first.
            FirstPersonEmployer = True

        End If

    End Function

    ''' <summary>
    ''' Frees the icon handle created by GetHicon in InitForm.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    Private Sub InitForm()
        With gcMisc
            .SetFormDefaults((Me))

        End With


        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdCancel, "CANCEL")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdDelete, "DELETE")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")

        'picture
        With imgEmployer
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgEmployer, "Factory")
        End With
        With imgHide
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgHide, "GROUCHO")
        End With

        'CHECKBOX PICTURE
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdMenu, "")


        ' Icon.FromHandle does not take ownership of the handle, so a clone is kept as the form
        ' icon before the temporary icon is disposed and the handle is destroyed.
        Dim hIcon As IntPtr = DirectCast(imgEmployer.Image, Bitmap).GetHicon
        Using icoTemp As Drawing.Icon = Drawing.Icon.FromHandle(hIcon)
            Me.Icon = DirectCast(icoTemp.Clone(), Drawing.Icon)
        End Using
        DestroyIcon(hIcon)

        'Events UseObject
        With gcEventsSettings
            ' Phone fields get phone behaviour and extension fields numeric behaviour from the
            ' shared event settings.
            .UseObject(txtEmpPhone, GalraNo.Epm.Components.EventSettings.EventAction.TextBoxPhone)
            .UseObject(txtEmpPhoneExt, GalraNo.Epm.Components.EventSettings.EventAction.TextBoxNumeric)

            .UseObject(txtContactPhone, GalraNo.Epm.Components.EventSettings.EventAction.TextBoxPhone)

            .UseObject(txtContactExt, GalraNo.Epm.Components.EventSettings.EventAction.TextBoxNumeric)

            .UseObject(txtSecContactPhone, GalraNo.Epm.Components.EventSettings.EventAction.TextBoxPhone)

            .UseObject(txtSecContactExt, GalraNo.Epm.Components.EventSettings.EventAction.TextBoxNumeric)

            .UseObject(txtWorkPhone, GalraNo.Epm.Components.EventSettings.EventAction.TextBoxPhone)
            .UseObject(txtWorkPhoneExt, GalraNo.Epm.Components.EventSettings.EventAction.TextBoxNumeric)

            .UseObject(txtFax, GalraNo.Epm.Components.EventSettings.EventAction.TextBoxPhone)

        End With

        cboOccupation.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.TextList

    End Sub

    ''' <summary>
    ''' Resets the modes to undefined and releases the per-form objects; Array.Clear empties
    ''' moTrans's elements but keeps its length. If the form were loaded again without new modes,
    ''' FormatForm would reach its invalid-mode message.
    ''' </summary>
    Private Sub frmAMEmployer_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        meMode = EmployerModificationMode.ngUndefined
        meMode2 = EmployerModificationMode.ngUndefined

        mcZip = Nothing
        mcTrans = Nothing
        System.Array.Clear(moTrans, 0, moTrans.Length)
        macTransTS = Nothing

        msPersonID = Nothing

    End Sub

    ''' <summary>
    ''' Clears the dirty flag so the closing handler does not prompt, then closes when bUnload is
    ''' True; a set mbDupFlag leaves the form dirty and open.
    ''' </summary>
    Private Sub OutaHere(Optional ByRef bUnload As Boolean = True)
        '****************************************************************************************
        '**     *** DESCRIPTION OF FUNCTION CODE AND VARIABLES USED IN THIS FUNCTION ***
        '**
        '** This procedure clears the dirty flag and closes the form
        '****************************************************************************************

        If mbDupFlag = False Then
            mbDirty = False
            If bUnload = True Then
                Me.Close()
            End If
        End If

        'finished

    End Sub
    ''' <summary>
    ''' Maps the mode pair to SQL verbs and person-employer link calls, writes only when mbDirty is
    ''' set, and always finishes with OutaHere.
    ''' </summary>
    Private Sub SaveAndExit()
        '****************************************************************************************
        '**     *** DESCRIPTION OF FUNCTION CODE AND VARIABLES USED IN THIS FUNCTION ***
        '**
        '** This function calls the correct update function depending on the mode.
        '****************************************************************************************

        If mbDirty = True Then

            Select Case meMode

                Case EmployerModificationMode.ngUpdateEmployer
                    SQL("UPDATE")
                    Call UpdatePersonEmployer()

                Case EmployerModificationMode.ngAddEmployer
                    '-- new - figure ID
                    If msEmployerID = vbNullString Then
                        SQL("INSERT")
                    Else
                        SQL("UPDATE")
                    End If

                    'create persons' employer record
                    If Not (mbDupFlag) Then
                        ' No person link is created when a duplicate was flagged.
                        Call InsertPersonEmployer()
                    End If

                Case EmployerModificationMode.ngChartGuarEmployer
                    'insert new
                    If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
                        SQL("INSERT")

                        'already in the system
                    ElseIf meMode2 = EmployerModificationMode.ngUpdateEmployer Or _
                        meMode2 = EmployerModificationMode.ngUndefined Then
                        ' Guarantor modes with any other meMode2 issue no SQL call but can still
                        ' post the playbook message.
                        SQL("UPDATE")
                    End If

                    'call playbook to add employer regarding guarantor change
                    If Not (gcPlaybook Is Nothing) And msEmployerID <> vbNullString Then
                        gcPlaybook.MMPostMessage(QBCalls.ngUpdateEmpGuarantors, Nothing, msEmployerID, "EMPGUARANTOR")
                    End If
                Case EmployerModificationMode.ngEncGuarEmployer
                    'insert new
                    If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
                        SQL("INSERT")

                        'already in the system
                    ElseIf meMode2 = EmployerModificationMode.ngUpdateEmployer Or _
                        meMode2 = EmployerModificationMode.ngUndefined Then
                        SQL("UPDATE")
                    End If

                    'call playbook to add employer regarding guarantor change
                    If Not (gcPlaybook Is Nothing) And msEmployerID <> vbNullString Then
                        gcPlaybook.MMPostMessage(QBCalls.ngUpdateEmpGuarantors, Nothing, msEmployerID, "EMPENCGUARANTOR")
                    End If
                Case EmployerModificationMode.ngInsEmployer
                    ' Insurance mode adds both the employer and the person link for a new
                    ' multi-form employer, and otherwise updates both.
                    If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
                        SQL("INSERT")
                        InsertPersonEmployer()

                    Else
                        SQL("UPDATE")
                        UpdatePersonEmployer()
                    End If

                Case Else
                    gcMisc.ShowMessageBox("Invalid mode - SaveAndExit routine!", vbCritical, "")
            End Select


        End If
        ' Called even when nothing was dirty, so OK closes the form without writing.
        OutaHere()

    End Sub


End Class
