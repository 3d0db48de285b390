' Resets the person-lookup form's search criteria and handles events from its combo boxes.
' ClearCriteria blanks the shared text fields, lists and form-level filter strings. It clears a
' source-specific pane only when geSource matches that source and the pane is visible. The
' category and document-type combos rebuild quoted, comma-separated lists of selected codes and
' descriptions, plus dirty flags that record whether anything is selected. Most other combos send
' CloseUp and Leave through their ClickEvent handler, which does nothing while mbLoading is set;
' otherwise it reports the action to gcEventsSettings, and the location, rendering and sex
' handlers then call ValidateSearch.
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmPersonLookup
  Inherits GalraNo.Epm.Base.NGEPMBaseForm
  Implements IMessageFilter
    ' The search-by choices: column 1 of cboSearchBy, as the search reads them (frmPersonLookup.8:
    ' 0 med_rec_nbr, 1 person_nbr, 2 other_id_number).
    Private Enum SearchBy
        ''' <summary>
        ''' Each value is compared through CStr with the text in column 1 of cboSearchBy, so that
        ''' column must hold exactly "0", "1" or "2" for a match.
        ''' </summary>
        ngSearchByMedRecNbr = 0
        ngSearchByPersonNbr = 1
        ngSearchByOtherIdNbr = 2
    End Enum


  Private Sub ClearCriteria()
    ' An error jumps to the handler, which reports it with this routine's name through MMErrorMsg,
    ' so any reset after the failing line is skipped.
    On Error GoTo Error_Renamed

    Dim lRow As Short

    '------------------------Vitals Tab
    txtLast.Text = vbNullString
    txtFirst.Text = vbNullString
    txtMiddle.Text = vbNullString
    txtPrev.Text = vbNullString
    txtMaidenName.Text = vbNullString
    txtMedRec.Text = vbNullString
    txtL4DSSN.Text = vbNullString
    txtDOBSecure.Text = vbNullString
    txtEncounterNbr.Text = vbNullString
    txtHomePhone.Text = vbNullString
    txtHomePhone.Refresh()
    cboSex.Text = vbNullString
    ' Both Text and ListIndex are reset so that no typed text or selected item is left in the
    ' combo.
    cboSex.ListIndex = -1
    txtBirthDate.Text = vbNullString
    txtBirthDate.Refresh()
    txtSSN.Text = vbNullString
    txtSSN.Refresh()
    txtCity.Text = vbNullString
    txtAddress1.Text = vbNullString
    txtZipCode.Text = vbNullString

    '-----------------------Filter by
    txtPolicyNbr.Text = vbNullString
    ' The result list and the count label are cleared together, so the label reads 0 for the empty
    ' list.
    mclstListing.Clear()
    lblNumRecs.Text = CStr(0)

    cboSpecialty.ListIndex = -1
    cboSpecialty.Text = vbNullString

    cboLocation.ListIndex = -1

    txtExternalID.Text = vbNullString
    ' While mbLoading is set, a document-type list already held is kept, but its description is
    ' still cleared on the next line. The two strings can therefore disagree until
    ' BuildDocTypeList runs again.
    If Not mbLoading Then msDocTypeList = vbNullString
    txtUDSearch.Text = vbNullString
    msDocTypeListDesc = vbNullString
    msCategoryList = vbNullString
    msCategoryListDesc = vbNullString

    ' The dirty flags are reset to match the emptied lists, which BuildCategoryList and
    ' BuildDocTypeList set again only when an item is selected.
    mbDocTypeDirty = False
    mbCategoryDirty = False
    mbSearchNonPersonImages = False

    ' View-by returns to its first entry rather than to no selection, unlike the other combos
    ' here.
    cboViewBy.ListIndex = 0
    cboExtType.ListIndex = -1

    '------------------------Orders Pane

    If geSource = SourceApplication.ORDERPLUS Then
      ' ProcessOrdersOption(0) is called directly after the option is checked, so the orders pane
      ' is updated for option 0 here rather than relying on a change event.
      If fraOrders.Visible Then
        txtOrderNbr.Text = vbNullString
        txtOrdStartDate.Text = vbNullString
        txtOrdEndDate.Text = vbNullString
        optOrders(0).Checked = True
        ProcessOrdersOption(0)

      End If
    End If

    '------------------------ICS Amendments Pane
    If geSource = SourceApplication.ngSourceICS Then
      ' Resetting the ICS pane clears the free-text search, the advanced filter SQL and its having
      ' count, and closes the advanced search form if it is open.
      If fraICS.Visible Then
        txtIcsSearch.Text = vbNullString
        msAdvancedFilterSQL = vbNullString
        miHavingCount = 0
        If FormLoaded("frmadvancedsearch.frm") Then
          mfrmAdvancedSearch.Close()
        End If

        ' While mbICSSearchNonPersonImageSelected is set, category and document-type selections
        ' and the non-person check box are left as they are.
        If Not mbICSSearchNonPersonImageSelected Then
          For lRow = 0 To cboCategory.ListCount - 1
            cboCategory.ListItems.Item(lRow).Selected = False
          Next

          For lRow = 0 To cboDocType.ListCount - 1
            cboDocType.ListItems.Item(lRow).Selected = False
          Next
        End If

        txtDocNbr.Text = vbNullString

        If Not mbICSSearchNonPersonImageSelected Then chkNonPerson.CheckState = CheckState.Unchecked
      End If
    End If

    If geSource = SourceApplication.DCM_IDENTIFY Then
      ' Enrollment status is reset only when the combo is visible and enabled. The reset restores
      ' the enabled background colour, clears the selection and text, and then calls
      ' ClearEnrollStatus.
      If cboEnrollStatus.Visible And cboEnrollStatus.Enabled Then
        cboEnrollStatus.Enabled = True
        cboEnrollStatus.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
        cboEnrollStatus.ListIndex = -1
        cboEnrollStatus.Text = vbNullString
        ClearEnrollStatus()
      End If
    End If

    If meSearchMode = SearchMode.ngSearchExternalMPI Then
      ' In external MPI search mode, ValidateData is run again with False after the fields are
      ' cleared.
      ValidateData(False)
    End If

    If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIBoth Then
      ' When the MPI mode is ngMPIBoth, gcEMPI is cleared only while frmAMPerson is not loaded.
      If Not FormLoaded("frmAMPerson") Then
        gcEMPI.Clear()
      End If
    End If

    Refresh()


    Exit Sub

Error_Renamed:
    gcMisc.MMErrorMsg(Err, TypeName(Me), "ClearCriteria")
  End Sub

  Private Sub cboCategory_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCategory.Change
    ' Change is forwarded to the click handler, so the category list is rebuilt after each
    ' selection change and not only after a click.
    cboCategory_ClickEvent(cboCategory, New System.EventArgs())
  End Sub

  Private Sub cboCategory_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCategory.ClickEvent

    BuildCategoryList()

  End Sub
  ''' <summary>
  ''' Rebuilds msCategoryList and msCategoryListDesc from the selected cboCategory items. Each
  ''' item's ItemData is read as tab-separated text: field 1 is the code and field 2 is the
  ''' description. For example, selected items "A1&lt;tab&gt;Alpha" and "B2&lt;tab&gt;Beta" give
  ''' 'A1','B2' and 'Alpha','Beta'.
  ''' </summary>
  Private Sub BuildCategoryList()
    On Error GoTo Error_Renamed

    Dim ix As Short

    msCategoryList = vbNullString
    msCategoryListDesc = vbNullString
    mbCategoryDirty = False

    ' The first pass only sets mbCategoryDirty. With no item selected, both strings stay empty and
    ' the flag stays False.
    For ix = 0 To cboCategory.ListCount - 1
      If cboCategory.ListItems.Item(ix).Selected Then
        mbCategoryDirty = True
      End If
    Next ix

    If mbCategoryDirty Then
      For ix = 0 To cboCategory.ListCount - 1
        If cboCategory.ListItems.Item(ix).Selected Then
          msCategoryList = msCategoryList & "'" & gcMisc.StringParse(CStr(cboCategory.ItemData(ix)), System.Convert.ToChar(9), 1) & "',"
          msCategoryListDesc = msCategoryListDesc & "'" & gcMisc.StringParse(CStr(cboCategory.ItemData(ix)), System.Convert.ToChar(9), 2) & "',"
        End If
      Next ix

      If msCategoryList <> vbNullString Then
        ' Drops the trailing comma left by the loop from both strings. The guard skips the trim
        ' when nothing was appended.
        msCategoryList = Mid(msCategoryList, 1, Len(msCategoryList) - 1)
        msCategoryListDesc = Mid(msCategoryListDesc, 1, Len(msCategoryListDesc) - 1)
      End If
    End If

    Exit Sub

Error_Renamed:
    gcMisc.MMErrorMsg(Err, TypeName(Me), "BuildCategoryList")
  End Sub
  ''' <summary>
  ''' Builds msDocTypeList and msDocTypeListDesc in the same format as BuildCategoryList, from
  ''' cboDocType.
  ''' </summary>
  Private Sub BuildDocTypeList()
    On Error GoTo Error_Renamed

    Dim ix As Short

    msDocTypeList = vbNullString
    msDocTypeListDesc = ""
    mbDocTypeDirty = False

    For ix = 0 To cboDocType.ListCount - 1
      If cboDocType.ListItems.Item(ix).Selected Then
        mbDocTypeDirty = True
        ' This check stops at the first selected item, since it only decides whether the list has
        ' to be built.
        Exit For
      End If
    Next ix

    If mbDocTypeDirty Then
      ' Once any document type is selected, an open advanced search form is closed before the list
      ' is built.
      If (Not mfrmAdvancedSearch Is Nothing) Then
        mfrmAdvancedSearch.Close()
      End If

      For ix = 0 To cboDocType.ListCount - 1
        If cboDocType.ListItems.Item(ix).Selected Then
          msDocTypeList = msDocTypeList & "'" & gcMisc.StringParse(CStr(cboDocType.ItemData(ix)), System.Convert.ToChar(9), 1) & "',"
          msDocTypeListDesc = msDocTypeListDesc & "'" & gcMisc.StringParse(CStr(cboDocType.ItemData(ix)), System.Convert.ToChar(9), 2) & "',"
        End If
      Next ix

      If msDocTypeList <> vbNullString Then
        msDocTypeList = Mid(msDocTypeList, 1, Len(msDocTypeList) - 1)
        msDocTypeListDesc = Mid(msDocTypeListDesc, 1, Len(msDocTypeListDesc) - 1)
      End If
    End If

    Exit Sub

Error_Renamed:
    gcMisc.MMErrorMsg(Err, TypeName(Me), "BuildDocTypeList")
  End Sub
  Private Sub cboDocType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDocType.Change
    ' Change is forwarded to the click handler, so the document-type list is rebuilt after each
    ' selection change.
    cboDocType_ClickEvent(cboDocType, New System.EventArgs())
  End Sub

  Private Sub cboDocType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDocType.ClickEvent
    BuildDocTypeList()
  End Sub

  Private Sub cboEnrollStatus_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEnrollStatus.ClickEvent

    ' Events raised while the form is loading are ignored, so filling the combo does not report
    ' clicks to gcEventsSettings.
    If mbLoading Then Exit Sub

    gcEventsSettings.UseObject(cboEnrollStatus, EventSettings.EventAction.ngEAClickCombo)
  End Sub
  Private Sub cboEnrollStatus_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEnrollStatus.CloseUp
    ' CloseUp and Leave reuse the click handler, so a single selection can be reported more than
    ' once, for example on close-up and again on focus loss.
    cboEnrollStatus_ClickEvent(cboEnrollStatus, New System.EventArgs())
  End Sub
  Private Sub cboEnrollStatus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEnrollStatus.KeyDown
    ' Only the Down arrow is reported, as ngEADownArrowCombo; other keys pass through unreported.
    If e.KeyCode = Keys.Down Then
      gcEventsSettings.UseObject(cboEnrollStatus, EventSettings.EventAction.ngEADownArrowCombo)
    End If
  End Sub
  Private Sub cboEnrollStatus_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEnrollStatus.Leave
    cboEnrollStatus_ClickEvent(cboEnrollStatus, New System.EventArgs())
  End Sub

  Private Sub cboExtType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExtType.ClickEvent

    If mbLoading Then Exit Sub

    gcEventsSettings.UseObject(cboExtType, EventSettings.EventAction.ngEAClickCombo)
  End Sub
  Private Sub cboExtType_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExtType.CloseUp
    cboExtType_ClickEvent(cboExtType, New System.EventArgs())
  End Sub
  Private Sub cboExtType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboExtType.KeyDown
    If e.KeyCode = Keys.Down Then
      gcEventsSettings.UseObject(cboExtType, EventSettings.EventAction.ngEADownArrowCombo)
    End If
  End Sub
  Private Sub cboJobType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboJobType.ClickEvent
    If mbLoading Then Exit Sub

    gcEventsSettings.UseObject(cboJobType, EventSettings.EventAction.ngEAClickCombo)
  End Sub

  Private Sub cboJobType_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboJobType.CloseUp
    cboJobType_ClickEvent(cboJobType, New System.EventArgs())
  End Sub
  Private Sub cboJobType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboJobType.KeyDown
    If e.KeyCode = Keys.Down Then
      gcEventsSettings.UseObject(cboJobType, EventSettings.EventAction.ngEADownArrowCombo)
    End If
  End Sub
  Private Sub cboLocation_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLocation.ClickEvent

    If mbLoading Then Exit Sub

    gcEventsSettings.UseObject(cboLocation, EventSettings.EventAction.ngEAClickCombo)


    ' After the click is reported, the search is validated again against the new location.
    ValidateSearch()


  End Sub
  Private Sub cboLocation_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLocation.CloseUp
    cboLocation_ClickEvent(cboLocation, New System.EventArgs())
  End Sub
  Private Sub cboLocation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboLocation.KeyDown
    If e.KeyCode = Keys.Down Then
      gcEventsSettings.UseObject(cboLocation, EventSettings.EventAction.ngEADownArrowCombo)
    End If

  End Sub
  Private Sub cboLocation_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLocation.Leave
    cboLocation_ClickEvent(cboLocation, New System.EventArgs())
  End Sub

  Private Sub cboRendering_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.ClickEvent
    If mbLoading Then Exit Sub

    gcEventsSettings.UseObject(cboRendering, EventSettings.EventAction.ngEAClickCombo)


    ' After the click is reported, the search is validated again against the new rendering choice.
    ValidateSearch()


  End Sub
  Private Sub cboRendering_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.CloseUp
    cboRendering_ClickEvent(cboRendering, New System.EventArgs())
  End Sub
  Private Sub cboRendering_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboRendering.KeyDown
    If e.KeyCode = Keys.Down Then
      gcEventsSettings.UseObject(cboRendering, EventSettings.EventAction.ngEADownArrowCombo)
    End If

  End Sub
	Private Sub cboRendering_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.Leave
		cboRendering_ClickEvent(cboRendering, New System.EventArgs())
	End Sub
	Private Sub cboSearchBy_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSearchBy.ClickEvent
		' Sets the caption of lblLabel(7) from the search-by value in column 1; the ampersand
		' makes the next letter the access key. A value matching none of the three leaves the
		' caption unchanged. This handler has no mbLoading guard, so it also runs during loading.
		If gcMisc.MMGetCurrentComboValue(cboSearchBy, 1, cboSearchBy.ListIndex).Equals(CStr(SearchBy.ngSearchByMedRecNbr)) = True Then
			lblLabel(7).Text = "&Med Rec Nbr"
		ElseIf gcMisc.MMGetCurrentComboValue(cboSearchBy, 1, cboSearchBy.ListIndex).Equals(CStr(SearchBy.ngSearchByPersonNbr)) = True Then
			lblLabel(7).Text = "&Person Nbr"
		ElseIf gcMisc.MMGetCurrentComboValue(cboSearchBy, 1, cboSearchBy.ListIndex).Equals(CStr(SearchBy.ngSearchByOtherIdNbr)) = True Then
			lblLabel(7).Text = "&Other ID Nbr"
		End If
	End Sub

	Private Sub cboSex_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSex.ClickEvent

    If mbLoading Then Exit Sub

    gcEventsSettings.UseObject(cboSex, EventSettings.EventAction.ngEAClickCombo)


    ' After the click is reported, the search is validated again against the new sex value.
    ValidateSearch()


  End Sub


  Private Sub cboSex_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSex.CloseUp
    cboSex_ClickEvent(cboSex, New System.EventArgs())
  End Sub
  Private Sub cboSex_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboSex.KeyDown
    If e.KeyCode = Keys.Down Then
      gcEventsSettings.UseObject(cboSex, EventSettings.EventAction.ngEADownArrowCombo)
    End If
  End Sub

  Private Sub cboSex_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboSex.KeyPressEvent
    ' Pressing Enter in the sex combo runs the Find button's click handler, as if Find had been
    ' clicked.
    If eventArgs.KeyCode = Keys.Enter Then
      cmdFind_Click(cmdFind, New System.EventArgs())
    End If
  End Sub

  Private Sub cboSex_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSex.Leave
    ' Leaving the combo reruns the click handler, so the value is reported and the search
    ' revalidated on focus loss as well.
    cboSex_ClickEvent(cboSex, New System.EventArgs())
  End Sub

End Class
