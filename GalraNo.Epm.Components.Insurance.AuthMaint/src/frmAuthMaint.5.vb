' Maintains an authorization or referral record on a form: it validates the entered values, copies
' an edited code onto related encounter_payer and charges rows, and handles the CPT4 and ICD9
' lists, the mode option buttons, the text fields and a seven-row detail spread. Edits to text
' fields, spread cells and checkbox pictures set mbDirty. The Units and Encounter option handlers
' set mMode, lock or unlock the encounter count and provider controls, and call ResizeColumns to
' fit the CPT4 columns to the mode. ValidateData chains several checks, and any failing check
' makes it return False.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Base

Partial Friend Class frmAuthMaint
    Inherits NGEPMBaseForm

#Region "Upgrade Support "
#End Region

	'Form Constants and Variables for Validation Function
	
	Public Enum enumAuthMode
		Encounter = 0
		Units = 1
	End Enum

#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

    ''' <summary>
    ''' Writes txtAuthCode.Text into the matching encounter_payer row and charges rows for the
    ''' current practice and person. With mbReferralFlag set, both WHERE clauses match on msAuthKey
    ''' and the referral columns. Otherwise they match on the sAuthKey argument and the auth-code
    ''' columns. Each update goes through DBTransSingle, the SQL it leaves on lTrans.Sql is
    ''' collected, and the collected statements are then passed together to DBExecManyTS.
    ''' </summary>
    Private Sub UpdateEncPayerChgWithAuthCode(ByVal sAuthKey As String)
        Dim RetCode As Short
        Dim lTrans As New MITAREXTransType
        Dim lTransTS() As MITAREXTransTSType
        Dim lArgs() As Object = Nothing

        ' Any runtime error jumps to the handler, which reports it through MMErrorMsg and then
        ' leaves through the exit label, so the DBExecManyTS batch is skipped once an error
        ' occurs.
        On Error GoTo UpdEncPayerChgWithAuthCodeErr
        lTrans.Trans = "update"
        lTrans.Table = "encounter_payer"

        If mbReferralFlag Then
            lTrans.VarColumns = "referral_nbr"
            ' Every value has its single quotes doubled so it stays inside its SQL string literal;
            ' for example O'Neil becomes O''Neil.
            lTrans.Where = "WHERE referral_id = '" & Replace(msAuthKey, "'", "''") & "' AND practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND person_id = '" & Replace(msPersonID, "'", "''") & "' " & " AND person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "'"
        Else
            lTrans.VarColumns = "precert_nbr"
            lTrans.Where = "WHERE auth_code_id = '" & Replace(sAuthKey, "'", "''") & "' AND practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND person_id = '" & Replace(msPersonID, "'", "''") & "' " & " AND person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "'"
        End If
        ' Vars(1) carries the new code text for the one column named in VarColumns; the same text
        ' is used for both tables.
        lTrans.Vars(1) = txtAuthCode.Text
        lTrans.Signature = SignatureFormat.NoSignature
        ' The SQL copied just below is read from lTrans.Sql after this call, so this call must
        ' come before the copy.
        RetCode = mcMisc.Process(mcODBC.DBTransSingle(lArgs, lTrans, Nothing))

        'Retrieve the last sql statement (this will be updated every DBTransSingle call
        'so in this case, the last statement is the charges that depends upon our update above
        ReDim lTransTS(1)
        ' After ReDim lTransTS(1) the upper bound is 1, so this grows the array to 2 and stores
        ' the encounter_payer statement at index 2; the charges statement lands at index 3, and
        ' indexes 0 and 1 stay unset.
        ReDim Preserve lTransTS(UBound(lTransTS) + 1)
        lTransTS(UBound(lTransTS)) = New MITAREXTransTSType
        lTransTS(UBound(lTransTS)).Sql = lTrans.Sql
        lTransTS(UBound(lTransTS)).Signature = SignatureFormat.NoSignature

        ' The same lTrans object is reused, so every field the charges update depends on is
        ' assigned again before the second DBTransSingle call.
        lTrans.Trans = "update"
        lTrans.Table = "charges"

        If mbReferralFlag Then
            lTrans.VarColumns = "cob1_ref_code"
            ' Unlike the encounter_payer clause, this one has no person_payer_id test, so it
            ' matches every charge of this person and practice that carries the code id.
            lTrans.Where = "WHERE cob1_ref_code_id = '" & Replace(msAuthKey, "'", "''") & "' AND practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND person_id = '" & Replace(msPersonID, "'", "''") & "'"
        Else
            lTrans.VarColumns = "cob1_auth_code"
            lTrans.Where = "WHERE cob1_auth_code_id = '" & Replace(sAuthKey, "'", "''") & "' AND practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND person_id = '" & Replace(msPersonID, "'", "''") & "'"
        End If

        lTrans.Vars(1) = txtAuthCode.Text
        lTrans.Signature = SignatureFormat.NoSignature
        RetCode = mcMisc.Process(mcODBC.DBTransSingle(lArgs, lTrans, Nothing))

        'Store this sql statement.
        ReDim Preserve lTransTS(UBound(lTransTS) + 1)
        lTransTS(UBound(lTransTS)) = New MITAREXTransTSType
        lTransTS(UBound(lTransTS)).Sql = lTrans.Sql
        lTransTS(UBound(lTransTS)).Signature = SignatureFormat.NoSignature

        'Do the entire batch of UPDATE SQL statements in a transaction.
        RetCode = mcMisc.Process(mcODBC.DBExecManyTS(lTransTS, False, False))

' Reached both after a normal run and after the error handler; the local transaction objects are
' released here.
UpdEncPayerChgWithAuthCodeExit:
        lArgs = Nothing
        lTrans = Nothing
        Exit Sub

UpdEncPayerChgWithAuthCodeErr:
        mcMisc.MMErrorMsg(Err, "frmAuthMaint", "UpdateEncPayerChgWithAuthCode")
        GoTo UpdEncPayerChgWithAuthCodeExit
    End Sub
    ''' <summary>
    ''' Returns True only when ValidateForm accepts the code and both date controls, the expiration
    ''' date is not earlier than the effective date, no duplicate code is found, and Units mode has
    ''' at least one CPT4 line. Each failed check shows its own message, and later checks are
    ''' skipped once the result is False. bFlag is passed through to ValidateForm by reference.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        Dim lValidateData() As Object
        Dim lLabels() As Object

        ' Both arrays get four slots (0 to 3); only 0 to 2 are filled, and each control is paired
        ' with the label at the same index.
        ReDim lValidateData(3)
        ReDim lLabels(3)
        lValidateData(0) = txtAuthCode
        lLabels(0) = lblAuthorizationCode
        lValidateData(1) = txtEffDate
        lLabels(1) = lblEffectiveDate
        lValidateData(2) = txtExpDate
        lLabels(2) = lblExpirationDate

        If mcMisc.ValidateForm(lValidateData, lLabels, bFlag) Then
            ValidateData = True
            ' The difference is counted in days from the effective date to the expiration date. An
            ' effective date of 03/10 with an expiration of 03/09 gives -1 and is rejected, while
            ' equal dates give 0 and pass.
            If DateDiff(Microsoft.VisualBasic.DateInterval.Day, CDate(txtEffDate.CtlText), CDate(txtExpDate.CtlText)) < 0 Then
                mcMisc.ShowMessageBox("Expiration date must be greater than the effective date.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
                If txtExpDate.Visible And txtExpDate.CtlEnabled Then txtExpDate.Focus()
                ValidateData = False
            End If

            ' And binds tighter than AndAlso, so the duplicate lookup in MMAuthNbrCheck runs only
            ' when the earlier checks passed and the form is visible.
            If ValidateData And Me.Visible AndAlso MMAuthNbrCheck() Then
                If Not ReferralFlag Then
                    ' The words "and provider" are added only when a provider entry past index 0
                    ' is selected. Otherwise IIf yields Nothing, which joins as an empty string.
                    mcMisc.ShowMessageBox("Duplicate authorization code, " & txtAuthCode.Text & ", exists for this date range " & IIf(cboProvider.ListIndex > 0, "and provider", Nothing) & ".", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
                Else
                    mcMisc.ShowMessageBox("Duplicate referral code, " & txtAuthCode.Text & ", exists for this date range " & IIf(cboProvider.ListIndex > 0, "and provider", Nothing) & ".", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
                End If
                ValidateData = False
            End If
        Else
            ValidateData = False
        End If
        ' Units mode counts usage per CPT4 line, so saving in that mode is refused while the CPT4
        ' list is empty.
        If ValidateData And optUnitsMode.Checked And lstCPT4.ListCount = 0 Then
            If Not ReferralFlag Then
                mcMisc.ShowMessageBox("In order to save an Authorization in Units Mode, at least one CPT4 code must be selected.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            Else
                mcMisc.ShowMessageBox("In order to save an Referral in Units Mode, at least one CPT4 code must be selected.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            End If
            ValidateData = False
        End If
        Array.Clear(lLabels, 0, lLabels.Length)
        Array.Clear(lValidateData, 0, lValidateData.Length)

    End Function
    ''' <summary>
    ''' A user resize can widen the first column, so any nonzero width is forced back to 0 to keep
    ''' that column hidden.
    ''' </summary>
    Private Sub lstCPT4_ColumnSize() Handles lstCPT4.ColumnSize
        With mclstCPT4
            If .ColumnWidth(0) Then .ColumnWidth(0) = 0
        End With
    End Sub

    ''' <summary>
    ''' Acts only on a double-click over item text with a row selected. When mAuthMode converts to a
    ''' non-empty string, VerifyAuthEdit(2) must return True before MMAMCode(2, 1) opens the
    ''' selected CPT4 line; otherwise the click is ignored.
    ''' </summary>
    Private Sub lstCPT4_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstCPT4.ItemDblClick
        If mclstCPT4.ListIndex > -1 Then
            If AreaType = ListBoxAreaType.constText Then
                If Not String.IsNullOrEmpty(CStr(mAuthMode)) Then
                    If Not VerifyAuthEdit(2) Then Exit Sub
                End If
                MMAMCode(2, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens menu 1 only when the right click lands on an actual row (HitTest at least 0); a click
    ''' on empty space does nothing.
    ''' </summary>
    Private Sub lstCPT4_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstCPT4.MouseUp
        If Button = MouseButtonConstants.RightButton And lstCPT4.HitTest(x, y) >= 0 Then Call CallMenu(1)
    End Sub

    Private Sub lstICD9_ColumnSize() Handles lstICD9.ColumnSize
        With mclstICD9
            If .ColumnWidth(0) Then .ColumnWidth(0) = 0
        End With
    End Sub

    ''' <summary>
    ''' Unlike the CPT4 list, this requires the left button and skips VerifyAuthEdit before
    ''' MMAMCode(2, 0) opens the ICD9 line.
    ''' </summary>
    Private Sub lstICD9_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstICD9.ItemDblClick
        If AreaType = ListBoxAreaType.constText Then
            If Button = MouseButtonConstants.LeftButton Then
                If mclstICD9.ListIndex > -1 Then MMAMCode(2, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' ICD9 uses menu 0 and CPT4 uses menu 1, which matches the second argument each list passes to
    ''' MMAMCode.
    ''' </summary>
    Private Sub lstICD9_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstICD9.MouseUp
        If Button = MouseButtonConstants.RightButton And lstICD9.HitTest(x, y) >= 0 Then Call CallMenu(0)
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well as the one being set, so only the
    ''' newly checked button acts. Units mode sets mMode to False and locks the encounter count and
    ''' provider controls. When myMode is 1, it also blanks the counts and the provider selection.
    ''' </summary>
    Private Sub optUnitsMode_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUnitsMode.CheckedChanged
        If eventSender.Checked Then
            'Units Mode:
            mMode = False
            With txtNbrEncounters
                .ReadOnly = True
                .BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
                .TabStop = False
            End With

            With cboProvider
                .BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
                .Enabled = False
                .TabStop = False
            End With

            Call ResizeColumns(2)

            If myMode = 1 Then
                txtNbrEncounters.Text = String.Empty
                txtNbrCodesUsed.Text = String.Empty
                cboProvider.ListIndex = -1
                cboProvider.CtlText = String.Empty
            End If

        End If
    End Sub

    ''' <summary>
    ''' The reverse of the Units handler: sets mMode to True, unlocks the encounter count and
    ''' provider controls, and widens the CPT4 columns for Encounter mode. When myMode is 1, it
    ''' empties the CPT4 list.
    ''' </summary>
    Private Sub optEncounterMode_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optEncounterMode.CheckedChanged
        If eventSender.Checked Then
            mMode = True
            With txtNbrEncounters
                .ReadOnly = False
                .TabStop = True
                .BackColor = System.Drawing.Color.FromName(mcMisc.mmEnabledBackground)
            End With

            With cboProvider
                .BackColor = System.Drawing.Color.FromName(mcMisc.mmEnabledBackground)
                .Enabled = True
                .TabStop = True
            End With

            Call ResizeColumns(1)

            If myMode = 1 Then
                mclstCPT4.Clear()
            End If

        End If

    End Sub
    
    ''' <summary>
    ''' These change handlers only set mbDirty, which records that the user has made unsaved edits.
    ''' </summary>
    Private Sub txtAuthCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAuthCode.Change
        mbDirty = True
    End Sub

    Private Sub txtDesc_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDesc.Change
        mbDirty = True
    End Sub

    Private Sub txtEffDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEffDate.Change
        mbDirty = True
    End Sub

    Private Sub txtExpDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExpDate.Change
        mbDirty = True
    End Sub

    Private Sub txtNbrEncounters_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNbrEncounters.Change
        mbDirty = True
    End Sub
    Private Sub txtNbrEncounters_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNbrEncounters.Enter
        ' Sets the selection length to the whole text length when the field gains focus.
        txtNbrEncounters.SelectionLength = Len(txtNbrEncounters.Text)
    End Sub

    ''' <summary>
    ''' IsNumeric rejects an empty field as well as letters, so leaving the field blank also shows
    ''' the message, clears the text and returns focus. In Encounter mode a value of 0 is raised to
    ''' 1 before RecalcNbrEncountersLeft runs.
    ''' </summary>
    Private Sub txtNbrEncounters_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNbrEncounters.Leave
        If Not IsNumeric(txtNbrEncounters.Text) Then
            mcMisc.ShowMessageBox("Only numeric values can be entered in this field.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            txtNbrEncounters.Text = ""
            txtNbrEncounters.Focus()
        Else
            If mMode And Not optUnitsMode.Checked Then
                If Val(txtNbrEncounters.Text) = 0 Then txtNbrEncounters.Text = CInt("1")
                Call RecalcNbrEncountersLeft()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the text within bounds: blank text becomes MinValue, text above MaxValue becomes
    ''' MaxValue, and text below MinValue becomes MinValue.
    ''' </summary>
    Private Sub txtNbrEncounters_OutOfRange1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNbrEncounters.OutOfRange

        If String.IsNullOrEmpty(txtNbrEncounters.Text.Trim()) Then
            txtNbrEncounters.Text = txtNbrEncounters.MinValue
        ElseIf txtNbrEncounters.Text > txtNbrEncounters.MaxValue Then
            txtNbrEncounters.Text = txtNbrEncounters.MaxValue
        ElseIf txtNbrEncounters.Text < txtNbrEncounters.MinValue Then
            txtNbrEncounters.Text = txtNbrEncounters.MinValue
        End If

    End Sub

    ''' <summary>
    ''' A miMode of 1 is the Encounter layout: columns 1 and 2 are 80 wide and columns 3 to 5 are
    ''' hidden. Any other value, such as the 2 passed in Units mode, shows columns 1 to 5 at
    ''' narrower widths. Column 7 is shown only when miLineItemAuthFlag is "Y", at 80 or 120 by
    ''' mode. Columns 0 and 6 are not set here.
    ''' </summary>
    Private Sub ResizeColumns(ByVal miMode As Short)
        If miMode = 1 Then
            lstCPT4.ColumnWidth(1) = 80
            lstCPT4.ColumnWidth(2) = 80
            lstCPT4.ColumnWidth(3) = 0
            lstCPT4.ColumnWidth(4) = 0
            lstCPT4.ColumnWidth(5) = 0
            If miLineItemAuthFlag = "Y" Then
                lstCPT4.ColumnWidth(7) = 80
            Else
                lstCPT4.ColumnWidth(7) = 0
            End If
        Else
            lstCPT4.ColumnWidth(1) = 35
            lstCPT4.ColumnWidth(2) = 60
            lstCPT4.ColumnWidth(3) = 60
            lstCPT4.ColumnWidth(4) = 60
            lstCPT4.ColumnWidth(5) = 60
            If miLineItemAuthFlag = "Y" Then
                lstCPT4.ColumnWidth(7) = 120
            Else
                lstCPT4.ColumnWidth(7) = 0
            End If
        End If
    End Sub

    Private Sub txtRefNbr_Change()
        mbDirty = True
    End Sub

    Sub CenterForm(ByVal frmIN As System.Windows.Forms.Form)
    End Sub

    ''' <summary>
    ''' Does nothing while msAuthKey is blank or only spaces. Otherwise it builds a transaction
    ''' object aimed at the authorizations row with this key and hands it to MITAREXWhoWhen, whose
    ''' Go call does the rest.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWhoWhen.ClickEvent
        Dim lAuth As MITAREXTransType

        If Len(Trim(msAuthKey)) = 0 Then Exit Sub

        lAuth = New MITAREXTransType
        With lAuth
            .Init()
            .Table = "authorizations"
            .Where = "where auth_code_id = '" & Replace(msAuthKey, "'", "''") & "'"
        End With

        Dim whp As MITAREXWhoWhen
        whp = New MITAREXWhoWhen(mcMisc, mcODBC)
        With whp
            .TransObject = lAuth
            .Go()
        End With
        whp = Nothing

    End Sub

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Builds the detail spread with 2 columns and 7 rows. Column 1 holds locked labels, and column
    ''' 2 holds the values. Rows 3 and 4 are picture cells that the click handler toggles, rows 1, 2
    ''' and 5 get the MM/DD/YY format with a 1900 to 2100 range, row 6 gets cell type 13, and row 7
    ''' keeps the defaults. The width is 200 + 67 + 4 = 271 pixels. Focus starts on the first value
    ''' cell.
    ''' </summary>
    Private Sub MMSetupAutorizationCodeSpread()
        mcMisc.MMInitializeSpread(Me, sprAuthorizationSpread)

        With sprAuthorizationSpread
            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .RowHeaderDisplay = MITAREXSpread.HeaderDisplayConstants.DispBlank
            .ColHeaderDisplay = MITAREXSpread.HeaderDisplayConstants.DispBlank
            .UserResize = 0
            .ScrollBars = MITAREXSpread.ScrollBarsConstants.ScrollBarsNone
            .MaxCols = 2
            .MaxRows = 7
            .UnitType = 2 ' pixel
            .ColWidth(1) = 200
            .ColWidth(2) = 67
            .Width = .ColWidth(1) + .ColWidth(2) + 4
            .Col = 1
            ' Row -1 with Col 1 applies the lock, alignment and background color to the label
            ' column as a whole rather than to one cell.
            .Row = -1
            .Lock = True
            .TypeHAlign = 1
            .BackColor = Me.BackColor
            .Col = 1
            .Row = 1
            .Text = "Date Authorization Requested"
            .Row = 2
            .Text = "Date Authorization Received"
            .Row = 3
            .Text = "Issue a predetermination?"
            .Row = 4
            .Text = "Letter of Medical Necessity Required"
            .Row = 5
            .Text = "Date LMN Requested"
            .Row = 6
            .Text = "Timely Filing Limit"
            .Row = 7
            .Text = "Purchase Order Number"
            .Col = 2
            .Row = 3
            .CellType = 9
            .TypePictCenter = True
            .TypePictMaintainScale = False
            .TypePictStretch = False
            ' When myMode is 1, the picture cells start empty, which reads as unchecked.
            If myMode = 1 Then
                .TypePictPicture = Nothing
            End If
            .Row = 4
            .CellType = 9
            .TypePictCenter = True
            .TypePictMaintainScale = False
            .TypePictStretch = False
            If myMode = 1 Then
                .TypePictPicture = Nothing
            End If

            .Row = 1
            .CellType = 0
            .EditModeReplace = True
            .TypeDateCentury = True
            .TypeHAlign = 0
            .TypeSpin = False
            .TypeDateFormat = MITAREXSpread.TypeDateFormatConstants.TypeDateFormatMMDDYY
            .TypeDateMin = "01/01/1900"
            .TypeDateMax = "12/31/2100"
            .BlockMode = False
            .Row = 2
            .CellType = 0
            .EditModeReplace = True
            .TypeDateCentury = True
            .TypeHAlign = 0
            .TypeSpin = False
            .TypeDateFormat = MITAREXSpread.TypeDateFormatConstants.TypeDateFormatMMDDYY
            .TypeDateMin = "01/01/1900"
            .TypeDateMax = "12/31/2100"
            .BlockMode = False
            .Row = 5
            .CellType = 0
            .EditModeReplace = True
            .TypeDateCentury = True
            .TypeHAlign = 0
            .TypeSpin = False
            .TypeDateFormat = MITAREXSpread.TypeDateFormatConstants.TypeDateFormatMMDDYY
            .TypeDateMin = "01/01/1900"
            .TypeDateMax = "12/31/2100"
            .BlockMode = False

            .Row = 6
            .CellType = 13
            .ProcessTab = True
        End With

        Me.sprAuthorizationSpread.SetActiveCell(2, 1)

    End Sub
    ''' <summary>
    ''' For any row before 7, focus is moved to column 2 of the new row, so moving between cells
    ''' never lands on a locked label.
    ''' </summary>
    Private Sub ssprAuthorizationSpread_LeaveCell(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadLeaveCellArgs) Handles sprAuthorizationSpread.LeaveCell
        If eventArgs.Row < 7 Then
            sprAuthorizationSpread.SetActiveCell(2, eventArgs.newRow)
            sprAuthorizationSpread.Action = 0
        End If
    End Sub

    Private Sub sprAuthorizationSpread_CellEditChange(ByVal col As Integer, ByVal row As Integer) Handles sprAuthorizationSpread.CellEditChange
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Saves the clicked cell for the KeyUp handler. Rows 0 and 1 are ignored. Only picture cells
    ''' are acted on, and only column 2 has them (rows 3 and 4): each click swaps between
    ''' imgCheck.Image and no picture and marks the form dirty.
    ''' </summary>
    Private Sub sprAuthorizationSpread_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprAuthorizationSpread.ClickEvent
        mCol = eventArgs.Col
        mRow = eventArgs.Row

        If eventArgs.Row = 0 Or eventArgs.Row = 1 Then Exit Sub
        If eventArgs.Row <= Me.sprAuthorizationSpread.MaxRows Then
            With Me.sprAuthorizationSpread
                .Col = eventArgs.Col
                .Row = eventArgs.Row
                If .CellType = 9 Then
                    If (.TypePictPicture Is Nothing) Then
                        .TypePictPicture = Me.imgCheck.Image
                    Else
                        .TypePictPicture = Nothing
                    End If
                    mbDirty = True
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' mCol and mRow come from the last spread click, or from the spread's current cell after
    ''' Enter, Delete or Backspace.
    ''' </summary>
    Private Sub frmAuthMaint_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        'Record the active cell after someone presses Return, Delete or Backspace key
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
            mCol = Me.sprAuthorizationSpread.Col
            mRow = Me.sprAuthorizationSpread.Row
        End If

        ' Only the date cells (column 2, rows 1, 2 and 5) are cleared by Delete or Backspace,
        ' which lets a date be removed entirely.
        If mCol = 2 And (mRow = 1 Or mRow = 2 Or mRow = 5) Then
            If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
                Me.sprAuthorizationSpread.SetText(mCol, mRow, "")
                mbDirty = True
            End If
        End If
    End Sub

    Private Sub txtNotes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotes.TextChanged
        mbDirty = True
    End Sub

End Class
