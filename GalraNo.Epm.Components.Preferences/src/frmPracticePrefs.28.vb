' Saves immunization vaccine favorites for a practice and handles edits on several preference
' controls. Favorites shown in mclstOMVacFavorites are written back per category: every row for
' the practice and category is deleted, then one row is inserted per list entry, all queued in one
' array handed to DBExecManyTS. FormatForDB and IsNumericLiteral turn list cell text into SQL
' literals for those inserts. The search drill button edits the list and triggers the save, and
' the category combo reloads it. The other handlers share mbLoading, which stops dirty marking
' during programmatic loads, and record changes through mbDirty or SetTabDirty.
Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	'''''''''''''''''''''''''''''''''''''''''''''''''''
	' Save Favorite Vaccines
	'''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub SaveImmFavoriteVaccines()
		' lastTrans starts at 0 and is incremented before each use, so statements sit in trans(1)
		' onward and trans(0) is never assigned. The array grows by one slot, with ReDim Preserve,
		' for each statement.
		Dim lastTrans As Short
		Dim transCount As Short
		Dim i As Short
		Dim theseParams As Dictionary(Of String, String)
		Dim trans() As Epm.Components.Odbc.MITAREXTransTSType
		Dim myTransType As Epm.Components.Odbc.MITAREXTransTSType
		
		' With no category selected, nothing is deleted or written.
		If cboOMFavCategory.SelectedIndex < 0 Then
			'there were no favorites selected
		Else
			'delete favs for selected category
			lastTrans = lastTrans + 1
			ReDim Preserve trans(lastTrans)
			trans(lastTrans) = New Odbc.MITAREXTransTSType
			With trans(lastTrans)
				.Init()
				' The delete always comes first in the array, so the rows inserted below replace
				' the stored favorites of this category rather than add to them. The category key
				' is the selected item's ItemData text.
				.Sql = "DELETE FROM imm_vaccine_favorites WHERE practice_id = '" & gcMisc.PracticeID & "' AND category_name = '" & gcOdbc.DBCheckSingleQuotes(cboOMFavCategory.ItemData(cboOMFavCategory.SelectedIndex).ToString) & "'"
			End With
			myTransType = Nothing
			
			'now insert favs for selected category
			'Loop through listbox and add insert statements to trans structure
			For i = 0 To CShort(mclstOMVacFavorites.ListCount - 1)
				lastTrans = lastTrans + 1
				ReDim Preserve trans(lastTrans)
				trans(lastTrans) = New Odbc.MITAREXTransTSType
				
				'create the new collection object for this item
				theseParams = New Dictionary(Of String, String)
				
				'build the vaccine favorite primary key
				If mclstOMVacFavorites.CellText(i, 0) = "" Then
					theseParams.Add("vaccine_favorite_id", "'" & gcOdbc.CreateGUID() & "'")
				Else
					theseParams.Add("vaccine_favorite_id", "'" & gcOdbc.DBCheckSingleQuotes(mclstOMVacFavorites.CellText(i, 0)) & "'")
				End If
				
				' The statement below does not read this entry; it writes a literal NULL for
				' vaccine_order_id.
				theseParams.Add("vaccine_order_id", vbNullString)
				theseParams.Add("practice_id", FormatForDB(gcMisc.PracticeID, True))
				theseParams.Add("category_name", FormatForDB(cboOMFavCategory.ItemData(cboOMFavCategory.SelectedIndex).ToString))
				' Cell columns map as 8 hicl_seqno, 6 ng_icd, 7 user_icd, 3 cvx, 5 cpt and 4
				' vaccine_name. hicl_seqno and cvx pass isString False, so "123" becomes bare 123
				' while "12a" becomes a quoted string. An empty cell becomes NULL for every column
				' here.
				theseParams.Add("hicl_seqno", FormatForDB(mclstOMVacFavorites.CellText(i, 8), True, True, False))
				theseParams.Add("ng_icd", FormatForDB(mclstOMVacFavorites.CellText(i, 6)))
				theseParams.Add("user_icd", FormatForDB(mclstOMVacFavorites.CellText(i, 7)))
				theseParams.Add("cvx", FormatForDB(mclstOMVacFavorites.CellText(i, 3), False, True, False))
                theseParams.Add("cpt", FormatForDB(mclstOMVacFavorites.CellText(i, 5)))
				theseParams.Add("vaccine_name", FormatForDB(mclstOMVacFavorites.CellText(i, 4)))
				
				'build the SQL to insert the values
				myTransType = trans(lastTrans)
				With myTransType
					.Init()
                    ' Each value taken from theseParams already carries its own quotes or is the
                    ' word NULL, so the statement joins them as they are.
                    .Sql = "INSERT INTO imm_vaccine_favorites (vaccine_favorite_id, vaccine_order_id, practice_id, category_name, hicl_seqno,ng_icd, user_icd, cvx, cpt, vaccine_name) VALUES (" & theseParams("vaccine_favorite_id") & "," & "NULL" & "," & theseParams("practice_id") & "," & theseParams("category_name") & "," & theseParams("hicl_seqno") & "," & theseParams("ng_icd") & "," & theseParams("user_icd") & "," & theseParams("cvx") & "," & theseParams("cpt") & "," & theseParams("vaccine_name") & ")"
					' Only the inserts get the Permanent signature; the delete entry keeps
					' whatever Init set.
					.Signature = CType(Odbc.SignatureFormat.Permanent, Short)
					
				End With
			Next 
			myTransType = Nothing
			
			' The whole array goes to DBExecManyTS in one call, delete first and then the inserts
			' in list order. Its result passes through gcMisc.Process, and transCount receives
			' that value.
			transCount = gcMisc.Process(gcOdbc.DBExecManyTS(trans, False, False))
		End If
	End Sub
	''' <summary>
	''' Builds one SQL literal from cell text. Empty text gives NULL when returnNullIfEmpty is True;
	''' otherwise it goes through the quoting rules. With isString True the value is wrapped in
	''' single quotes, after DBCheckSingleQuotes only when chkQuote is True. With isString False,
	''' chkQuote is ignored: text that parses as a number comes back bare, and anything else is
	''' passed through DBCheckSingleQuotes and quoted.
	''' </summary>
	Private Function FormatForDB(ByVal sVal As String, Optional ByVal chkQuote As Boolean = True, Optional ByVal returnNullIfEmpty As Boolean = True, Optional ByVal isString As Boolean = True) As String
		If sVal = "" And returnNullIfEmpty Then
			Return "NULL"
		Else
			If isString Then
				If chkQuote Then
					sVal = gcOdbc.DBCheckSingleQuotes(sVal)
				End If
				sVal = "'" & sVal & "'"
			ElseIf Not IsNumericLiteral(sVal) Then
				sVal = "'" & gcOdbc.DBCheckSingleQuotes(sVal) & "'"
			End If
			Return sVal
		End If
	End Function
	''' <summary>
	''' Uses NumberStyles.Float with the invariant culture. So "12", "-3.5", "1e3" and text with
	''' leading or trailing spaces count as numeric, while "1,000" and "12a" do not. The parsed
	''' value is discarded, and FormatForDB emits the original text, spaces included.
	''' </summary>
	Private Function IsNumericLiteral(ByVal sVal As String) As Boolean
		Dim parsed As Decimal
		Return Decimal.TryParse(sVal, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, parsed)
	End Function
	
	'''''''''''''''''''''''''''''''''''''''''''''''''''
	' Update Favorite Vaccines
	'''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub UpdateImmFavoriteVaccines(ByVal oldCategoryName As String, ByVal newCategoryName As String)
		' Rows stored under oldCategoryName are deleted and every list row is re-inserted under
		' newCategoryName. The list must therefore hold the category's full contents before the
		' call. The array layout starts at index 1, as in SaveImmFavoriteVaccines.
		Dim lastTrans As Short
		Dim transCount As Short
		Dim i As Short
		Dim trans() As Epm.Components.Odbc.MITAREXTransTSType
		Dim myTransType As Epm.Components.Odbc.MITAREXTransTSType
		
		'delete favs for selected category
        lastTrans = lastTrans + 1
        ReDim Preserve trans(lastTrans)
        trans(lastTrans) = New Odbc.MITAREXTransTSType
        With trans(lastTrans)
            .Init()
            ' The delete keys on the old name; when the old and new names are equal, the category
            ' is simply rewritten.
            .Sql = "DELETE FROM imm_vaccine_favorites WHERE practice_id = '" & gcMisc.PracticeID & "' AND category_name = '" & gcOdbc.DBCheckSingleQuotes(oldCategoryName) & "'"
        End With
        myTransType = Nothing

        'now insert favs for selected category
        'Loop through listbox and add insert statements to trans structure
        For i = 0 To CShort(mclstOMVacFavorites.ListCount - 1)
            lastTrans = lastTrans + 1
            ReDim Preserve trans(lastTrans)
            trans(lastTrans) = New Odbc.MITAREXTransTSType

            'build the SQL to insert the values
            myTransType = trans(lastTrans)
            With myTransType
                .Init()
                ' Unlike the save path, this insert also writes location_id as NULL and builds the
                ' id inline. IIf evaluates both of its arguments, so CreateGUID is called for
                ' every row even when column 0 holds an id that is kept. Cell columns map to the
                ' same fields as in SaveImmFavoriteVaccines.
                .Sql = "INSERT INTO imm_vaccine_favorites (vaccine_favorite_id, vaccine_order_id, practice_id, location_id, category_name, hicl_seqno, ng_icd, user_icd, cvx, cpt, vaccine_name) VALUES ('" & IIf(mclstOMVacFavorites.CellText(i, 0) = "", gcOdbc.CreateGUID(), gcOdbc.DBCheckSingleQuotes(mclstOMVacFavorites.CellText(i, 0))) & "', NULL" & ",'" & gcMisc.PracticeID & "', NULL, '" & gcOdbc.DBCheckSingleQuotes(newCategoryName) & "', " & FormatForDB(mclstOMVacFavorites.CellText(i, 8), True, True, False) & "," & FormatForDB(mclstOMVacFavorites.CellText(i, 6)) & "," & FormatForDB(mclstOMVacFavorites.CellText(i, 7)) & "," & FormatForDB(mclstOMVacFavorites.CellText(i, 3), False, True, False) & "," & FormatForDB(mclstOMVacFavorites.CellText(i, 5)) & "," & FormatForDB(mclstOMVacFavorites.CellText(i, 4)) & ")"
                .Signature = CType(Odbc.SignatureFormat.Permanent, Short)
            End With
        Next
        myTransType = Nothing

        ' The delete and the inserts go together as one array to DBExecManyTS, in the order they
        ' were built.
        transCount = gcMisc.Process(gcOdbc.DBExecManyTS(trans, False, False))
	End Sub
    Private Sub cmdMenuOMVacCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMenuOMVacCategory.Click
        ShowVacFavCatPopupMenu()
    End Sub
    Private Sub cboOMFavCategory_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOMFavCategory.Change
        ' Changes raised while the form populates itself, or while nothing is selected, do not
        ' reload the list.
        If mbLoading Then Exit Sub
        If cboOMFavCategory.SelectedIndex = -1 Then Exit Sub
        ' The selected item's ItemData is the category key, the same value the save uses for its
        ' delete and inserts.
        LoadImmFavoriteVaccines(cboOMFavCategory.ItemData(cboOMFavCategory.SelectedIndex).ToString)
    End Sub
	
	Private Sub cmdDrillOMVacFavorites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDrillOMVacFavorites.Click
		'update the favorite medication list
		Dim srch As New Epm.Components.Search.SearchAddRemove.SearchAddRemove(gcMisc, gcOdbc, gcPlaybook)
		
		With srch
			' ListPass hands the favorites list control itself to the search, which works on its
			' rows; FilterName shows which category is being edited.
			.Mode = Search.SearchAddRemove.AddRemoveSearchMode.ImmunizationVaccineOrder
			.FilterName = "Updating Favorite Category: " & cboOMFavCategory.ItemData(cboOMFavCategory.SelectedIndex).ToString
			.ListPass = mclstOMVacFavorites
			
			' Only a Save status writes to the database and flags the tab; any other status writes
			' nothing.
			If .SearchItems = Search.SearchAddRemove.AddRemoveStatus.Save Then
                'save the user's changes to favorite medications
                'we don't need to go through a bunch of crap to process newly added or deleted items, 
                'SaveImmFavoriteVaccines actually deletes them all, then re-adds them.
                SaveImmFavoriteVaccines()
                SetTabDirty(True)
			End If
			
		End With
		
	End Sub
    Private Sub txtNationalProviderID_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNationalProviderID.Change
        If mbLoading Then Exit Sub
        ' Unlike most handlers here, this one sets mbDirty directly instead of calling
        ' SetTabDirty.
        mbDirty = True
    End Sub
    Private Sub chkOMSkipMedNecNoCpt4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOMSkipMedNecNoCpt4.CheckedChanged
        ' Like the other checkbox handlers in this form, it ignores changes made while loading and
        ' otherwise flags the tab through SetTabDirty.
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub
    Private Sub chkReportProduction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReportProduction.CheckedChanged
        ' Dirty marking is skipped during loading, but the enabling below still runs, so a loaded
        ' value also sets nupReportDays to match.
        If mbLoading = False Then mbDirty = True

        ' nupReportDays can be used only while this box is checked.
        If chkReportProduction.Checked = False Then
            nupReportDays.Enabled = False
        Else
            nupReportDays.Enabled = True
        End If
    End Sub
    Private Sub nupReportDays_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupReportDays.ValueChanged
        If mbLoading Then Exit Sub
        mbDirty = True
    End Sub
    Private Sub chkReqEncLinkedToBenefitTab_checkedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReqEncLinkedToBenefitTab.CheckedChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub
    Private Sub chkReqEncLinkedToFinInfoTab_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReqEncLinkedToFinInfoTab.CheckedChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub
    Private Sub chkReqNumOfPmt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkReqNumOfPmt.CheckedChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub
    Private Sub chkPatRespCalc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPatRespCalc.CheckedChanged
        'see if the form has been loaded programmatically
        If mbLoading = False Then
            mbDirty = True
        End If

        ' Unchecking also clears both require-encounter boxes. When those boxes change, their own
        ' CheckedChanged handlers call SetTabDirty unless mbLoading is set. The help note is shown
        ' only while this option is on.
        If chkPatRespCalc.Checked = False Then
            chkReqEncLinkedToBenefitTab.Enabled = False
            chkReqEncLinkedToFinInfoTab.Enabled = False
            helpPatResponsibilityNote.Visible = False
            chkReqEncLinkedToBenefitTab.Checked = False
            chkReqEncLinkedToFinInfoTab.Checked = False
        Else
            chkReqEncLinkedToBenefitTab.Enabled = True
            chkReqEncLinkedToFinInfoTab.Enabled = True
            helpPatResponsibilityNote.Visible = True
        End If
    End Sub

    Private Sub helpPatResponsibilityNote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles helpPatResponsibilityNote.Load
        ' The note's mode and text are set when it loads, and Go is called only after both are in
        ' place.
        With helpPatResponsibilityNote
            .Mode = 1
            .HelpText = "Patient Responsibility will be calculated using the most recent Financial Information values entered for the payer unless the 'require encounter' option above is selected. If selected, calculation will be based on the financial information to which the encounter is linked."
            .Go()
        End With
    End Sub
    Private Sub cboEValidLocations_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEValidLocations.Change
        ' Change, CloseUp, KeyDownEvent and Leave all route to ClickEvent, so each way the
        ' selection can change gives the same notification and dirty marking.
        cboEValidLocations_ClickEvent(cboEValidLocations, New System.EventArgs())
    End Sub
    Private Sub cboEValidLocations_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEValidLocations.ClickEvent
        ' gcEventSettings is notified with DropDownHasChanged even while loading; only the dirty
        ' flag is held back.
        gcEventSettings.UseObject(cboEValidLocations, CType(EventSettings.EventAction.DropDownHasChanged, Short), Nothing)
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub
    Private Sub cboEValidLocations_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEValidLocations.CloseUp
        cboEValidLocations_ClickEvent(cboEValidLocations, New System.EventArgs())
    End Sub
    Private Sub cboEValidLocations_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboEValidLocations.KeyDownEvent
        cboEValidLocations_ClickEvent(cboEValidLocations, New System.EventArgs())
    End Sub
    Private Sub cboEValidLocations_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEValidLocations.Leave
        cboEValidLocations_ClickEvent(cboEValidLocations, New System.EventArgs())
    End Sub

    Private Sub cboEValidSpecialities_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEValidSpecialities.Change
        ' Same routing as cboEValidLocations: four events lead into the ClickEvent handler below.
        cboEValidSpecialities_ClickEvent(cboEValidSpecialities, New System.EventArgs())
    End Sub
    Private Sub cboEValidSpecialities_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEValidSpecialities.ClickEvent
        gcEventSettings.UseObject(cboEValidSpecialities, CType(EventSettings.EventAction.DropDownHasChanged, Short), Nothing)
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub
    Private Sub cboEValidSpecialities_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEValidSpecialities.CloseUp
        cboEValidSpecialities_ClickEvent(cboEValidSpecialities, New System.EventArgs())
    End Sub
    Private Sub cboEValidSpecialities_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboEValidSpecialities.KeyDownEvent
        cboEValidSpecialities_ClickEvent(cboEValidSpecialities, New System.EventArgs())
    End Sub
    Private Sub cboEValidSpecialities_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEValidSpecialities.Leave
        cboEValidSpecialities_ClickEvent(cboEValidSpecialities, New System.EventArgs())
    End Sub

    Private Sub chkDefNewEncConvertInprogress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefNewEncConvertInprogress.CheckedChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub cboDefaultVISCategory_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefaultVISCategory.Change
        cboDefaultVISCategory_ClickEvent(cboDefaultVISCategory, New System.EventArgs())
        ' Unlike the other combos, Change also calls SetTabDirty without checking mbLoading, so a
        ' Change raised during loading still flags the tab.
        SetTabDirty(True)
    End Sub
    Private Sub cboDefaultVISCategory_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefaultVISCategory.ClickEvent
        gcEventSettings.UseObject(cboDefaultVISCategory, CType(EventSettings.EventAction.DropDownHasChanged, Short), Nothing)
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub
    Private Sub cboDefaultVISCategory_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefaultVISCategory.CloseUp
        cboDefaultVISCategory_ClickEvent(cboDefaultVISCategory, New System.EventArgs())
    End Sub
    Private Sub cboDefaultVISCategory_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboDefaultVISCategory.KeyDownEvent
        ' Only the Down arrow notifies gcEventSettings, and it sends TextHasChanged rather than
        ' DropDownHasChanged. This key handler marks nothing dirty.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventSettings.UseObject(cboDefaultVISCategory, CType(EventSettings.EventAction.TextHasChanged, Short), Nothing)
        End If
    End Sub
    Private Sub cboDefaultVISCategory_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefaultVISCategory.Leave
        cboDefaultVISCategory_ClickEvent(cboDefaultVISCategory, New System.EventArgs())
    End Sub

    Private Sub txtFutureRecurringOrderExpireAfterMonths_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFutureRecurringOrderExpireAfterMonths.KeyPress
        ' Any key other than 0-9 or Backspace is marked handled, which keeps the character out of
        ' the box. The Leave handler below deals with text that is still zero or empty.
        If (e.KeyChar <> "1") And (e.KeyChar <> "2") And (e.KeyChar <> "3") And (e.KeyChar <> "4") And (e.KeyChar <> "5") And (e.KeyChar <> "6") And (e.KeyChar <> "7") And (e.KeyChar <> "8") And (e.KeyChar <> "9") And (e.KeyChar <> "0") And (e.KeyChar <> ControlChars.Back) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtAutoRelaseTimeFrameExpireAfterDays_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAutoRelaseTimeFrameExpireAfterDays.KeyPress
        ' Uses the same digit-and-Backspace filter as the months box.
        If (e.KeyChar <> "1") And (e.KeyChar <> "2") And (e.KeyChar <> "3") And (e.KeyChar <> "4") And (e.KeyChar <> "5") And (e.KeyChar <> "6") And (e.KeyChar <> "7") And (e.KeyChar <> "8") And (e.KeyChar <> "9") And (e.KeyChar <> "0") And (e.KeyChar <> ControlChars.Back) Then
            e.Handled = True
        End If
    End Sub
    Private Sub chkAttachEncounterToReleaseOrder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAttachEncounterToReleaseOrder.CheckedChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub
    Private Sub txtAutoRelaseTimeFrameExpireAfterDays_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAutoRelaseTimeFrameExpireAfterDays.TextChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub
    Private Sub txtFutureRecurringOrderExpireAfterMonths_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFutureRecurringOrderExpireAfterMonths.TextChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub
    Private Sub txtFutureRecurringOrderExpireAfterMonths_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFutureRecurringOrderExpireAfterMonths.Leave
        Dim lngCount As Integer = 0
        ' TryParse leaves lngCount at 0 when the text is empty, non-numeric or too large for
        ' Integer. So "", "0" and "99999999999" all take the reset branch, while "12" stays as
        ' entered.
        Integer.TryParse(txtFutureRecurringOrderExpireAfterMonths.Text, lngCount)
        If lngCount <= 0 Then
            gcMisc.ShowMessageBox("Months for Future/recurring order expiration should be greater than 0. It will revert to default.", MsgBoxStyle.Exclamation, "")
            ' Assigning Text raises TextChanged, so the reset to 15 also calls SetTabDirty when
            ' not loading.
            txtFutureRecurringOrderExpireAfterMonths.Text = "15"
        End If
    End Sub
    Private Sub txtAutoRelaseTimeFrameExpireAfterDays_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAutoRelaseTimeFrameExpireAfterDays.Leave
        Dim lngCount As Integer = 0
        ' Follows the same rule as the months box: a failed parse or a value of 0 or less resets
        ' the field to 7. That assignment in turn raises TextChanged.
        Integer.TryParse(txtAutoRelaseTimeFrameExpireAfterDays.Text, lngCount)
        If lngCount <= 0 Then
            gcMisc.ShowMessageBox("Days for Auto Release for order should be greater than 0. It will revert to default.", MsgBoxStyle.Exclamation, "")
            txtAutoRelaseTimeFrameExpireAfterDays.Text = "7"
        End If
    End Sub
    Private Sub tabPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabPreferences.Load
        
    End Sub
End Class
