' Handles the load, close and list-box events of a user preferences form, with shared form fields
' carrying state between them. Load resolves the record key and applies permission, license and
' product checks to buttons, tabs and fields. It then sizes the layout, builds the work-list
' column grid and loads data through SQL, clearing the dirty flags last. Edits in the list
' handlers set mbDirty, mbAdvisorDirty or a per-tab entry of mabTabDirty, and FormClosing reads
' these flags to decide whether to prompt for a save. FormClosed posts playbook messages and
' releases the form's fields.
Imports GalraNo.Shared.Licensing

Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.App
Imports MMStatusMsgCalls = GalraNo.Epm.Components.Playbook.StatusMsgCalls
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmUserPrefs
  Inherits GalraNo.Epm.Base.NGEPMBaseForm
  ''' <summary>
  ''' Runs once closing is no longer cancellable, so the playbook messages posted here go out only
  ''' for a form that really closes.
  ''' </summary>
  Private Sub frmUserPrefs_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    Dim QBCall As QBCalls
    Dim varTemp As Object

    ' Array.Clear sets each element of moTrans to its default value without resizing it, and
    ' throws if moTrans is Nothing.
    Array.Clear(moTrans, 0, moTrans.Length)

    If ActivePrinter.PrinterSettingsDirty Then
      With gcPlaybook
        QBCall = QBCalls.mmSetNewDefaultPrinter
        varTemp = Me
        .MMPostMessage(QBCall, varTemp)
      End With
      ' The flag is reset right after posting, so a later close does not post
      ' mmSetNewDefaultPrinter again unless the printer settings change again.
      ActivePrinter.PrinterSettingsDirty = False
    End If

    If mbDefaultUserPrefMode Then
      With gcPlaybook
        QBCall = QBCalls.mmdefaultUserPrefsClosed
        varTemp = Me
        .MMPostMessage(QBCall, varTemp)
      End With
    End If

    ' Setting msKeyID to Nothing matters if Load runs again on this instance, because Load only
    ' builds a key when msKeyID compares equal to vbNullString.
    mcTrans = Nothing
    mclstTableLeft = Nothing
    mclstTableRight = Nothing
    mclstCustomCharts = Nothing
    msSelectedUser = Nothing
    msSelectedGroup = Nothing
    msKeyID = Nothing
    masAutoFlowLocations = Nothing
    masAutoFlowSequences = Nothing

    tmpPrinterPrefsList = Nothing
  End Sub

  ''' <summary>
  ''' Cancel is copied to a local and written back in the Finally block, so every Exit Sub inside
  ''' the Try still applies it. The mbForceUnload exit comes before the Try and leaves
  ''' eventArgs.Cancel as it was.
  ''' </summary>
  Private Sub frmUserPrefs_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Dim Cancel As Boolean = eventArgs.Cancel
    Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
    Dim sMsg As Short

    If mbForceUnload Then Exit Sub

    Try

      ' The prompt needs unsaved edits and update access; a user without access closes without
      ' being asked. Because Or and And do not short-circuit, CheckModuleUpdateAccess runs even
      ' when nothing is dirty.
      If (mbDirty Or mbAdvisorDirty) And gcSecurity.CheckModuleUpdateAccess(PermPosModule.mmUserPreferences) Then
        sMsg = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "")
        Select Case sMsg
          Case vbCancel
            Cancel = True
            Exit Sub

          Case vbNo
            Exit Sub

          ' Yes, or any other result, runs the OK handler. If mbDirty is still True afterward, the
          ' save is taken as not completed and the close is cancelled, so the user stays on the
          ' form. mbAdvisorDirty is not rechecked here.
          Case Else
            cmdOK_Click(cmdOK, New System.EventArgs())

            If mbDirty Then
              Cancel = True
              Exit Sub
            End If
        End Select
      End If

    Catch excep As Exception
      Throw excep
    Finally
      eventArgs.Cancel = Cancel
    End Try
  End Sub

  ''' <summary>
  ''' Order matters: the key and access checks come first, then the layout and grid. Defaults are
  ''' loaded before the combos are populated, and data is loaded after them. Dirty flags are cleared
  ''' only at the end, so values written during loading do not count as edits.
  ''' </summary>
  Private Sub frmUserPrefs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    Dim bUnavailable As Boolean = False
    Dim iCnt As Short

    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
    gcPlaybook.MMStatusMsg(MMStatusMsgCalls.MMSM_ClearAll, Nothing)

    ' A key already set before Load is kept. Otherwise default mode gets a fresh GUID and the
    ' other mode uses the fixed string shown.
    If msKeyID = vbNullString Then
      If mbDefaultUserPrefMode Then
        msKeyID = gcOdbc.CreateGUID()
      Else
        msKeyID = "00000000-0000-0000-0000-000000000000"
      End If
    End If

    ' Hiding OK here matches FormClosing, which also skips the save prompt without update access.
    If Not gcSecurity.CheckModuleUpdateAccess(PermPosModule.mmUserPreferences) Then
      cmdOK.Visible = False
      cmdOK.Enabled = False
    End If

    MMSetupListBoxes()
    HelpFile = HelpFileEnum.UserPreferences
    HelpTopic = HelpTopicEnum.UserPreferences

    SetTabOrder()

    gcMisc.MMInitializeSpread(Me, sprWLMgrColumnDisplay)

    ' Row 0 is the header row, and rows 1 to 13 pair a label in column 1 with a checkbox in column
    ' 2. The width of 3000 twips is converted to pixels, while the column widths are set after
    ' UnitType is set.
    With sprWLMgrColumnDisplay
      .UnitType = SpreadConstants.UnitTypeTwips
      .DisplayColHeaders = True
      .DisplayRowHeaders = False
      .ScrollBars = SpreadConstants.ScrollBarsNone
      .RowHeaderDisplay = SpreadConstants.HeaderDisplayBlank
      .ColHeaderDisplay = SpreadConstants.HeaderDisplayText
      .UserResize = SpreadConstants.UserResizeOff
      .UserResizeCol = SpreadConstants.UserResizeDefault
      .MaxCols = 2
      .MaxRows = 13
      .Width = TwipsToPixelsX(3000)
      .ColWidth(1) = 140
      .ColWidth(2) = 60
      .ProcessTab = False

      .Row = 0
      .Col = 1
      .Text = "Column"
      .Col = 2
      .Text = "Display"
      .SetText(1, 1, "Account Balance")
      .SetText(1, 2, "Appointment Date")
      .SetText(1, 3, "COB1 Balance")
      .SetText(1, 4, "COB2 Balance")
      .SetText(1, 5, "COB3 Balance")
      .SetText(1, 6, "Enc Insurance Balance")
      .SetText(1, 7, "Enc Patient Balance")
      .SetText(1, 8, "Enc Total Balance")
      .SetText(1, 9, "Financial Class")
      .SetText(1, 10, "Location")
      .SetText(1, 11, "Primary Payer")
      .SetText(1, 12, "Referring Provider")
      .SetText(1, 13, "Rendering Provider")

      'spare column width property doesn't get set correctly; make them checkboxes
      For iCnt = 1 To 13
        ' Row and Col are set on every pass because the cell-type properties apply to the active
        ' cell only.
        .Col = 2
        .Row = iCnt
        .CellType = SpreadConstants.CellTypePictureCheckBox
        .TypePictCenter = True
        .TypePictMaintainScale = False
        .TypePictStretch = False
        .TypePictPicture = Nothing
      Next iCnt
    End With

    With gcMisc
      .SetFormDefaults(Me, True)

      MITAREXImages.SetupCommandButton(cmdOK, "")
      MITAREXImages.SetupCommandButton(cmdCancel, "")
      MITAREXImages.SetupImage(imgCheck, "SHEETCHECK")

      ' The form image, which also becomes the window icon below, depends on the mode.
      MITAREXImages.SetupImage(imgForm, IIf(mbDefaultUserPrefMode, "USERPREFSGENERAL", "PEOPLE"))

      MITAREXImages.SetupCommandButton(cmdPromote(0), "UP")
      MITAREXImages.SetupCommandButton(cmdPromote(1), "UPALL")
      MITAREXImages.SetupCommandButton(cmdDemote(0), "DOWN")
      MITAREXImages.SetupCommandButton(cmdDemote(1), "DOWNALL")
      MITAREXImages.SetupCommandButton(cmdCustomChartPromote(0), "UP")
      MITAREXImages.SetupCommandButton(cmdCustomChartPromote(1), "UPALL")
      MITAREXImages.SetupCommandButton(cmdCustomChartDemote(0), "DOWN")
      MITAREXImages.SetupCommandButton(cmdCustomChartDemote(1), "DOWNALL")
      MITAREXImages.SetupCommandButton(cmdLeftAdvPromote, "UP")
      MITAREXImages.SetupCommandButton(cmdLeftAdvDemote, "DOWN")
      MITAREXImages.SetupCommandButton(cmdRightAdvPromote, "UP")
      MITAREXImages.SetupCommandButton(cmdRightAdvDemote, "DOWN")

      MITAREXImages.SetupCommandButton(cmdCustomChartMenu, "MENU")

      MITAREXImages.SetupCommandButton(cmdColor, "DRILLSMALL")
      MITAREXImages.SetupCommandButton(cmdFont, "DRILLSMALL")

      MITAREXImages.SetupCommandButton(cmdSignatureFont, "DRILLSMALL")
      MITAREXImages.SetupCommandButton(cmdSignatureColor, "DRILLSMALL")

    End With

    Me.Icon = GraphicsHelper.ImageToIcon(imgForm.Image)

    If mbDefaultUserPrefMode Then
      ' Default mode grows the form by the heights of the name textbox and its label plus 390
      ' twips. It places the tab control 120 twips below the textbox and OK 120 twips below the
      ' tabs. Cancel takes OK's Top through a round-trip conversion, and the printing list is
      ' hidden with the general frame shrunk by its height.
      Me.Height = TwipsToPixelsY(PixelsToTwipsY(Me.Height) + FromPixelsUserHeight(txtUserPrefName.Height, 7290, 486) + FromPixelsUserHeight(lblUserPrefName.Height, 7290, 486) + 390)
      tabPreferences.Top = ToPixelsUserY(FromPixelsUserY(txtUserPrefName.Top, 0, 7290, 486) + FromPixelsUserHeight(txtUserPrefName.Height, 7290, 486) + 120, 0, 7290, 486)
      cmdOK.Top = ToPixelsUserY(FromPixelsUserY(tabPreferences.Top, 0, 7290, 486) + FromPixelsUserHeight(tabPreferences.Height, 7290, 486) + 120, 0, 7290, 486)
      cmdCancel.Top = ToPixelsUserY(FromPixelsUserY(cmdOK.Top, 0, 7290, 486), 0, 7290, 486)
      Text = "Default User Preferences - General"
      lstPrinting.Visible = False
      fraGeneral.Height = fraGeneral.Height - lstPrinting.Height
    Else
      ' The other mode fits the tab control to the bottom of fraCustomChart plus 600 twips, puts
      ' the buttons 120 twips below it, and sizes the form to end 750 twips below the buttons.
      tabPreferences.Height = ToPixelsUserHeight(PixelsToTwipsY(fraCustomChart.Top) + PixelsToTwipsY(fraCustomChart.Height) + 600, 7290, 486)
      cmdOK.Top = ToPixelsUserY(FromPixelsUserY(tabPreferences.Top, 0, 7290, 486) + FromPixelsUserHeight(tabPreferences.Height, 7290, 486) + 120, 0, 7290, 486)
      cmdCancel.Top = ToPixelsUserY(FromPixelsUserY(cmdOK.Top, 0, 7290, 486), 0, 7290, 486)
      Me.Height = TwipsToPixelsY(FromPixelsUserY(tabPreferences.Top, 0, 7290, 486) + FromPixelsUserHeight(tabPreferences.Height, 7290, 486) + 120 + FromPixelsUserHeight(cmdOK.Height, 7290, 486) + 750)
    End If

    ' After ReDim, each array has indexes 0 to 10, matching the highest tab index used below.
    Erase mabTabLoaded, mabTabDirty
    ReDim mabTabLoaded(10)
    ReDim mabTabDirty(10)

    SQL(mmLoadDefaults)

    PopulateTasksColorCombo()
    PopulateTasksSortColCombo()

    SQL(mmGetData)
    ' Runs after mmGetData, so the grid is filled once the data load has run.
    LoadWLMgrColumnDisplay()

    LoadCCProcessingData()

    With ctlHelpPaymentProcess
      .Mode = 1
      .HelpText = "Your GalraNo software is capable of handling credit card and electronic check transactions, alleviating the need for stand-alone credit card terminals or other point-of-sale devices. This service offers many features that can help increase efficiency, increase cash flow, and reduce costs. For more information or to request activation, please contact a representative " & vbCrLf & "at GalraNo Sales."
      .Go()
    End With

    'if the practice preference for CHSystemAlerts is True, then disable Show Alerts checkbox on user preference
    If gcOdbc.GetPracticePref(PreferenceKeyID.CHSystemAlerts_PrefKeyID, False) Then
      chkShowAlerts.Enabled = False
      chkShowAlerts.Visible = False
    End If

    If Not gcLicense.ValidateLicense(License.Product.Inventory) Then
      ' Label 8 and spinner 3 are hidden, and each later row moves into the slot of the row before
      ' it: 14 takes 2's Top, 2 takes 10's, 10 takes 9's, 9 takes 12's, 12 takes 11's, and 11
      ' takes the freed Top of 8. Each Top is read before it is overwritten, so the order of these
      ' lines cannot change.
      lblLogon(8).Visible = False
      spnLimit(3).Visible = False
      lblLogon(14).Top = lblLogon(2).Top
      spnLimit(8).Top = spnLimit(9).Top
      lblLogon(2).Top = lblLogon(10).Top
      spnLimit(9).Top = spnLimit(5).Top
      lblLogon(10).Top = lblLogon(9).Top
      spnLimit(5).Top = spnLimit(4).Top
      lblLogon(9).Top = lblLogon(12).Top
      spnLimit(4).Top = spnLimit(7).Top
      lblLogon(12).Top = lblLogon(11).Top
      spnLimit(7).Top = spnLimit(6).Top
      lblLogon(11).Top = lblLogon(8).Top
      spnLimit(6).Top = spnLimit(3).Top
    End If

    ' For product 11, every tab is first hidden and disabled. Then only tabs 0 and 7 are shown and
    ' marked loaded, tab 7 becomes current, and the mmLoadICS load runs.
    If giProductID = 11 Then
      For iCnt = 0 To tabPreferences.NumTabs - 1
        mabTabLoaded(iCnt) = False
        mabTabDirty(iCnt) = False
        vseUserPrefs(iCnt).TabStop = False
        tabPreferences.TabPages.Item(iCnt).Visible = False
        tabPreferences.TabPages.Item(iCnt).Enabled = False
      Next iCnt

      mabTabLoaded(7) = True
      mabTabLoaded(0) = True
      tabPreferences.TabPages.Item(0).Visible = True
      tabPreferences.TabPages.Item(0).Enabled = True
      tabPreferences.TabPages.Item(7).Visible = True
      tabPreferences.TabPages.Item(7).Enabled = True
      tabPreferences.CurrTab = 7
      tabPreferences.TabsPerPage = 0
      SQL(mmLoadICS)
    Else
      tabPreferences.FirstTab = 0
      tabPreferences.CurrTab = 0
      For iCnt = 0 To tabPreferences.NumTabs - 1
        mabTabLoaded(iCnt) = False
        mabTabDirty(iCnt) = False
        vseUserPrefs(iCnt).TabStop = False
      Next iCnt

      ' In the other branch all tabs stay available except tab 6, which is always hidden.
      tabPreferences.TabPages.Item(6).Visible = False

      ' True here means tab 4 stays visible. It turns False only when the user lacks all ten
      ' listed operations, so one granted operation keeps the tab.
      bUnavailable = True
      With gcSecurity
        If (Not .CheckOperation(PermPosOperation.mmInboxPref)) And (Not .CheckOperation(PermPosOperation.mmOutboxPref)) And (Not .CheckOperation(PermPosOperation.mmTrashPref)) And (Not .CheckOperation(PermPosOperation.mmSignDocPref)) And (Not .CheckOperation(PermPosOperation.mmRedactedDocsPref)) And (Not .CheckOperation(PermPosOperation.mmOtherEnclosuresPref)) And (Not .CheckOperation(PermPosOperation.mmMedicationHistoryPref)) And (Not .CheckOperation(PermPosOperation.mm3MPref)) And (Not .CheckOperation(PermPosOperation.mmReportsDocsPref)) And (Not .CheckOperation(PermPosOperation.mmReturnMailPref)) Then
          bUnavailable = False
        End If
      End With
      tabPreferences.TabPages.Item(4).Visible = bUnavailable


      ' Tab Preferences, Credit Card preference and Web Services preference

      If gcOdbc.GetPracticePref(PreferenceKeyID.NxCCSecurePath_PrefKeyID, False) = vbNullString Or gcOdbc.GetPracticePref(PreferenceKeyID.NxCCMerchantID_PrefKeyID, False) = vbNullString Then
        txtUserETMerchantID.Enabled = False
        txtUserETRegKeyID.Enabled = False
      End If

      If gcSecurity.CheckOperation(PermPosOperation.mmWebServicesPref) Then
        ' Tab 10 needs both the web services operation and a non-empty user name practice
        ' preference.
        tabPreferences.TabPages.Item(10).Visible = (gcOdbc.GetPracticePref(PreferenceKeyID.NGQSUserName_PrefKeyID, False) <> vbNullString)
      Else
        tabPreferences.TabPages.Item(10).Visible = False
      End If
      ' Tab Preferences end

      tabPreferences.TabsPerPage = 0

    End If

    If Not gcLicense.ValidateLicense(License.Product.EOB_ImageRedact_Pkg) Then
      chkRedactNormal.Visible = False
    Else
      chkRedactNormal.Text = "Redact EOB with single rectangle"
    End If

    If gcLicense.ValidateLicense(License.Product.Template_Design) Then
      cboDefaultTemplate.Visible = True
    Else
      cboDefaultTemplate.Visible = False
    End If

    InitializePrintingTree(Me)

    With ctlHelpPaymentProcess
      .Mode = 1
      .HelpText = "Your GalraNo software is capable of handling credit card and electronic check transactions, alleviating the need for stand-alone credit card terminals or other point-of-sale devices. This service offers many features that can help increase efficiency, increase cash flow, and reduce costs. For more information or to request activation, please contact a representative " & vbCrLf & " at GalraNo Sales."
      .Go()
    End With

    ' The category combo starts enabled only when its checkbox is checked, as loaded above.
    If chkDiagCategory.Checked Then
      cboDiagCategory.Enabled = True
    Else
      cboDiagCategory.Enabled = False
    End If

    mbDirty = False
    mbCustomChartsDirty = False
    mbAdvisorDirty = False
    mbToolbarPrefs = False
    mbForceUnload = False

    ValidateData(False)

    gcPlaybook.MMStatusMsg(MMStatusMsgCalls.MMSM_ClearAll, Nothing)
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
  End Sub

#Region "List Box events"
  ''' <summary>
  ''' Only AreaType 5 with a selected row opens the chart, and it opens in the edit mode of
  ''' frmPracticeHoliday's FormModes enum.
  ''' </summary>
  Private Sub lstCustomCharts_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, _
    ByVal Button As Short, ByVal Shift As Short) Handles lstCustomCharts.ItemDblClick
    Dim iTemp As Short

    If AreaType = 5 Then
      With mclstCustomCharts
        iTemp = CShort(.ListIndex)
        If iTemp < 0 Then
          Exit Sub
        End If

        OpenCustomChart(frmPracticeHoliday.FormModes.mmModeEdit)
      End With
    End If
  End Sub

  Private Sub lstCustomCharts_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstCustomCharts.MouseUp
    ' A hit-test result of 0 ends handling, so no menu appears for that position.
    Dim lRow As Short = CShort(lstCustomCharts.HitTest(CInt(X), CInt(Y)))

    If lRow = 0 Then Exit Sub

    If Button = MouseButtonConstants.RightButton Then
      DisplayPopupMenu(Nothing)
    End If
  End Sub

  Private Sub lstPrinting_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstPrinting.MouseUp
    Dim bModified As Boolean

    'check RIGHT mouse click 
    If Button = MouseButtonConstants.RightButton And lstPrinting.ListIndex >= 0 Then
      bModified = ShowPrinterPopupMenu(Me, "U") ' display popup menu and update printer list
    Else
      If mclstPrinting.DependentCount(mclstPrinting.ListIndex, 1) > 0 And Not mclstPrinting.ItemExpand(mclstPrinting.ListIndex, Nothing) Then
        mclstPrinting.ItemExpand(mclstPrinting.ListIndex, Nothing) = True
      ElseIf mclstPrinting.DependentCount(mclstPrinting.ListIndex, 1) > 0 And mclstPrinting.ItemExpand(mclstPrinting.ListIndex, Nothing) Then
        mclstPrinting.ItemExpand(mclstPrinting.ListIndex, Nothing) = False
      End If
    End If

    ' Only a change reported by the popup marks the printing tab and the form dirty and rebuilds
    ' the tree; expanding or collapsing nodes does neither.
    If bModified Then
      mabTabDirty(mmTabPrinting) = True
      mbDirty = True
      RefreshPrintingTree(Me, "U")
    End If
  End Sub

  Private Sub lstTableLeft_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, _
    ByVal Button As Short, ByVal Shift As Short) Handles lstTableLeft.ItemClick
    Dim iRight As Short
    Dim iLeft As Short

    ' Only a button-1 click on column 1 with AreaType 5 toggles the left check. A right-side row
    ' whose column 0 text matches the clicked left row is then unchecked, whichever way the left
    ' check went. Only the first match is touched, because the loop exits on it.
    If ColNum = 1 And AreaType = 5 And Button = 1 Then
      mclstTableLeft.Checked(Index) = Not mclstTableLeft.Checked(Index)
      For iRight = 0 To mclstTableRight.ListCount - 1
        iLeft = CShort(Index)
        If mclstTableLeft.TextMatrix(iLeft, 0, Nothing) = mclstTableRight.TextMatrix(iRight, 0, Nothing) Then
          mclstTableRight.Checked(iRight) = False
          Exit For
        End If
      Next iRight
      ' Set whenever the toggle happens, even if no right-side row matched.
      mbAdvisorDirty = True
    End If
  End Sub
#End Region
End Class
