' Handles clicks on the sprASRequire grid by toggling a check picture in column 2, but only for
' rows that the practice and enterprise preferences leave editable. A chain of row-by-row tests
' reads preferences through gcOdbc and returns early for locked rows before any cell is touched.
' After each toggle, the state of row 10 decides whether chkExcludeSSNAll, txtExcludeSSN and
' lblInfo(18) are enabled. When row 10 is cleared, row 11 of sprChartRequire is also consulted
' before those controls are shut off. Changes set mabTabDirty for the general tab and call
' SetTabDirty.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Scheduling.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.App

Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Acts only when the clicked row passes the lock tests and the click is in column 2. The
    ''' spread's current Row/Col cursor is moved as a side effect, so code that reads the spread
    ''' afterwards sees row 10 selected.
    ''' </summary>
    Private Sub sprASRequire_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprASRequire.ClickEvent
        Dim lRowClick As Integer
        Dim lColClick As Integer
        Dim objSpread As UI.MITAREXSpread
        Dim sColor As System.Drawing.Color
        ' Only the row number is read here; the column is read later, once the row has passed the
        ' lock tests.
        lRowClick = eventArgs.Row

        ' Rows 0, 1 and 4 match this empty branch, so the ElseIf chain ends and a click on them
        ' does nothing.
        If (((lRowClick = 0) Or (lRowClick = 1)) Or (lRowClick = 4)) Then
        ElseIf lRowClick = 11 And Not gcOdbc.GetPracticePref(PreferenceKeyID.SystemConstants.SocSecNoMask, False) Then
            Exit Sub
        ElseIf lRowClick = 13 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.OnePointIDRequired, False) Then
            Exit Sub
        ElseIf lRowClick = 14 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.AliasMRNRequired, False) Then
            Exit Sub
        ElseIf lRowClick = 15 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.SocSecNoRequired, False) Then
            Exit Sub
        ElseIf lRowClick = 16 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BirthDateRequired, False) Then
            Exit Sub
        ElseIf lRowClick = 17 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.FirstNameRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 18 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.MiddleNameRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 19 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.LastNameRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 20 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.SexRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 21 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.HomePhoneRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 22 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.HomeAddressRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 23 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.CityRequired, False) Then
            Exit Sub
        ElseIf lRowClick = 24 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.StateRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 25 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.ZipRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 26 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NLP1CandidateColumn, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NLP1CandidateTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 27 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NLP2CandidateColumn, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NLP2CandidateTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 28 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NLP3CandidateColumn, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NLP3CandidateTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 29 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NLP4CandidateColumn, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NLP4CandidateTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 30 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BLP1CandidateColumn, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BLP1CandidateTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 31 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BLP2CandidateColumn, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BLP2CandidateTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 32 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BLP3CandidateColumn, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BLP3CandidateTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 33 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BLP4CandidateColumn, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BLP4CandidateTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 34 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BUP1CandidateColumn, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BUP1CandidateTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 35 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BUP2CandidateColumn, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.BUP2CandidateTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 36 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NormalizedLastNameCandidateField, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NormalizedLastNameCandidateFieldTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 37 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NormalizedFirstNameCandidateField, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NormalizedFirstNameCandidateFieldTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 38 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NormalizedMiddleNameCandidateField, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NormalizedMiddleNameCandidateFieldTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 39 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NormalizedGenderCandidateField, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.NormalizedGenderCandidateFieldTableID, False) = Nothing) Then
            Exit Sub
        ElseIf lRowClick = 40 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.MobileRequired, False) Then
            Exit Sub
        ElseIf lRowClick = 41 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.EmailRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 42 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.WorkPhoneRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 43 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.WorkPhoneExtnRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 44 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.CellPhoneRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick = 45 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.AddressTypeRequired, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnterpriseSearch.IsFirstNameCandidateField, False) = False)) Then
            Exit Sub
        ElseIf lRowClick <= sprASRequire.MaxRows Then
            lColClick = eventArgs.Col
            ' Only column 2 holds the toggle picture; clicks in other columns change nothing.
            If lColClick = 2 Then

                objSpread = sprASRequire
                With objSpread
                    .Col = eventArgs.Col
                    .Row = lRowClick
                    ' The cell acts as a checkbox. An empty picture becomes imgCheck's image, and
                    ' any existing picture is cleared.
                    If .TypePictPicture Is Nothing Then
                        .TypePictPicture = Me.imgCheck.Image
                    Else
                        .TypePictPicture = Nothing
                    End If
                    ' Moves the cursor to row 10 so its picture can be read. This happens after
                    ' every toggle, so clicking any editable row re-checks the SSN controls.
                    .Row = 10
                    ' A picture on row 10 that is not imgCheck's image matches neither branch and
                    ' leaves the controls unchanged.
                    If .Row = 10 And Not .TypePictPicture Is Nothing Then
                        If .TypePictPicture.Equals(Me.imgCheck.Image) Then
                            Me.chkExcludeSSNAll.Enabled = True
                            ' When "exclude all" is checked, the per-item text box is cleared and
                            ' disabled. Otherwise the user may type into it.
                            If Me.chkExcludeSSNAll.CheckState = System.Windows.Forms.CheckState.Checked Then
                                With Me.txtExcludeSSN
                                    .Enabled = False
                                    .Text = Nothing
                                    Me.lblInfo.Item(18).Enabled = False
                                End With
                            Else
                                Me.txtExcludeSSN.Enabled = True
                                Me.lblInfo.Item(18).Enabled = True
                            End If
                            ' The tab is marked dirty before ValidateData runs, so validation sees
                            ' the general tab as changed.
                            mabTabDirty(mmTabGeneral) = True
                            ValidateData(False)
                        End If
                    ' Row 10 is clear here. The SSN controls are shut off only if row 11 of
                    ' sprChartRequire is also clear.
                    ElseIf .Row = 10 And .TypePictPicture Is Nothing Then
                        ' Moves sprChartRequire's cursor so that its TypePictPicture below refers
                        ' to row 11.
                        If Me.sprChartRequire.Row <> 11 Then
                            Me.sprChartRequire.Row = 11
                        End If

                        If Me.sprChartRequire.Row = 11 And Me.sprChartRequire.TypePictPicture Is Nothing Then

                            Me.lblInfo.Item(18).Enabled = False
                            ' Removes the bold from lblInfo(18) while disabling it, along with
                            ' unchecking chkExcludeSSNAll, so the form does not keep showing an
                            ' active SSN exclusion.
                            Me.lblInfo.Item(18).Font = VB6.FontChangeBold(Me.lblInfo.Item(18).Font, False)
                            Me.chkExcludeSSNAll.Enabled = False
                            Me.chkExcludeSSNAll.CheckState = System.Windows.Forms.CheckState.Unchecked
                            With Me.txtExcludeSSN
                                .Enabled = False
                                .Text = Nothing
                            End With


                            'Bug #47010: for the same non displaying extra tab
                            mabTabDirty(mmTabGeneral) = True
                            ' Clears the picture on the first tab and on entry 13 of lstTabs, and
                            ' resets that entry's fore color to sColor. sColor is not set anywhere
                            ' in this handler.
                            Me.tabPreferences.TabPicture(0) = Nothing
                            Me.lstTabs.CellPicture(13, 0, Nothing) = Nothing
                            Me.lstTabs.CellForeColor(13, 0) = sColor

                        End If
                    End If
                End With
                ' Releases the local reference; sprASRequire itself is untouched.
                objSpread = Nothing
                ' Called for every column-2 toggle on an editable row, even when the row 10 logic
                ' changed no controls.
                SetTabDirty(True)
            End If
        End If
    End Sub

End Class
