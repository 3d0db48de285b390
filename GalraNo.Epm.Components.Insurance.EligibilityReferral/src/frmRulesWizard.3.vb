' Runs a paged entry wizard that shows up to 18 rule fields per page, each as a text box, a date
' combo or a list combo chosen by the rule's FieldType. MMSetPage lays out the slice of maoRules
' for miCurrentPage and records each slot's control and label in maoReq and maoLabels for
' validation. MMSetValues writes the entered values back into masValues at the same absolute rule
' indices. Next and OK validate before saving, while Previous saves without validating. Values
' must be saved before miCurrentPage changes, because both methods compute their indices from it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmRulesWizard
    Inherits GalraNo.Epm.Base.NGEPMBaseForm


    ''' <summary>
    ''' MMSetPage makes Line2 and Line1 visible only once it lays out a slot from 9 upward, which is
    ''' when the right-hand column is in use.
    ''' </summary>
    Public WithEvents Line2 As System.Windows.Forms.Label
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents fMain As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdNext As System.Windows.Forms.Button
    Public WithEvents cmdPrevious As System.Windows.Forms.Button
    ''' <summary>
    ''' cbBox, dcBox1, lbl and txtBox are control arrays indexed by page slot 0 to 17. MMSetPage
    ''' shows one of the three input controls per slot, beside the lbl entry with the same index.
    ''' </summary>
    Public WithEvents cbBox As GalraNo.Epm.Components.UI.MITAREXComboExArray
    Public WithEvents dcBox1 As GalraNo.Epm.Components.UI.MITAREXDateComboArray
    Public WithEvents lbl As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents txtBox As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray

    ''' <summary>
    ''' Builds the current page from maoRules, fills maoReq, maoLabels and maoFieldValues, sets
    ''' mbShowWizard and enables the navigation buttons for the page's position.
    ''' </summary>
    Private Sub MMSetPage()

        Dim oHL As New NGEPMCHL
        Dim iRows As Short
        Dim i As Short
        Dim asTmpList(,) As String
        Dim iStartPos As Short
        Dim iSt1 As Short
        Dim iSt3 As Short
        Dim oFV As MITAREXRulesResult

        On Error GoTo ErrorHandler

        ' The ReDim calls drop the previous page's entries, so validation only sees controls
        ' placed on this page.
        Call MMClearControls()
        asTmpList = Nothing
        ReDim maoReq(18)
        ReDim maoLabels(18)
        ' For example, with UBound(maoRules) = 25 on page 2, iStartPos is 18 and iSt1 is 25 - 18 =
        ' 7, so slots 0 to 7 show rules 18 to 25. On page 1, iSt1 would be 25 and is capped to 17.
        iStartPos = (miCurrentPage * 18) - 18
        iSt1 = UBound(maoRules) - ((miCurrentPage - 1) * 18)
        mbShowWizard = False

        If iSt1 > 17 Then iSt1 = 17
        For iSt3 = 0 To iSt1
            ' iRows starts at 0 and rises once per slot, so it always equals iSt3 + 1. Both
            ' columns therefore fill maoReq indices 1 to 18, and index 0 stays unused.
            iRows = iRows + 1
            oHL = maoRules(iSt3 + iStartPos)
            oFV = New MITAREXRulesResult
            lbl(iSt3).Text = oHL.FieldName

            ' Slots 0 to 8 go in the left column at 120 twips. Slots 9 to 17 go in the right
            ' column at 5360 twips, with the frame and form widened to fit.
            If iSt3 < 9 Then
                fMain.Width = VB6.TwipsToPixelsX(4965.0#)


                ' The frame grows by 600 twips, and the form by 900, only while the frame is at
                ' most 395 pixels high.
                If fMain.Height <= 395 Then
                    fMain.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fMain.Height) + 600.0#)
                    Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) + 900.0#)
                End If

                cmdClose.Left = VB6.TwipsToPixelsX(3915.0#)
                cmdOK.Left = VB6.TwipsToPixelsX(2715.0#)
                cmdPrevious.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdPrevious.Top) + 600.0#)

                If oHL.FieldType = "DATE" Then
                    dcBox1(iSt3).Visible = True
                    dcBox1(iSt3).Left = VB6.TwipsToPixelsX(120.0#)
                    ' PageControl_Renamed records the slot's control kind (0 text, 1 list, 2 date)
                    ' and is stored in maoFieldValues once the slot is done.
                    oFV.PageControl_Renamed = 2
                    maoReq(iRows) = dcBox1(iSt3)
                    maoLabels(iSt3 + 1) = lbl(iSt3)
                    dcBox1(iSt3).TabIndex = iSt3
                    'default to todays date (unless already set)
                    If masValues(iSt3 + iStartPos) = vbNullString Then
                        dcBox1(iSt3).CtlText = mcODBC.DBGetDateTime("MM/DD/YYYY")
                    Else
                        ' When a value is already stored, the control's own current text is
                        ' reformatted as a short date; masValues is not read back here.
                        dcBox1(iSt3).CtlText = mcODBC.DBFormat(dcBox1(iSt3).CtlText, GalraNo.Epm.Components.Odbc.TransTypeFormat.SHORTDATE)
                    End If
                    mbShowWizard = True
                ElseIf oHL.FieldType = "LIST" Then
                    'populate combo boxes AND
                    'set default values if necessary
                    cbBox(iSt3).Visible = True
                    cbBox(iSt3).Left = VB6.TwipsToPixelsX(120.0#)
                    cbBox(iSt3).Width = VB6.TwipsToPixelsX(4715.0#)
                    oFV.PageControl_Renamed = 1
                    maoReq(iRows) = cbBox(iSt3)
                    maoLabels(iSt3 + 1) = lbl(iSt3)
                    cbBox(iSt3).TabIndex = iSt3
                    oHL.GetValues(asTmpList)
                    ' Row 0 of asTmpList is skipped. Each item displays column 1 and also carries
                    ' column 0 and column 1 joined by a tab.
                    For i = 1 To UBound(asTmpList)
                        cbBox(iSt3).ListItems.Add((-1), vbNullString, CStr(asTmpList(i, 1)), vbNullString, Nothing, 0, False, True, CStr(asTmpList(i, 0)) & vbTab & asTmpList(i, 1), Nothing)
                    Next i
                    ' A list with only one entry gives no real choice, so that entry is selected,
                    ' the combo is disabled and the wizard is not triggered.
                    If cbBox(iSt3).ListCount > 1 Then
                        mbShowWizard = True
                    Else
                        cbBox(iSt3).ListIndex = 0
                        cbBox(iSt3).Enabled = False
                    End If
                Else
                    txtBox(iSt3).Visible = True
                    txtBox(iSt3).Left = VB6.TwipsToPixelsX(120.0#)
                    txtBox(iSt3).Width = VB6.TwipsToPixelsX(4715.0#)
                    txtBox(iSt3).TabIndex = iSt3
                    oFV.PageControl_Renamed = 0
                    maoReq(iRows) = txtBox(iSt3)
                    maoLabels(iSt3 + 1) = lbl(iSt3)
                    mbShowWizard = True
                End If
            Else
                fMain.Width = VB6.TwipsToPixelsX(9705.0#)
                Me.Width = VB6.TwipsToPixelsX(10515.0#)


                ' Right-column date slots do not set mbShowWizard, unlike left-column date slots.
                If oHL.FieldType = "DATE" Then
                    dcBox1(iSt3).Visible = True
                    dcBox1(iSt3).Left = VB6.TwipsToPixelsX(5360.0#)
                    oFV.PageControl_Renamed = 2
                    maoReq(iSt3 + 1) = dcBox1(iSt3)
                    maoLabels(iSt3 + 1) = lbl(iSt3)
                    dcBox1(iSt3).TabIndex = iSt3
                    'default to todays date (unless already set)
                    If masValues(iSt3 + iStartPos) = vbNullString Then
                        dcBox1(iSt3).CtlText = mcODBC.DBGetDateTime("MM/DD/YYYY")
                    Else
                        dcBox1(iSt3).CtlText = mcODBC.DBFormat(dcBox1(iSt3).CtlText, GalraNo.Epm.Components.Odbc.TransTypeFormat.SHORTDATE)
                    End If
                ElseIf oHL.FieldType = "LIST" Then
                    'populate combo boxes AND
                    'set default values if necessary
                    cbBox(iSt3).Visible = True
                    cbBox(iSt3).Left = VB6.TwipsToPixelsX(5360.0#)
                    cbBox(iSt3).Width = VB6.TwipsToPixelsX(4715.0#)
                    ' Right-column labels are moved to their control's left edge; left-column
                    ' labels keep their position.
                    lbl(iSt3).Left = cbBox(iSt3).Left
                    oFV.PageControl_Renamed = 1
                    maoReq(iSt3 + 1) = cbBox(iSt3)
                    maoLabels(iSt3 + 1) = lbl(iSt3)
                    cbBox(iSt3).TabIndex = iSt3
                    oHL.GetValues(asTmpList)
                    For i = 1 To UBound(asTmpList)
                        cbBox(iSt3).ListItems.Add((-1), vbNullString, CStr(asTmpList(i, 1)), vbNullString, Nothing, 0, False, True, CStr(asTmpList(i, 0)) & vbTab & asTmpList(i, 1), Nothing)
                    Next i
                    If cbBox(iSt3).ListCount > 1 Then
                        mbShowWizard = True
                    Else
                        ' In the right column, the lone entry is selected but the combo stays
                        ' enabled.
                        cbBox(iSt3).ListIndex = 0
                    End If
                Else
                    txtBox(iSt3).Visible = True
                    txtBox(iSt3).Left = VB6.TwipsToPixelsX(5360.0#)
                    txtBox(iSt3).Width = VB6.TwipsToPixelsX(4715.0#)
                    txtBox(iSt3).TabIndex = iSt3
                    lbl(iSt3).Left = txtBox(iSt3).Left
                    'this flag will control whether the wizard appears at all..
                    mbShowWizard = True
                    'we have two counters here iRows is for SF6.. iSt3 is for page control buffer.
                    oFV.PageControl_Renamed = 0
                    maoReq(iSt3 + 1) = txtBox(iSt3)
                    maoLabels(iSt3 + 1) = lbl(iSt3)
                    'display the line between rows
                End If
                Line1.Visible = True
                Line2.Visible = True
            End If
            ' maoFieldValues is indexed by absolute rule index, the same as masValues.
            maoFieldValues(iSt3 + iStartPos) = oFV
        Next iSt3
        ' Only the last page enables OK. Earlier pages enable Next instead. Previous is enabled on
        ' any page after the first.
        If miCurrentPage = miPagesCount Then
            cmdOK.Enabled = True
            cmdNext.Enabled = False


            If miCurrentPage > 1 Then
                cmdPrevious.Enabled = True
            Else
                cmdPrevious.Enabled = False
            End If
        Else
            cmdNext.Enabled = True
            cmdOK.Enabled = False


            If miCurrentPage > 1 Then
                cmdPrevious.Enabled = True
            Else
                cmdPrevious.Enabled = False
            End If
        End If
        txtLabel.Left = fMain.Left
        txtLabel.Width = fMain.Width - 5  'ALLOWING FOR BROADER THICK BORDER.

        ' The buttons are placed 10 pixels below the frame after all growth, so they follow its
        ' final height.
        cmdOK.Top = (fMain.Top + fMain.Height) + 10
        cmdClose.Top = (fMain.Top + fMain.Height) + 10
        cmdNext.Top = (fMain.Top + fMain.Height) + 10
        cmdPrevious.Top = (fMain.Top + fMain.Height) + 10

        ' The validation result is discarded here.
        Call ValidateData(False)

ExitProc:
        oFV = Nothing
        oHL = Nothing
        asTmpList = Nothing
        Exit Sub
' Errors are reported through MMErrorMsg, and the method then releases its locals and leaves.
ErrorHandler:
        mcMisc.MMErrorMsg(VB.Err, TypeName(Me), "MMGetFirstPage")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Sets mbDirty when any control on the current page holds a value. It never clears the flag.
    ''' </summary>
    Private Sub MMCheckDirty()
        Dim iSt1 As Short
        Dim iStartPos As Short
        Dim iSt2 As Short
        Dim oHL As New NGEPMCHL 'create ineraction for Hlevel object
        Dim oFV As MITAREXRulesResult
        Dim sTmp As String

        On Error GoTo ErrorHandler

        iStartPos = (miCurrentPage * 18) - 18
        iSt2 = UBound(maoRules) - ((miCurrentPage - 1) * 18)
        If iSt2 > 17 Then iSt2 = 17
        For iSt1 = 0 To iSt2
            oHL = maoRules(iSt1 + iStartPos)
            oFV = New MITAREXRulesResult
            If oHL.FieldType = "DATE" Then
                sTmp = VB.Trim(dcBox1(iSt1).CtlText)
                ' "__/__/____" is the empty date mask. Because MMSetPage fills empty date slots
                ' with today's date, a date slot normally marks the form dirty.
                If sTmp <> "__/__/____" Then mbDirty = True
            ElseIf oHL.FieldType = "LIST" Then
                sTmp = mcMisc.MMGetCurrentComboValue(cbBox(iSt1), 0, cbBox(iSt1).ListIndex)
                If sTmp <> vbNullString Then mbDirty = True
            Else
                sTmp = txtBox(iSt1).Text
                If sTmp <> vbNullString Then mbDirty = True
            End If
        Next iSt1
ExitProc:
        oFV = Nothing
        oHL = Nothing
        ' ReRaiseError runs on both the normal path and the error path, since ErrorHandler jumps
        ' back to ExitProc.
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(VB.Err, TypeName(Me), "MMCheckDirty")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Copies the current page's control values into masValues at absolute index iStartPos + slot,
    ''' using the same page range as MMSetPage.
    ''' </summary>
    Private Sub MMSetValues()
        Dim iSt1 As Short
        Dim iStartPos As Short
        Dim iSt2 As Short
        Dim oHL As New NGEPMCHL  'create ineraction for Hlevel object
        Dim oFV As MITAREXRulesResult
        On Error GoTo ErrorHandler
        iStartPos = (miCurrentPage * 18) - 18
        iSt2 = UBound(maoRules) - ((miCurrentPage - 1) * 18)
        If iSt2 > 17 Then iSt2 = 17
        For iSt1 = 0 To iSt2
            oHL = maoRules(iSt1 + iStartPos)
            oFV = New MITAREXRulesResult
            If oHL.FieldType = "DATE" Then
                ' Dates are stored in DB date format, not in the short display format used on
                ' screen.
                masValues(iSt1 + iStartPos) = mcODBC.DBFormat(dcBox1(iSt1).CtlText, GalraNo.Epm.Components.Odbc.TransTypeFormat.DBDATE)
            ElseIf oHL.FieldType = "LIST" Then
                masValues(iSt1 + iStartPos) = mcMisc.MMGetCurrentComboValue(cbBox(iSt1), 0, cbBox(iSt1).ListIndex)
            Else
                masValues(iSt1 + iStartPos) = txtBox(iSt1).Text
            End If
        Next iSt1
ExitProc:
        oFV = Nothing
        oHL = Nothing
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(VB.Err, TypeName(Me), "MMSetValues")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Checks the controls and labels that MMSetPage registered in maoReq and maoLabels for the
    ''' current page.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        Dim bFlag1 As Boolean
        bFlag1 = mcMisc.ValidateForm(maoReq, maoLabels, bFlag)
        Return (bFlag1)
    End Function

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler

        If ValidateData(False) Then
            ' mbDirty is cleared before Close, so FormClosing closes without asking to save.
            mbDirty = False
            Call MMSetValues()
            mbWizardComplete = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
            Me.Close()
        Else
            Call mcMisc.ShowMessageBox("Please fill in all data", MsgBoxStyle.Exclamation, "")
        End If

ExitProc:
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(VB.Err, TypeName(Me), "cmdOk_Click")
        GoTo ExitProc
    End Sub

    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        ' The literal 0 converts to False for the Boolean parameter.
        If ValidateData(0) Then
            ' Values are saved before the page number changes, because MMSetValues derives its
            ' indices from miCurrentPage.
            Call MMSetValues()

            miCurrentPage = miCurrentPage + 1
            Call MMSetPage()
        Else
            Call mcMisc.ShowMessageBox("Please fill in all data", MsgBoxStyle.Exclamation, "")
        End If
    End Sub

    Private Sub cmdPrevious_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrevious.Click
        ' Going back saves the current page without validating it, so partly filled pages can be
        ' left.
        Call MMSetValues()
        miCurrentPage = miCurrentPage - 1
        Call MMSetPage()
    End Sub

    ''' <summary>
    ''' Applies the shared form defaults, then the common button setup for each of the four command
    ''' buttons.
    ''' </summary>
    Private Sub MMFormUseObjects()

        mcMisc.SetFormDefaults(Me)

        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdClose, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdNext, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdPrevious, "")
    End Sub

    Private Sub frmRulesWizard_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim iAnswer As Short

        On Error GoTo ErrorHandler

        If mbDirty Then
            ' The style value 1 Or 2 is 3, which is the MsgBoxStyle.YesNoCancel value, combined
            ' with the question icon.
            iAnswer = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore, "")

            ' Cancel stops the close and the dialog stays open.
            If iAnswer = MsgBoxResult.Cancel Then
                Cancel = True
                eventArgs.Cancel = Cancel
                Exit Sub
            ElseIf iAnswer = MsgBoxResult.No Then
                ' No returns without cancelling, so the form closes without copying values into
                ' masValues.
                Exit Sub
            Else
                ' Any other answer, including Yes, also cancels the close and keeps the dialog
                ' open.
                Cancel = True
                eventArgs.Cancel = Cancel
                Exit Sub
            End If
        Else
            ' Writing back the original Cancel value leaves the close unchanged when nothing is
            ' dirty.
            eventArgs.Cancel = Cancel
        End If
        'CANCEL...
ExitProc:
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(VB.Err, TypeName(Me), "frmRulesWizard_FormClosing")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Clears the dirty flag and releases the validation arrays; MMSetPage re-creates them with
    ''' ReDim.
    ''' </summary>
    Private Sub frmRulesWizard_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mbDirty = False
        maoReq = Nothing
        maoLabels = Nothing
    End Sub
End Class
