' Event handlers for part of the enterprise preferences form. Most handlers set mbDirty when the
' user edits a control, and skip that while mbLoading is set. Others keep dependent controls
' enabled, locked or colored to match a check box. The credit card processing grid toggles a check
' picture in column 2 and, depending on that, unlocks or clears columns 3 and 4 of the row. The
' RHIO list handler enforces selection rules across picture columns 9 to 14 of mclstMultipleRHIOs,
' and it restores the previous check and shows a message when a click would break a rule.
' GetEMPI_url reads one enterprise_prefs column into mgEMPIUrl and txtEMPIUrl.
Partial Class frmEnterprisePrefs

  Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "**************************** MODULE LEVEL VARIABLES ***********************************"

#End Region

#Region "**************************** SPREAD EVENTS *********************************************"

  ''' <summary>
  ''' Only a click in column 2 of a data row does anything, and nothing happens while
  ''' chkCCProcessing is unchecked or the form is loading. An empty column 2 gets the check picture,
  ''' but only if column 1 of that row has text. When column 1 also equals the
  ''' DEFAULT_CLIENT_PASSWORD enterprise preference, columns 3 and 4 are whitened and unlocked. A
  ''' checked column 2 is cleared, and columns 3 and 4 are emptied, grayed and locked. Both branches
  ''' set mmCCProcessingCellDirty, even when column 1 was blank and no check was placed.
  ''' </summary>
  Private Sub sprCCProcessing_ClickEvent(ByVal eventSender As Object,
                                         ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprCCProcessing.ClickEvent
    Dim lCol As Integer
    Dim lRow As Integer
    Dim lDisabled As Object

    With sprCCProcessing
      ' Only Unchecked stops here, so an Indeterminate check state still lets clicks through.
      If chkCCProcessing.CheckState = CheckState.Unchecked Then
        Exit Sub
      End If

      lRow = eventArgs.Row
      lCol = eventArgs.Col
      ' Column 0, the key column 1 and header row 0 are ignored.
      If lCol <= 1 Then Exit Sub
      If lRow = 0 Then Exit Sub

      If Not mbLoading Then
        mbDirty = True

        Select Case lCol
          Case 2
            .Col = 2
            .Row = lRow

            .Col = lCol

            .Row = lRow

            ' The spread works on a current cell chosen by .Col and .Row, so every property read
            ' or write below applies to the cell set just before it. Here that cell is (lRow, 2).
            If .TypePictPicture Is Nothing Then

              .Col = 1
              ' A row with no text in column 1 cannot be checked.
              If .Text <> vbNullString Then

                .Col = 2
                .TypePictPicture = imgCheck.Image

                .Row = lRow

                .BackColor = System.Drawing.Color.White

                .TypePictPicture = imgCheck.Image

                .Col = 1
                ' Only the row whose column 1 matches the stored preference gets editable columns
                ' 3 and 4. Other rows keep their current lock and color.
                If .Text = gcOdbc.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.DEFAULT_CLIENT_PASSWORD, False) Then
                  .Col = 3
                  .Row = lRow
                  .BackColor = System.Drawing.Color.White
                  .Lock = False

                  .Col = 4
                  .Row = lRow
                  .BackColor = System.Drawing.Color.White
                  .Lock = False
                End If

              End If

              mmCCProcessingCellDirty = True

            Else
              .TypePictPicture = Nothing

              .Col = 2
              .Row = lRow

              .TypePictPicture = Nothing

              ' Unchecking wipes columns 3 and 4, so no value stays behind for a row that is no
              ' longer selected.
              .Col = 3
              .Row = lRow

              .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
              .Text = vbNullString
              .Lock = True

              .Col = 4
              .Row = lRow
              .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
              .Text = vbNullString
              .Lock = True

              mmCCProcessingCellDirty = True

            End If
        End Select
      End If

    End With
  End Sub

  ''' <summary>
  ''' Leaving the grid raises no LeaveCell for the active cell, so the active column and row are
  ''' passed to the LeaveCell handler. Leaving from column 3 or higher then marks the form dirty in
  ''' the same way as moving between cells.
  ''' </summary>
  Private Sub sprCCProcessing_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprCCProcessing.Leave
    Dim gotFocus As New GalraNo.Epm.Components.UI.MITAREXSpread.SpreadLeaveCellArgs()

    gotFocus.Col = sprCCProcessing.ActiveCol
    gotFocus.Row = sprCCProcessing.ActiveRow
    sprCCProcessing_LeaveCell(sender, gotFocus)
  End Sub

  Private Sub sprCCProcessing_LeaveCell(ByVal eventSender As Object,
                                        ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadLeaveCellArgs) Handles sprCCProcessing.LeaveCell
    Dim lngCol As Integer

    lngCol = eventArgs.Col

    ' Leaving columns 1 or 2 changes nothing. Any other column sets mbDirty unless loading. This
    ' path does not set mmCCProcessingCellDirty.
    Select Case lngCol
      Case 1, 2

      Case Else
        If mbLoading Then
          Exit Sub
        End If
        mbDirty = True
    End Select
  End Sub

  ''' <summary>
  ''' Typing in any cell sets both dirty flags unless loading. The password character is applied to
  ''' column 4 on every edit, even during loading.
  ''' </summary>
  Private Sub sprCCProcessing_CellEditChange(ByVal col As Integer, ByVal row As Integer) Handles sprCCProcessing.CellEditChange
    If mbLoading = False Then
      mbDirty = True
      mmCCProcessingCellDirty = True
    End If

    If col = 4 Then
      With sprCCProcessing
        .Col = col
        .Row = row
        .TypeEditPasswordChar = "*"c
      End With
    End If

  End Sub

#End Region

#Region "**************************** CONTROL EVENTS  *******************************************"

  Private Sub chkEnableAdvSim_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableAdvSim.CheckStateChanged

    If mbLoading = False Then
      If chkEnableAdvSim.CheckState = System.Windows.Forms.CheckState.Checked Then
        ' If the answer is not Yes, resetting CheckState raises this handler again with Unchecked,
        ' and that second run disables the dependent controls. mbDirty is set whatever the answer.
        If gcMisc.ShowMessageBox("Enabling Advanced SIM Libraries cannot be undone once it is turned on. Are you sure you want to enable this feature?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "") <> MsgBoxResult.Yes Then
          chkEnableAdvSim.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
      End If

      mbDirty = True
    End If

    'turn pricing regions on and off
    If chkEnableAdvSim.CheckState = System.Windows.Forms.CheckState.Checked Then
      ' This block runs during loading as well, so the enabled state and background colors follow
      ' the loaded value of chkEnableAdvSim.
      cboDefPricingRegionLib.Enabled = True
      cboDefPricingRegionSelfPay.Enabled = True

      txtUserDefinedPrice1.Enabled = True
      txtUserDefinedPrice2.Enabled = True

      txtUserDefinedPrice1.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
      txtUserDefinedPrice2.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)

      chkUseDefaultLib.Enabled = True
      ' txtAlert becomes editable only when chkUseDefaultLib is also checked.
      If chkUseDefaultLib.Checked = True Then
        txtAlert.Enabled = True
      Else
        txtAlert.Enabled = False
      End If

      chkRequireEffLoc.Enabled = True
    Else
      cboDefPricingRegionLib.Enabled = False
      cboDefPricingRegionSelfPay.Enabled = False

      txtUserDefinedPrice1.Enabled = False
      txtUserDefinedPrice2.Enabled = False

      txtUserDefinedPrice1.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
      txtUserDefinedPrice2.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)

      chkUseDefaultLib.Enabled = False
      txtAlert.Enabled = False

      chkRequireEffLoc.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' A text change goes through the click handler, so typing and picking both record the use and
  ''' mark the form dirty.
  ''' </summary>
  Private Sub cboDefPricingRegionSelfPay_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefPricingRegionSelfPay.Change
    cboDefPricingRegionSelfPay_ClickEvent(cboDefPricingRegionSelfPay, New System.EventArgs())
  End Sub

  Private Sub cboDefPricingRegionSelfPay_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefPricingRegionSelfPay.ClickEvent
    ' UseObject is called even while loading; only mbDirty is held back by mbLoading.
    gcEventSettings.UseObject(cboDefPricingRegionSelfPay, GalraNo.Epm.Components.EventSettings.EventAction.ECLICK, Nothing)
    If mbLoading = False Then
      mbDirty = True
    End If
  End Sub
  Private Sub cboDefPricingRegionSelfPay_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboDefPricingRegionSelfPay.KeyDownEvent
    ' Only the Down arrow key is passed on as EKEYDOWN.
    If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
      gcEventSettings.UseObject(cboDefPricingRegionSelfPay, GalraNo.Epm.Components.EventSettings.EventAction.EKEYDOWN, Nothing)
    End If
  End Sub

  ''' <summary>
  ''' Same routing as the self-pay combo: a change is handled exactly like a click.
  ''' </summary>
  Private Sub cboDefPricingRegionLib_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefPricingRegionLib.Change
    cboDefPricingRegionLib_ClickEvent(cboDefPricingRegionLib, New System.EventArgs())
  End Sub

  Private Sub cboDefPricingRegionLib_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefPricingRegionLib.ClickEvent
    gcEventSettings.UseObject(cboDefPricingRegionLib, GalraNo.Epm.Components.EventSettings.EventAction.ECLICK, Nothing)
    If mbLoading = False Then
      mbDirty = True
    End If
  End Sub
  Private Sub cboDefPricingRegionLib_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboDefPricingRegionLib.KeyDownEvent
    If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
      gcEventSettings.UseObject(cboDefPricingRegionLib, GalraNo.Epm.Components.EventSettings.EventAction.EKEYDOWN, Nothing)
    End If
  End Sub


  ''' <summary>
  ''' Like the other text boxes in this file, only user edits after loading set mbDirty.
  ''' </summary>
  Private Sub txtUserDefinedPrice1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserDefinedPrice1.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtUserDefinedPrice2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserDefinedPrice2.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub chkBatchTransaction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBatchTransaction.CheckedChanged
    ' The text box is editable only while the box is checked.
    txtBatchTransaction.Enabled = chkBatchTransaction.Checked

    If chkBatchTransaction.Checked Then
      ' A checked box with an empty text box turns the label red and bold to show that a value is
      ' required. Otherwise the label goes back to the enabled text color and regular weight.
      If String.IsNullOrEmpty(txtBatchTransaction.Text) Then
        lblBatchTransaction.ForeColor = Color.Red
        lblBatchTransaction.Font = New Font(lblBatchTransaction.Font, FontStyle.Bold)
      Else
        lblBatchTransaction.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
        lblBatchTransaction.Font = New Font(lblBatchTransaction.Font, FontStyle.Regular)
      End If
    Else
      lblBatchTransaction.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
      lblBatchTransaction.Font = New Font(lblBatchTransaction.Font, FontStyle.Regular)
    End If

    ' No loading guard here, so setting the check box during load also marks the form dirty.
    mbDirty = True
  End Sub

  Private Sub txtBatchTransaction_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBatchTransaction.Change
    ' The label is recolored without looking at chkBatchTransaction, and mbDirty is set even while
    ' loading.
    If String.IsNullOrEmpty(txtBatchTransaction.Text) Then
      lblBatchTransaction.ForeColor = Color.Red
      lblBatchTransaction.Font = New Font(lblBatchTransaction.Font, FontStyle.Bold)
    Else
      lblBatchTransaction.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
      lblBatchTransaction.Font = New Font(lblBatchTransaction.Font, FontStyle.Regular)
    End If

    mbDirty = True
  End Sub

  Private Sub chkRSMClientOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRSMClientOnly.CheckedChanged
    If Not mbLoading Then
      ' The two RSM check boxes act as an exclusive pair: each handler sets the other box to the
      ' opposite value. For example, checking client-only clears server-client. Its handler then
      ' sets client-only to True, which it already is, so no further event fires and the chain
      ' stops.
      If chkRSMClientOnly.Checked Then
        chkRSMServerClient.Checked = False
      Else
        chkRSMServerClient.Checked = True
      End If
      mbDirty = True
    End If
  End Sub

  Private Sub chkRSMServerClient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRSMServerClient.CheckedChanged
    If Not mbLoading Then
      ' Mirror of the client-only handler. Either box always ends up the opposite of the other
      ' once the form has loaded.
      If chkRSMServerClient.Checked Then
        chkRSMClientOnly.Checked = False
      Else
        chkRSMClientOnly.Checked = True
      End If
      mbDirty = True
    End If
  End Sub

  Private Sub rbRSMClientOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    If Not mbLoading Then
      mbDirty = True
    End If
  End Sub

  ''' <summary>
  ''' Task sub-group text edits mark the form dirty only after loading.
  ''' </summary>
  Private Sub txtTaskSubGrp1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaskSubGrp1.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtTaskSubGrp2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaskSubGrp2.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub


  ''' <summary>
  ''' Same loading guard as the other text handlers.
  ''' </summary>
  Private Sub txtImmQuerySerUrl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImmQuerySerUrl.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  ''' <summary>
  ''' Each of the ten vendor match boxes has its own handler with the same guard. A new box needs
  ''' its own handler before its edits mark the form dirty.
  ''' </summary>
  Private Sub txtUDVendorMatch1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUDVendorMatch1.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtUDVendorMatch2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUDVendorMatch2.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtUDVendorMatch3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUDVendorMatch3.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtUDVendorMatch4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUDVendorMatch4.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtUDVendorMatch5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUDVendorMatch5.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtUDVendorMatch6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUDVendorMatch6.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtUDVendorMatch7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUDVendorMatch7.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtUDVendorMatch8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUDVendorMatch8.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtUDVendorMatch9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUDVendorMatch9.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub txtUDVendorMatch10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUDVendorMatch10.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  Private Sub chkUseDefaultLib_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseDefaultLib.CheckStateChanged
    If mbLoading = False Then
      ' Unchecking empties txtAlert before disabling it, so no alert text is kept without the
      ' default library. The cleared text also raises txtAlert's own TextChanged. During loading
      ' this handler changes nothing; chkEnableAdvSim's handler sets txtAlert's enabled state
      ' instead.
      If chkUseDefaultLib.CheckState = System.Windows.Forms.CheckState.Checked Then
        txtAlert.Enabled = True
      Else
        txtAlert.Text = vbNullString
        txtAlert.Enabled = False
      End If

      mbDirty = True
    End If


  End Sub

  Private Sub txtAlert_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAlert.TextChanged
    If mbLoading Then
      Exit Sub
    End If

    mbDirty = True
  End Sub

  ''' <summary>
  ''' Only user changes mark the form dirty.
  ''' </summary>
  Private Sub chkRequireEffLoc_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRequireEffLoc.CheckStateChanged
    If mbLoading = False Then
      mbDirty = True
    End If
  End Sub

  Private Sub cmdDrillRHIOs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDrillRHIOs.Click
    Dim lSearchAddRemove As New GalraNo.Epm.Components.Search.SearchAddRemove.SearchAddRemove(gcMisc, gcOdbc, gcPlaybook)
    ' Errors after this point jump to ERROR_HANDLER, which reports them under this method's name
    ' and leaves through EXIT_HANDLER.
    On Error GoTo ERROR_HANDLER

    If mbLoading Then Exit Sub
    ' The form is marked dirty before the search opens, whether or not the user then changes the
    ' list.
    mbDirty = True

    With lSearchAddRemove
      ' The search works directly on mclstMultipleRHIOs in PreferredRHIOs mode, so its additions
      ' and removals land in the list shown on the form.
      .ListPass = mclstMultipleRHIOs
      .Mode = GalraNo.Epm.Components.Search.SearchAddRemove.AddRemoveSearchMode.PreferredRHIOs
      .SearchItems()
    End With

    ' Runs after the search returns, so it sees the list as the search left it.
    ShowPrefRHIOListCheckMark()

EXIT_HANDLER:
    lSearchAddRemove = Nothing
    Exit Sub
ERROR_HANDLER:
    gcMisc.MMErrorMsg(Err, TypeName(Me), "cmdDrillRHIOs_Click")
    GoTo EXIT_HANDLER
  End Sub

  ''' <summary>
  ''' Builds a one-column SELECT of EMPI_url from enterprise_prefs for the current enterprise, loads
  ''' the result through DBLoadArray, and copies the first value into mgEMPIUrl and the text box.
  ''' </summary>
  Sub GetEMPI_url()

    Dim lSqlParameter(0, 0) As String
    Dim lSQL As New GalraNo.Epm.Components.Odbc.MITAREXTransType
    Dim lRet As Short
    Dim lExtra As Short

    With lSQL
      .Init()
      .Trans = "SELECT"
      .Columns = " EMPI_url "
      ' Doubling single quotes keeps the id inside one SQL string literal; for example a'b becomes
      ' a''b.
      .Where = " WHERE enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
      .Table = " enterprise_prefs "
    End With
    ' The array is declared as (0,0) and then read at (1,1), so the value depends on DBLoadArray
    ' filling it with at least one row and column. The returned code in lRet is not checked here.
    lRet = gcMisc.Process(gcOdbc.DBLoadArray(lSQL, lSqlParameter, lExtra, 0, Nothing))

    mgEMPIUrl = lSqlParameter(1, 1).ToString
    txtEMPIUrl.Text = mgEMPIUrl

    lSqlParameter = Nothing
  End Sub

  ''' <summary>
  ''' Applies check-mark rules to picture columns of mclstMultipleRHIOs. Column 9 allows one check
  ''' across the list. Column 10 allows one preferred MPI, and column 11 (additional MPI) needs some
  ''' row checked in column 10. Column 12 allows one check, column 13 needs some row checked in
  ''' column 12, and column 14 toggles freely.
  ''' </summary>
  Private Sub lstRHIOs_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstRHIOs.ItemClick
    On Error GoTo ErrHandler

    Const ADDITIONAL_MPI As Integer = 11
    Const PREFERRED_MPI As Integer = 10

    ' The form is marked dirty before the area and button filter, so any click on the list counts
    ' as a change.
    mbDirty = True

    ' The handler continues only when AreaType is 5 and Button is 1; any other combination exits.
    If AreaType <> 5 Or Button <> 1 Then
      Exit Sub
    End If

    Dim lbSiemensInList As Boolean = False
    Dim lbMPIChecked1 As Boolean
    Dim lbMPIChecked2, lbMPIChecked3, lbMPIChecked4, lbMPIChecked5 As Boolean
    Dim lbExportChecked1 As Boolean
    Dim lbExportChecked2 As Boolean
    Dim lnSiemensIndex As Integer = 0

    lbMPIChecked2 = False
    lbMPIChecked3 = False
    lbMPIChecked4 = False
    lbMPIChecked5 = False
    lbMPIChecked1 = False
    lbExportChecked1 = False
    lbExportChecked2 = False

    Dim lnListCount, lnIndex As Integer

    With mclstMultipleRHIOs
      lnListCount = .ListCount
      If lnListCount = 0 Then
        Exit Sub
      End If

      ' The scan records the last row whose column 2 value is 4100. CInt raises an error for
      ' non-numeric text, and ErrHandler then reports it.
      For lnIndex = 0 To lnListCount - 1
        If CInt(mclstMultipleRHIOs.CellText(lnIndex, 2).ToString) = 4100 Then
          lbSiemensInList = True
          lnSiemensIndex = lnIndex
        End If
      Next
    End With

    ' While that row is in the list, any click in column 10 is refused with a message.
    If lbSiemensInList And ColNum = 10 Then
      gcMisc.ShowMessageBox("Siemens must be the Preferred MPI System if appearing in list. To select another Preferred MPI System remove Siemens from the list first.", MsgBoxStyle.Exclamation, "")
      Exit Sub
    End If

    ' A click in column 11 on that same row is also refused, so it cannot become an additional
    ' system.
    If lbSiemensInList And ColNum = 11 And lnSiemensIndex = Index Then
      gcMisc.ShowMessageBox("Siemens must be the Preferred MPI System if appearing in list. To select another Preferred MPI System remove Siemens from the list first.", MsgBoxStyle.Exclamation, "")
      Exit Sub
    End If

    Select Case ColNum

      Case PREFERRED_MPI
        With mclstMultipleRHIOs

          ' The clicked cell is read by Index. If it is empty, the row's column 2 value is kept in
          ' mgExternal_id before the check is set.
          If TypeOf .CellPicture(Index, CInt(ColNum), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
            lbMPIChecked1 = False
            mgExternal_id = .CellText(Index, 2).ToString
          Else
            lbMPIChecked1 = True
          End If

          ' Unchecking the preferred MPI is undone if any row has column 11 checked. For example,
          ' with row 0 preferred and row 2 additional, clicking row 0 clears the check, the scan
          ' finds row 2, and the check is put back with a warning.
          If lbMPIChecked1 Then
            .CellPicture(Index, PREFERRED_MPI, Nothing) = Nothing
            With mclstMultipleRHIOs
              lnListCount = .ListCount
              If lnListCount = 0 Then
                Exit Sub
              End If

              For lnIndex = 0 To lnListCount - 1
                If Not (TypeOf .CellPicture(lnIndex, CInt(ColNum + 1), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
                  lbMPIChecked2 = True
                End If
              Next
            End With

            If lbMPIChecked1 = True And lbMPIChecked2 = True Then
              gcMisc.ShowMessageBox("At least one Preferred MPI System must exist if an additional system is selected.", MsgBoxStyle.Exclamation, "")
              .CellPicture(Index, PREFERRED_MPI, Nothing) = pCheck
            End If

            Exit Sub
          Else
            ' Checking writes to .ListIndex, the selected row, while the test above read Index. It
            ' clears column 11 on that row and clears column 10 on every row, so at most one
            ' preferred MPI remains.
            .BulkUpdate = True

            .CellPicture(.ListIndex, CInt(ColNum + 1), Nothing) = Nothing

            Dim liCount1 As Integer

            For liCount1 = 0 To CInt(Me.mclstMultipleRHIOs.ListCount - 1)
              If Not (TypeOf .CellPicture(liCount1, CInt(ColNum), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
                .CellPicture(liCount1, PREFERRED_MPI, Nothing) = Nothing
              End If
            Next liCount1

            .CellPicture(.ListIndex, CInt(ColNum), Nothing) = pCheck

            'also uncheck Additional MPI if checked
            .CellPicture(.ListIndex, CInt(ColNum + 1), Nothing) = Nothing

            'show check mark in column via property
            .CellPictureAlign(.ListIndex, ColNum, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.NGEPMPicAlignCenter

            .BulkUpdate = False
          End If
        End With
      Case ADDITIONAL_MPI
        With mclstMultipleRHIOs
          If TypeOf .CellPicture(Index, CInt(ColNum), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
            lbMPIChecked1 = False
          Else
            lbMPIChecked1 = True
          End If

          ' Unchecking an additional MPI has no rule and simply clears the cell.
          If lbMPIChecked1 Then
            .CellPicture(Index, ADDITIONAL_MPI, Nothing) = Nothing
          Else
            .BulkUpdate = True
            ' lbMPIChecked4 remembers whether this row was the preferred MPI before column 10 is
            ' cleared, because a row cannot be both preferred and additional.
            If Not (TypeOf .CellPicture(.ListIndex, CInt(ColNum - 1), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
              lbMPIChecked4 = True
            Else
              lbMPIChecked4 = False
            End If
            .CellPicture(.ListIndex, CInt(ColNum - 1), Nothing) = Nothing
            With mclstMultipleRHIOs
              lnListCount = .ListCount
              If lnListCount = 0 Then
                Exit Sub
              End If

              For lnIndex = 0 To lnListCount - 1
                If Not (TypeOf .CellPicture(lnIndex, CInt(ColNum - 1), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
                  lbMPIChecked3 = True
                End If
              Next
            End With

            ' lbMPIChecked1 is False in this branch, so the test fails only when no row still has
            ' column 10 checked. The cleared preferred check is then restored and nothing is
            ' added. For example, with row 1 the only preferred row, clicking row 1 in column 11
            ' leaves row 1 preferred.
            If lbMPIChecked1 = False And lbMPIChecked3 = False Then
              gcMisc.ShowMessageBox("At least one Preferred MPI System must exist if an additional system is selected.", MsgBoxStyle.Exclamation, "")

              If lbMPIChecked4 Then
                .CellPicture(.ListIndex, CInt(ColNum - 1), Nothing) = pCheck
              End If
              .BulkUpdate = False
              Exit Sub
            End If

            .CellPicture(.ListIndex, CInt(ColNum), Nothing) = pCheck
            .CellPictureAlign(.ListIndex, ColNum, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.NGEPMPicAlignCenter
            .BulkUpdate = False

          End If
        End With

      Case 12
        With mclstMultipleRHIOs
          If TypeOf .CellPicture(Index, CInt(ColNum), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
            lbMPIChecked1 = False
          Else
            lbMPIChecked1 = True
          End If

          ' Column 12 mirrors column 10 without the messages. A check moves to the selected row,
          ' clears it from all other rows, and removes the same row's column 13 check.
          If lbMPIChecked1 Then
            .CellPicture(Index, 12, Nothing) = Nothing
          Else
            .BulkUpdate = True

            .CellPicture(.ListIndex, CInt(ColNum + 1), Nothing) = Nothing

            Dim liCount1 As Integer

            For liCount1 = 0 To CInt(Me.mclstMultipleRHIOs.ListCount - 1)
              If Not (TypeOf .CellPicture(liCount1, CInt(ColNum), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
                .CellPicture(liCount1, 12, Nothing) = Nothing
              End If
            Next liCount1

            .CellPicture(.ListIndex, CInt(ColNum), Nothing) = pCheck

            .CellPicture(.ListIndex, CInt(ColNum + 1), Nothing) = Nothing

            .CellPictureAlign(.ListIndex, ColNum, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.NGEPMPicAlignCenter

            .BulkUpdate = False
          End If
        End With

      Case 13
        With mclstMultipleRHIOs
          If TypeOf .CellPicture(Index, CInt(ColNum), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
            lbMPIChecked1 = False
          Else
            lbMPIChecked1 = True
          End If

          If lbMPIChecked1 Then
            .CellPicture(Index, 13, Nothing) = Nothing
          Else
            .BulkUpdate = True
            ' Column 13 mirrors column 11 paired with column 12. The row's own column 12 check is
            ' noted, cleared, and put back if no row is left checked in column 12.
            If Not (TypeOf .CellPicture(.ListIndex, CInt(ColNum - 1), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
              lbExportChecked1 = True
            Else
              lbExportChecked1 = False
            End If
            .CellPicture(.ListIndex, CInt(ColNum - 1), Nothing) = Nothing
            With mclstMultipleRHIOs
              lnListCount = .ListCount
              If lnListCount = 0 Then
                Exit Sub
              End If

              For lnIndex = 0 To lnListCount - 1
                If Not (TypeOf .CellPicture(lnIndex, CInt(ColNum - 1), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
                  lbExportChecked2 = True
                End If
              Next
            End With

            If lbMPIChecked1 = False And lbExportChecked2 = False Then
              gcMisc.ShowMessageBox("At least one Preferred Export System must exist if an additional system is selected.", MsgBoxStyle.Exclamation, "")

              If lbExportChecked1 Then
                .CellPicture(.ListIndex, CInt(ColNum - 1), Nothing) = pCheck
              End If
              .BulkUpdate = False
              Exit Sub
            End If

            .CellPicture(.ListIndex, CInt(ColNum), Nothing) = pCheck
            .CellPictureAlign(.ListIndex, ColNum, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.NGEPMPicAlignCenter
            .BulkUpdate = False

          End If
        End With

      Case 9
        Const PREFERRED_EXPORT As Integer = 9

        With mclstMultipleRHIOs
          If TypeOf .CellPicture(Index, CInt(ColNum), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
            lbMPIChecked1 = False
          Else
            lbMPIChecked1 = True
          End If

          ' Unchecking column 9 simply clears it. Checking first clears column 9 on every row, so
          ' the selected row's cell is then empty and receives the check, leaving a single check
          ' in the column.
          If lbMPIChecked1 Then
            .CellPicture(Index, PREFERRED_EXPORT, Nothing) = Nothing
          Else
            Dim liCount As Integer

            liCount = .ListCount
            If liCount = 0 Then
              Exit Sub
            End If

            Dim liCount1 As Integer

            .BulkUpdate = True
            For liCount1 = 0 To liCount - 1
              .CellPicture(liCount1, CInt(ColNum), Nothing) = Nothing
            Next liCount1
            .BulkUpdate = False


            If TypeOf .CellPicture(.ListIndex, CInt(ColNum), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
              .CellPicture(.ListIndex, CInt(ColNum), Nothing) = pCheck
              .CellPictureAlign(.ListIndex, ColNum, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.NGEPMPicAlignCenter
            Else
              .CellPicture(.ListIndex, CInt(ColNum), Nothing) = Nothing
            End If
          End If
        End With

      Case 14
        With mclstMultipleRHIOs
          .BulkUpdate = True
          ' Column 14 toggles on the selected row only, with no checks against other rows.
          If TypeOf .CellPicture(.ListIndex, CInt(ColNum), Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
            .CellPicture(.ListIndex, CInt(ColNum), Nothing) = pCheck
            .CellPictureAlign(.ListIndex, ColNum, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.NGEPMPicAlignCenter
          Else
            .CellPicture(.ListIndex, CInt(ColNum), Nothing) = Nothing
          End If
          .BulkUpdate = False
        End With
    End Select

EXIT_HANDLER:
    Exit Sub
' Any runtime error in the handler, including a failed CInt in the scan, is reported with this
' method's name and the handler then exits.
ErrHandler:
    gcMisc.MMErrorMsg(Err, TypeName(Me), "lstRHIOs_ItemClick")
    GoTo EXIT_HANDLER
  End Sub

#End Region

End Class
