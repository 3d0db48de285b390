' A member of the enterprise preferences form that its load calls and no file holds: the load of
' the card-processing grid, written from its callers. The grid (MMSetupCCProcessingSpread) has a
' row for each of the two card processors; its columns are those that the save writes back to
' enterprise_prefs: 1 the vendor's name (cc_vendor_N_name, as GetVendorNames refreshes it from the
' code tables), 2 its enabled flag (cc_vendor_N_ind, the check picture), 3 the user name and 4 the
' password (cc_vendor_N_user_name, cc_vendor_N_pwd). Columns 3 and 4 are open only as the click
' handler opens them, and the grid is closed while card processing is off, as its check box does.
Partial Friend Class frmEnterprisePrefs

	Private Sub MMLoadCCProcessor()
		Dim asVendor(,) As String = Nothing
		Dim sVendor(2) As String
		Dim iRow As Short
		Dim bEnabled, bOpen As Boolean

		With mcTrans
			.Init()
			.Trans = "select"
			.Table = "enterprise_prefs"
			' Columns in the save's pairs: 1-2 names, 3-4 enabled flags, 5-6 user names, 7-8 passwords.
			.Columns = "cc_vendor_1_name, cc_vendor_2_name, cc_vendor_1_ind, cc_vendor_2_ind, cc_vendor_1_user_name, cc_vendor_2_user_name, cc_vendor_1_pwd, cc_vendor_2_pwd"
			.Where = "where enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
		End With
		gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asVendor, miNumCols, mlNumRows, Nothing))
		If mlNumRows = 0 Then Exit Sub

		sVendor(1) = Trim(asVendor(1, 1))
		sVendor(2) = Trim(asVendor(2, 1))
		GetVendorNames(sVendor(1), sVendor(2))

		With sprCCProcessing
			.SetText(1, 0, "Vendor")
			.SetText(2, 0, "Enabled")
			.SetText(3, 0, "User Name")
			.SetText(4, 0, "Password")

			For iRow = 1 To 2
				bEnabled = UCase(Trim(asVendor(iRow + 2, 1))) = "Y"

				.Col = 1
				.Row = iRow
				.Text = sVendor(iRow)
				.Lock = True

				.Col = 2
				.Row = iRow
				.CellType = 9
				.TypePictCenter = True
				.TypePictMaintainScale = False 'Retain original size of image
				.TypePictStretch = False
				If bEnabled Then
					.TypePictPicture = imgCheck.Image
				Else
					.TypePictPicture = Nothing
				End If
				If chkCCProcessing.CheckState = CheckState.Unchecked Then
					.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					.Lock = True
				End If

				.Col = 3
				.Row = iRow
				.Text = Trim(asVendor(iRow + 4, 1))
				.Col = 4
				.Row = iRow
				.Text = asVendor(iRow + 6, 1)
				.TypeEditPasswordChar = "*"c

				' As the click handler opens them: an enabled vendor whose name is the
				' DEFAULT_CLIENT_PASSWORD enterprise preference.
				bOpen = bEnabled AndAlso chkCCProcessing.CheckState <> CheckState.Unchecked _
					AndAlso sVendor(iRow) <> vbNullString _
					AndAlso sVendor(iRow) = gcOdbc.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.DEFAULT_CLIENT_PASSWORD, False)
				For Each iCol As Short In New Short() {3, 4}
					.Col = iCol
					.Row = iRow
					If bOpen Then
						.BackColor = System.Drawing.Color.White
						.Lock = False
					Else
						.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
						.Lock = True
					End If
				Next
			Next
			.Row = -1
			.Col = -1
		End With
	End Sub

End Class
