' Loads and lays out the practice's patient-notification preferences and holidays on the form.
' HideNotificationData reads the notification preference codes, removes flagged ones from the list
' view, hides their paired controls, shifts the controls below upward and resizes the list.
' SetupListView places the image and combo controls and then calls LoadPatientNotdata, which
' checks list items and selects combo entries from the practice's saved preferences. LoadHolidays
' fills the holiday list box with one row per holiday for the current practice. All the methods
' share the mcTrans query object and the mlNumRows/miNumCols counters, so each query overwrites
' the counts left by the one before.
Partial Friend Class frmPracticePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	'holiday processing
	
	Private Sub HideNotificationData()
		' Any error jumps to DiaErr1, is reported through MMErrorMsg, and ends the routine, so the
		' list height below may be left unadjusted.
		On Error GoTo DiaErr1
		Dim liNotificationPref As Integer
		Dim ldrow As Short
		Dim lirow As Integer
        Dim lListview As ListViewItem
		
		'notification preference
		'get notification type
		With mcTrans
			.Init()
			.Trans = "select"
			.Table = "code_tables "
			.Columns = "description,code_type"
			.VarColumns = "delete_ind"
			.Where = "where code_type='notific_pref' "
            .OrderBy = "order by description"
        End With
		' Rows land in masNotificationPrefName indexed (column, row) from 1, and mlNumRows is set
		' to the row count.
		ldrow = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, masNotificationPrefName, miNumCols, mlNumRows))
		If mlNumRows > 0 Then
			' Only the first five rows are examined; row n is paired with control index n-1, which
			' fits the five combos at indexes 0 to 4.
			For liNotificationPref = 1 To 5
				' A "Y" in column 1 drops the preference: the list item whose text matches column
				' 2 is removed and its controls are hidden.
				If masNotificationPrefName(1, liNotificationPref) = "Y" Then
                    For Each lListview In Me.lvPatientNotification.Items
                        With lListview
                            If (.Text = masNotificationPrefName(2, liNotificationPref)) Then
                                lvPatientNotification.Items.Remove(lListview)
                            End If
                        End With
                    Next


					' Every control after the hidden one moves up 17 pixels to close the gap, and
					' its x position is reset. For example, flagging row 2 hides index 1 and lifts
					' indexes 2, 3 and 4.
					For lirow = liNotificationPref To 4
						cboInput(lirow).SetBounds(130, cboInput(lirow).Top - 17, cboInput(lirow).Width, cboInput(lirow).Height)
						cmbInput(lirow).SetBounds(261, cmbInput(lirow).Top - 17, cmbInput(lirow).Width, cmbInput(lirow).Height)
						If lirow = 4 Then
							imgNotPref(lirow).SetBounds(120, imgNotPref(lirow).Top - 17, imgNotPref(lirow).Width, imgNotPref(lirow).Height)
						Else
							imgNotPref(lirow).SetBounds(103, imgNotPref(lirow).Top - 17, imgNotPref(lirow).Width, imgNotPref(lirow).Height)
						End If
					Next 
					' These are the flagged row's own controls, at index row-1.
					cboInput(liNotificationPref - 1).Visible = False
					cmbInput(liNotificationPref - 1).Visible = False
					imgNotPref(liNotificationPref - 1).Visible = False
				End If
			Next 
		End If
		
		' The height is rebuilt from zero, adding the mapped combo's height for each item whose
		' combo is still visible, plus 28 for a single item or 24 otherwise. For example, two
		' visible combos 18 high give 18 + 18 + 24 = 60.
		lvPatientNotification.Height = 0
		For lirow = 0 To Me.lvPatientNotification.Items.Count - 1
            If cboInput(SetNotprefIndex(lirow)).Visible = True Then
                lvPatientNotification.Height += cboInput(SetNotprefIndex(lirow)).Height
            End If
		Next 
        If Me.lvPatientNotification.Items.Count = 1 Then
            lvPatientNotification.Height += 28
        Else
            lvPatientNotification.Height += 24
        End If

		Exit Sub
DiaErr1: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "MMHideNotificationData")
    End Sub
	
	
	''' <summary>
	''' Places each control at fixed coordinates and leaves it visible but disabled. The combos
	''' become multi-select check lists, and this must happen before LoadPatientNotdata selects
	''' entries in them.
	''' </summary>
	Private Sub SetupListView()
		With imgNotPref(0)
            .Width = 20
            .Height = 15
            .SetBounds(93, 46, .Width, .Height)
            .BringToFront()
            .Visible = True
            .Enabled = False
            .BackColor = System.Drawing.Color.White
        End With
		
        With imgNotPref(1)
            .Width = 20
            .Height = 15
            .SetBounds(100, 63, .Width, .Height)
            .BringToFront()
            .Visible = True
            .Enabled = False
            .BackColor = System.Drawing.Color.White
        End With
		
        With imgNotPref(3)
            .Width = 20
            .Height = 15
            .SetBounds(107, 97, .Width, .Height)
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .BringToFront()
            .Visible = True
            .Enabled = False
            .BackColor = System.Drawing.Color.White
        End With
		
        With imgNotPref(4)
            .Width = 20
            .Height = 15
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .SetBounds(120, 114, .Width, .Height)
            .BringToFront()
            .Visible = True
            .Enabled = False
            .BackColor = System.Drawing.Color.White
        End With

        ' The combos are stacked at y = 22, 40, 58, 74 and 92, all at x = 130, matching the x that
        ' HideNotificationData restores when it shifts rows.
        With cboInput(0)
            .Width = 132
            .Height = 18
            .TabIndex = 652
            .CheckList = True
            .MultiSelect = True
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .SetBounds(130, 22, .Width, .Height)
            .BringToFront()
            .Visible = True
            .Enabled = False
        End With
		
        With cboInput(1)
            .Width = 132
            .Height = 18
            .TabIndex = 654
            .CheckList = True
            .MultiSelect = True
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .SetBounds(130, 40, .Width, .Height)
            .BringToFront()
            .Visible = True
            .Enabled = False
        End With
		
        With cboInput(2)
            .Width = 132
            .Height = 18
            .TabIndex = 656
            .CheckList = True
            .MultiSelect = True
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .SetBounds(130, 58, .Width, .Height)
            .BringToFront()
            .Visible = True
            .Enabled = False
        End With

        With cboInput(3)
            .Width = 132
            .Height = 18
            .TabIndex = 658
            .CheckList = True
            .MultiSelect = True
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .SetBounds(130, 74, .Width, .Height)
            .BringToFront()
            .Visible = True
            .Enabled = False
        End With
		
        With cboInput(4)
            .Width = 132
            .Height = 19
            .TabIndex = 660
            .CheckList = True
            .MultiSelect = True
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .SetBounds(130, 92, .Width, .Height)
            .BringToFront()
            .Visible = True
            .Enabled = False
        End With
		
		LoadPatientNotdata()
	End Sub
	
	Private Sub LoadPatientNotdata()
		Dim lasPatientNotdata(,) As String = Nothing
		On Error GoTo DiaErr1
		Dim liCount As Integer
		Dim liloop As Short
		Dim liCount1, lirowNo As Integer
		
		' Each remaining list item runs two queries, both keyed on the item's text matched to a
		' notific_pref description for the current practice.
		For liCount = 0 To Me.lvPatientNotification.Items.Count - 1
			'check patient notifications
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "notification_pref"
                .VarColumns = "not_pref_ind"
                ' Single quotes are doubled so that a description or practice ID that contains one
                ' stays inside the SQL string literal.
                .Where = "where not_pref_code_type = (select code from code_tables where description = '" & Replace(Me.lvPatientNotification.Items(liCount).Text, "'", "''") & "' and code_type='notific_pref') and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
            End With
            liloop = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))
			
            ' Checked is only ever set to True here; an item whose flag is not "Y" keeps whatever
            ' state it already had.
            If mcTrans.Vars(1) = "Y" Then
                Me.lvPatientNotification.Items(liCount).Checked = True
            End If
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "code_tables"
                .Columns = "description"
                ' The subquery finds the contact-method codes saved for this preference and
                ' practice, and the outer query turns them into contact_method descriptions.
                .Where = "where code IN (SELECT not_contact_method_type from notification_pref where not_pref_code_type =(select code from code_tables where description = '" & Replace(Me.lvPatientNotification.Items(liCount).Text, "'", "''") & "' and code_type='notific_pref') and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' ) and code_type='contact_method' "
            End With
            liloop = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, lasPatientNotdata, miNumCols, mlNumRows))
			
            If mlNumRows > 0 Then

                ' Each returned description selects every combo entry with exactly the same text;
                ' entries that are not returned are left as they were.
                For lirowNo = 1 To mlNumRows
                    ' The combo is picked through SetNotprefIndex, so row liCount fills
                    ' the control slot it maps to.
                    For liCount1 = 0 To cboInput(SetNotprefIndex(liCount)).ListCount - 1
                        If cboInput(SetNotprefIndex(liCount)).Items(liCount1).Text = (lasPatientNotdata(1, lirowNo)) Then
                            cboInput(SetNotprefIndex(liCount)).Items(liCount1).Selected = True
                        End If
                    Next
                Next
            End If
		Next liCount
		Exit Sub
DiaErr1: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadPatientNotdataError")
	End Sub


	''' <summary>
	''' Marks the holidays tab as loaded and refills the holiday list from practice_holidays,
	''' ordered by start and then end time.
	''' </summary>
	Public Sub LoadHolidays()
        Dim lasData(,) As String = Nothing
		' Setting the tab-loaded flag here, before any query runs, marks tab 24 as loaded even if
		' the query returns nothing.
		mabTabLoaded(24) = True
		
		Dim rowcnt, i, rowno, liListCtr As Short
		With mcTrans
			.Init()
			.Trans = "select"
			.Table = "practice_holidays"
			.Columns = "practice_id, holiday_id, description, start_datetime, end_datetime, " & "appt_process_ind, bbp_process_ind"
			.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
			.OrderBy = "order by start_datetime, end_datetime"
            ' Result columns 4 and 5 are start_datetime and end_datetime, and both get the same
            ' format code.
            .FormatCol(4) = 42
            .FormatCol(5) = 42
        End With
		i = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, lasData, miNumCols, mlNumRows))
		
        With mclstHolidays
            ' Clearing first keeps a reload from appending duplicate rows.
            .Clear()
            rowcnt = .ListCount

            For liListCtr = 1 To mlNumRows
                ' Columns 0 to 4 hold practice_id, holiday_id, description, start and end. The two
                ' trailing tabs leave columns 5 and 6 empty for the check pictures.
                .AddItem(Trim(lasData(1, liListCtr)) & vbTab & Trim(lasData(2, liListCtr)) & vbTab & Trim(lasData(3, liListCtr)) & vbTab & Trim(lasData(4, liListCtr)) & vbTab & Trim(lasData(5, liListCtr)) & vbTab & vbTab)
                ' ListCount - 1 is the index of the row just added, and the picture cells below
                ' are addressed through it.
                rowno = .ListCount - 1

                'appt processing add picture
                If Trim(lasData(6, liListCtr)) = "Y" Then
                    ' Result column 6 is appt_process_ind; "Y" shows pCheck centred in list column
                    ' 5, and any other value clears the cell.
                    .CellPicture(rowno, 5) = pCheck
                    .CellPictureAlign(rowno, 5) = GalraNo.Epm.Components.ListBox.PictureHAlignments.lbCenterPicture
                Else
                    .CellPicture(rowno, 5) = Nothing
                End If

                'bbp processing add picture
                If Trim(lasData(7, liListCtr)) = "Y" Then
                    ' Result column 7 is bbp_process_ind, and it drives list column 6 in the same
                    ' way.
                    .CellPicture(rowno, 6) = pCheck
                    .CellPictureAlign(rowno, 6) = GalraNo.Epm.Components.ListBox.PictureHAlignments.lbCenterPicture
                Else
                    .CellPicture(rowno, 6) = Nothing
                End If
            Next liListCtr

            ' -- Select first row by default.
            .ListIndex = 0
        End With
		' Restores the default cursor once the list is filled.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
End Class
