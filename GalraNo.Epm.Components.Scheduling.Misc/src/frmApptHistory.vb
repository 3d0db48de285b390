' Shows the reschedule history of one appointment in a modal tree list and marks which scheduling
' details changed between versions. A caller constructs the form with its misc, database and
' playbook helpers, sets ApptID and optionally MultiLocation, then calls Go to open the dialog. On
' load the list columns are laid out, the current appointment becomes the tree's parent row, and
' every other appointment whose orig_appt_id or appt_id equals the current one's orig_appt_id is
' added beneath it, newest modification first. A second pass compares each row with the rows above
' it and colours changed cells yellow. Resized or reordered columns are saved under the form's
' name on close.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports VB = Microsoft.VisualBasic

Partial Class frmApptHistory
	Inherits NGEPMBaseForm

	''' <summary>
	''' Replaced in MMSetupListBox by the designer's lstApptHistory, so later calls through this
	''' field act on the visible list rather than this new instance.
	''' </summary>
	Private mclstApptHistory As New MITAREXListBox
	''' <summary>
	''' One query builder is shared by every query in MMLoadApptHistory; Init resets it before each
	''' use, and it is set to Nothing once loading ends.
	''' </summary>
	Private mcTrans As New MITAREXTransType


	Private msApptID As String = String.Empty
    ''' <summary>
    ''' Column and row counts are filled by each DBLoadArray call; the second history query
    ''' overwrites mlNumRows, while the per-appointment resource query reports its row count in a
    ''' local instead.
    ''' </summary>
    Private miNumCols As Short
	Private mlNumRows As Integer
	''' <summary>
	''' When False, the Location column is collapsed to zero width after loading.
	''' </summary>
	Private mbMultiLocation As Boolean
    ''' <summary>
    ''' Set by the column resize and reorder events; the column order is saved on close only when
    ''' this is True.
    ''' </summary>
    Private mbColumnPreferencesDirty As Boolean
    ''' <summary>
    ''' Frees the unmanaged icon handle that Bitmap.GetHicon creates in MMFormUseObjects.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' Stores the helpers that Load and the queries call into; they must be supplied here because
    ''' nothing else sets them before the form is shown.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, _
                   ByVal oODBC As NGEPMCDB, _
                   ByVal oPlaybook As MITAREXPlayBook)
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
    End Sub
    ''' <summary>
    ''' The appointment whose history is shown; it must be set before Go, and it is placed in both
    ''' queries with single quotes doubled.
    ''' </summary>
    Public WriteOnly Property ApptID() As String
		Set(ByVal Value As String)
			msApptID = Value
		End Set
	End Property
	Public WriteOnly Property MultiLocation() As Boolean
		Set(ByVal Value As Boolean)
			mbMultiLocation = Value
		End Set
	End Property

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
	
	''' <summary>
	''' The order of calls matters: MMSetupListBox must define the columns before rows are added,
	''' and MMCheckForDifference reads the rows that MMLoadApptHistory has just added.
	''' </summary>
	Private Sub frmApptHistory_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
		mcMisc.SetFormDefaults(Me, True)
		SetTabOrder()
		MMFormUseObjects()
		MMSetupListBox()
        MMLoadApptHistory()
        MMCheckForDifference()
		mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, vbNullString)
	    pnlHelpNote.Mode = TALBETRAHelp.HelpMode.ngTitleEnabled
        pnlHelpNote.HelpText = "All instances of rescheduling this appointment are displayed above.  The top-most item in the list is the most current version of the appointment.  Appt Date/Time, Rendering Physician, Resource, Event, and Location are evaluated for changes.  Highlighted values indicate what part of the appointment changed."
	    pnlHelpNote.Go()
		Cursor.Current = Cursors.Default
	End Sub
	
	''' <summary>
	''' Lays out 13 columns. Column 0 is unlabelled and holds only the row image, and the header
	''' order here must match the tab-separated field order built in MMLoadApptHistory.
	''' </summary>
	Private Sub MMSetupListBox()
		mclstApptHistory = Me.lstApptHistory
		With mclstApptHistory
			.SetDefault(Me.lstApptHistory)
			.MMMisc = mcMisc
			.MMODBC = mcODBC
			.Columns = 13
			.ColumnWidth(0) = 20
			.ColumnWidth(1) = 107
			.ColumnWidth(2) = 88
			.ColumnWidth(3) = 114
			.ColumnWidth(4) = 117
			.ColumnWidth(5) = 96
			.ColumnWidth(6) = 135
			.ColumnWidth(7) = 67
			.ColumnWidth(8) = 104
			.ColumnWidth(9) = 67
			.ColumnWidth(10) = 122
            .ColumnWidth(11) = 71
            .ColumnWidth(12) = 122

			.ColumnText(0) = ""
			.ColumnText(1) = "Appt Date/Time"
			.ColumnText(2) = "Patient Name"
			.ColumnText(3) = "Reschedule Reason"
			.ColumnText(4) = "Rendering Physician"
			.ColumnText(5) = "Resource"
			.ColumnText(6) = "Event"
			.ColumnText(7) = "Location"
			.ColumnText(8) = "Description"
			.ColumnText(9) = "Created By"
			.ColumnText(10) = "Create Date/Time"
			.ColumnText(11) = "Modified By"
			.ColumnText(12) = "Modified Date/Time"

			.MultiBand = True
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
			.TreeLineStyle = ListboxTreeLineStyle.treeShown
            ' Applies any column order saved under the form's Name, which is the same key
            ' SaveColumnOrder uses in FormClosing.
            .CustomReorderColumns(Name)
		End With
	End Sub
	
	''' <summary>
	''' Adds one parent row for the current appointment, then one child row per related appointment.
	''' DBLoadArray returns a 1-based array indexed as (column, row), with columns numbered in
	''' SELECT-list order.
	''' </summary>
	Private Sub MMLoadApptHistory()
        Dim lParentRow As Integer
        Dim alTranT As String(,)
		Dim alResources As String(,)
		Dim i As Short
		Dim lResourceRows As Integer
		Dim iResourceRow As Short
		Dim iParentRowPos As Integer
		Dim sRow As String = String.Empty
		Dim sOrigApptID As String
		Dim sPatient As String = String.Empty
		Dim sRendering As String = String.Empty
		Dim sResource As String = String.Empty
		Dim sEvent As String = String.Empty
		Dim sLocation As String = String.Empty
		Dim sResourceColumn As String = String.Empty
		Dim iNumOfAppts As Short = 0
        Dim iChildRowPos As Integer = 0
        Dim oNoImage As Image

        oNoImage = New Bitmap(1, 1) 'needs size otherwise exception thrown
        On Error GoTo LoadApptHistoryErr

        alTranT = Nothing
		alResources = Nothing

        ' This one image object is assigned to column 0 of every row added below.
        MITAREXImages.SetupImage(oNoImage, "LISTAPPT")

		With mcTrans
			.Init()
			.Trans = "SELECT"
			' Joining appointment_members yields one row per resource of the appointment, so
			' scalar fields are read from row 1 and only column 14 (r.description) is gathered
			' across all rows.
			.Table = "appointments a JOIN location_mstr l ON l.location_id = a.location_id JOIN events e ON e.event_id = a.event_id and e.practice_id = a.practice_id " & _
					 "JOIN appointment_members am ON a.appt_id = am.appt_id and a.appt_date = am.appt_date " & _
					 "JOIN resources r ON am.resource_id = r.resource_id " & _
					 "LEFT OUTER JOIN person p ON a.person_id = p.person_id " & _
					 "LEFT OUTER JOIN user_mstr um1 ON um1.user_id=a.created_by " & _
					 "LEFT OUTER JOIN user_mstr um2 ON um2.user_id=a.modified_by " & _
					 "LEFT OUTER JOIN mstr_lists m ON a.resched_reason = m.mstr_list_item_id " & _
                     "LEFT OUTER JOIN provider_mstr pm ON a.rendering_provider_id = pm.provider_id"

			.Columns = "a.appt_date, a.begintime, " & _
					 "a.orig_appt_id ,um1.last_name, um1.first_name, um1.mi," & _
					 "um2.last_name, um2.first_name, um2.mi,a.modify_timestamp, a.create_timestamp  " & _
					 ",e.event, l.location_name, r.description,m.mstr_list_item_desc, " & _
                     "p.last_name, p.first_name,pm.last_name, pm.first_name, a.description "

            ' Single quotes are doubled so that IDs containing them stay inside the SQL string
            ' literal.
            .Where = "WHERE a.appt_id='" & Replace(msApptID, "'", "''") & "' AND a.practice_id='" & Replace(mcMisc.PracticeID, "'", "''") & "' "

			' FormatCol indices follow the SELECT list: 1 is appt_date, 2 is begintime, 10 is
			' modify_timestamp and 11 is create_timestamp.
			.FormatCol(1) = TransTypeFormat.mmFormatDate
			.FormatCol(2) = TransTypeFormat.mmFormatTimeChar4
			.FormatCol(10) = TransTypeFormat.mmFormatDateTimeDateTimeSS
			.FormatCol(11) = TransTypeFormat.mmFormatDateTimeDateTimeSS
		End With

        i = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alTranT, miNumCols, mlNumRows, Nothing))

		If mlNumRows > 0 Then
			' Column 3, orig_appt_id, is the key shared by every version of this appointment, and
			' it drives the second query.
			sOrigApptID = alTranT(3, 1)

			' The variable names do not match their contents: sRendering gets the provider (18,
			' 19), sResource the creator (4 to 6), sPatient the modifier (7 to 9), sEvent the
			' reschedule reason (15) and sLocation the patient (16, 17). Each falls back to N/A
			' when its first field is empty.
			If Len(alTranT(18, 1)) > 0 Then
				sRendering = alTranT(18, 1) & ", " & alTranT(19, 1)
			Else
				sRendering = "N/A"
			End If

			If Len(alTranT(4, 1)) > 0 Then
				sResource = alTranT(4, 1) & ", " & alTranT(5, 1) & " " & alTranT(6, 1)
			Else
				sResource = "N/A"
			End If

			If Len(alTranT(7, 1)) > 0 Then
				sPatient = alTranT(7, 1) & ", " & alTranT(8, 1) & " " & alTranT(9, 1)
			Else
				sPatient = "N/A"
			End If

			If Len(alTranT(15, 1)) > 0 Then
				sEvent = alTranT(15, 1)
			Else
				sEvent = "N/A"
			End If

			If Len(alTranT(16, 1)) > 0 Then
				sLocation = alTranT(16, 1) & ", " & alTranT(17, 1)
			Else
				sLocation = "N/A"
			End If

			' For example, resources Room 1 and Room 2 build "Room 1, Room 2, ". Cutting two
			' characters removes the trailing separator, which is always present here because at
			' least one row was read.
			For iResourceRow = 1 To mlNumRows
				sResourceColumn = sResourceColumn & alTranT(14, iResourceRow) & ", "
			Next iResourceRow

			sResourceColumn = VB.Left(sResourceColumn, Len(sResourceColumn) - 2)

			' After the leading empty cell, the fields are date and time, patient, reason,
			' provider, resources, event, location, description, creator, created, modifier and
			' modified, matching ColumnText 1 to 12.
			sRow = vbTab & alTranT(1, 1) & " " & alTranT(2, 1) & vbTab & sLocation & vbTab & sEvent & vbTab & sRendering & vbTab & sResourceColumn & vbTab & alTranT(12, 1) & vbTab & alTranT(13, 1) & vbTab & alTranT(20, 1) & vbTab & sResource & vbTab & alTranT(11, 1) & vbTab & sPatient & vbTab & alTranT(10, 1)

			With mclstApptHistory
                'add parent appt to listbox
                lParentRow = .AddTreeItem(sRow, 0, 0)
                ' The parent is the first item added, so its image cell is addressed as row 0.
                .CellPicture(0, 0, Nothing) = oNoImage
			End With
		End If

		sResourceColumn = Nothing

		iParentRowPos = 1

		' When no parent row was read, sOrigApptID stays Nothing and Len returns 0, so the
		' related-appointment query is skipped.
		If Len(sOrigApptID) > 0 Then
			With mcTrans
				.Init()
				.Trans = "SELECT"
				' Without appointment_members this query gives one row per appointment, and
				' resources are fetched separately for each row below. The column numbers differ
				' from the first query: orig_appt_id is absent and a.appt_id is last, at 19.
				.Table = "appointments a JOIN location_mstr l ON l.location_id = a.location_id " & _
						 "JOIN events e ON e.event_id = a.event_id " & _
						 "LEFT OUTER JOIN person p ON a.person_id = p.person_id " & _
						 "LEFT OUTER JOIN user_mstr um1 ON um1.user_id=a.created_by " & _
						 "LEFT OUTER JOIN user_mstr um2 ON um2.user_id=a.modified_by " & _
						 "LEFT OUTER JOIN mstr_lists m ON a.resched_reason = m.mstr_list_item_id " & _
                         "LEFT OUTER JOIN provider_mstr pm ON a.rendering_provider_id = pm.provider_id"

				.Columns = "a.appt_date, a.begintime," & _
						  "um1.last_name, um1.first_name, um1.mi," & _
						   "um2.last_name, um2.first_name, um2.mi,a.modify_timestamp, a.create_timestamp," & _
						   "e.event, l.location_name, m.mstr_list_item_desc," & _
                           "p.last_name, p.first_name, " & _
                           "pm.last_name,pm.first_name, a.description, a.appt_id "
                ' Matches the original appointment and all its reschedules through orig_appt_id,
                ' and excludes the current appointment because it is already shown as the parent.
                .Where = "WHERE (a.orig_appt_id='" & Replace(sOrigApptID, "'", "''") & "' OR a.appt_id ='" & Replace(sOrigApptID, "'", "''") & "') AND a.practice_id='" & Replace(mcMisc.PracticeID, "'", "''") & "' AND a.appt_id != '" & Replace(msApptID, "'", "''") & "' "
				.OrderBy = "ORDER BY a.modify_timestamp DESC "
                .FormatCol(1) = TransTypeFormat.mmFormatDate
                .FormatCol(2) = TransTypeFormat.mmFormatTimeChar4
                .FormatCol(9) = TransTypeFormat.mmFormatDateTimeDateTimeSS
                .FormatCol(10) = TransTypeFormat.mmFormatDateTimeDateTimeSS
			End With

			' alTranT is overwritten here, so from this point on its indices follow the second
			' SELECT list.
			i = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alTranT, miNumCols, mlNumRows, Nothing))

            For iParentRowPos = 1 To mlNumRows
                With mcTrans  'get res for child appts
                    .Init()
                    .Trans = "SELECT"
                    .Columns = "r.description "
                    .Table = "appointment_members am, resources r "
                    ' alTranT(19, row) holds the child's appt_id.
                    .Where = "WHERE am.appt_id = '" & Replace(alTranT(19, iParentRowPos), "'", "''") & "' AND am.resource_id = r.resource_id AND am.practice_id = r.practice_id "
                End With
                i = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alResources, miNumCols, lResourceRows, Nothing))

                sResourceColumn = vbNullString
                For iResourceRow = 1 To lResourceRows
                    sResourceColumn = sResourceColumn & alResources(1, iResourceRow) & ", "
                Next iResourceRow

                ' A child with no resources leaves the string empty, so the trim is guarded here,
                ' unlike the trim for the parent.
                If Len(sResourceColumn) > 0 Then
                    sResourceColumn = VB.Left(sResourceColumn, Len(sResourceColumn) - 2)
                End If

                ' This uses the same mismatched mapping as the parent, shifted to this query's
                ' columns: provider 16 and 17, creator 3 to 5, modifier 6 to 8, reason 13, patient
                ' 14 and 15.
                If Len(alTranT(16, iParentRowPos)) > 0 Then
                    sRendering = alTranT(16, iParentRowPos) & ", " & alTranT(17, iParentRowPos)
                Else
                    sRendering = "N/A"
                End If

                If Len(alTranT(3, iParentRowPos)) > 0 Then
                    sResource = alTranT(3, iParentRowPos) & ", " & alTranT(4, iParentRowPos) & " " & alTranT(5, iParentRowPos)
                Else
                    sResource = "N/A"
                End If

                If Len(alTranT(6, iParentRowPos)) > 0 Then
                    sPatient = alTranT(6, iParentRowPos) & ", " & alTranT(7, iParentRowPos) & " " & alTranT(8, iParentRowPos)
                Else
                    sPatient = "N/A"
                End If

                If Len(alTranT(13, iParentRowPos)) > 0 Then
                    sEvent = alTranT(13, iParentRowPos)
                Else
                    sEvent = "N/A"
                End If

                If Len(alTranT(14, iParentRowPos)) > 0 Then
                    sLocation = alTranT(14, iParentRowPos) & ", " & alTranT(15, iParentRowPos)
                Else
                    sLocation = "N/A"
                End If

                sRow = vbTab & alTranT(1, iParentRowPos) & " " & alTranT(2, iParentRowPos) & vbTab & sLocation & vbTab & sEvent & vbTab & sRendering & vbTab & sResourceColumn & vbTab & alTranT(11, iParentRowPos) & vbTab & alTranT(12, iParentRowPos) & vbTab & alTranT(18, iParentRowPos) & vbTab & sResource & vbTab & alTranT(10, iParentRowPos) & vbTab & sPatient & vbTab & alTranT(9, iParentRowPos)

                With mclstApptHistory
                    'add child appts to listbox
                    iChildRowPos = .AddTreeItem(sRow, lParentRow, 1)
                    .CellPicture(iChildRowPos, 0, Nothing) = oNoImage
                    iNumOfAppts = iNumOfAppts + 1
                End With
            Next iParentRowPos

        End If

        ' Column 7 is Location; it is hidden unless MultiLocation was set to True.
        If Not mbMultiLocation Then
            lstApptHistory.ColumnWidth(7) = 0
        End If

' Both the normal path and the error path end here. mcTrans is Nothing afterwards, so loading
' happens once, from Load.
LoadApptHistoryExit:
		mcTrans = Nothing
		alTranT = Nothing
		Exit Sub
		
LoadApptHistoryErr: 
		' Reports the error under this form's type name and the routine label, then leaves through
		' the common exit.
		mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadApptHistory")
		GoTo LoadApptHistoryExit
	End Sub
	
    ''' <summary>
    ''' Cancel is read and written back unchanged, so closing is never blocked; the only work here
    ''' is saving the column order when it changed.
    ''' </summary>
    Private Sub frmApptHistory_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        If mbColumnPreferencesDirty Then mclstApptHistory.SaveColumnOrder(Name)
        eventArgs.Cancel = Cancel
    End Sub
	
	Private Sub frmApptHistory_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		mclstApptHistory = Nothing
		mcTrans = Nothing
	End Sub
	
    ''' <summary>
    ''' This handler and ColumnsReordered both mark the layout dirty so that FormClosing saves it.
    ''' </summary>
    Private Sub lstApptHistory_ColumnSize() Handles lstApptHistory.ColumnSize
        mbColumnPreferencesDirty = True
    End Sub

    Private Sub lstApptHistory_ColumnsReordered() Handles lstApptHistory.ColumnsReordered
        mbColumnPreferencesDirty = True
    End Sub
    ''' <summary>
    ''' Walks the rows top to bottom and compares columns 1, 4, 5, 6 and 7 (date/time, rendering
    ''' physician, resources, event, location) with the last value seen above. Each change colours
    ''' that row's cell yellow, updates the remembered value, and records the first changing row for
    ''' that column. For example, with dates A, A, B, C on rows 0 to 3, rows 2 and 3 are coloured
    ''' and iDateRow becomes 2.
    ''' </summary>
    Private Sub MMCheckForDifference()
        Dim sDate As String = String.Empty
        Dim iRow As Short
        Dim iDateRow As Short
        Dim iProviderRow As Short
        Dim iResRow As Short
        Dim iEventRow As Short
        Dim iLocationRow As Short
        Dim sRendering As String = String.Empty
        Dim sResource As String = String.Empty
        Dim sEvent As String = String.Empty
        Dim sLocation As String = String.Empty
        Dim lColor As Integer


        ' RGB builds an OLE colour value, and ColorTranslator.FromOle turns it into yellow for
        ' CellBackColor.
        lColor = RGB(255, 255, 0)

        With mclstApptHistory
            For iRow = 0 To .ListCount - 1
                If iRow = 0 Then
                    sDate = .TextMatrix(iRow, 1, Nothing)
                    sRendering = .TextMatrix(iRow, 4, Nothing)
                    sResource = .TextMatrix(iRow, 5, Nothing)
                    sEvent = .TextMatrix(iRow, 6, Nothing)
                    sLocation = .TextMatrix(iRow, 7, Nothing)
                Else
                    If Not sDate = .TextMatrix(iRow, 1, Nothing) Then
                        .CellBackColor(iRow, 1) = ColorTranslator.FromOle(lColor)
                        If iDateRow = 0 Then
                            iDateRow = iRow
                        End If
                        sDate = .TextMatrix(iRow, 1, Nothing)
                    End If
                    If Not sRendering = .TextMatrix(iRow, 4, Nothing) Then
                        .CellBackColor(iRow, 4) = ColorTranslator.FromOle(lColor)
                        If iProviderRow = 0 Then
                            iProviderRow = iRow
                        End If
                        sRendering = .TextMatrix(iRow, 4, Nothing)
                    End If
                    If Not sResource = .TextMatrix(iRow, 5, Nothing) Then
                        .CellBackColor(iRow, 5) = ColorTranslator.FromOle(lColor)
                        If iResRow = 0 Then
                            iResRow = iRow
                        End If
                        sResource = .TextMatrix(iRow, 5, Nothing)
                    End If
                    If Not sEvent = .TextMatrix(iRow, 6, Nothing) Then
                        .CellBackColor(iRow, 6) = ColorTranslator.FromOle(lColor)
                        If iEventRow = 0 Then
                            iEventRow = iRow
                        End If
                        sEvent = .TextMatrix(iRow, 6, Nothing)
                    End If
                    If Not sLocation = .TextMatrix(iRow, 7, Nothing) Then
                        .CellBackColor(iRow, 7) = ColorTranslator.FromOle(lColor)
                        If iLocationRow = 0 Then
                            iLocationRow = iRow
                        End If
                        sLocation = .TextMatrix(iRow, 7, Nothing)
                    End If
                End If
            Next iRow
        End With


        ' For each column whose first change is at row r, row r-1 is also coloured so the earlier
        ' value shows; in the example above, row 1 is coloured as well. Row 0 is never recorded,
        ' so r-1 is never negative.
        With lstApptHistory
            If iDateRow > 0 Then
                .CellBackColor(iDateRow - 1, 1) = ColorTranslator.FromOle(lColor)
            End If
            If iProviderRow > 0 Then
                .CellBackColor(iProviderRow - 1, 4) = ColorTranslator.FromOle(lColor)
            End If
            If iResRow > 0 Then
                .CellBackColor(iResRow - 1, 5) = ColorTranslator.FromOle(lColor)
            End If
            If iEventRow > 0 Then
                .CellBackColor(iEventRow - 1, 6) = ColorTranslator.FromOle(lColor)
            End If
            If iLocationRow > 0 Then
                .CellBackColor(iLocationRow - 1, 7) = ColorTranslator.FromOle(lColor)
            End If
        End With

    End Sub

	Private Sub SetTabOrder()
		SetToTopTabIndex(cmdClose)                      'button
		SetToTopTabIndex(lstApptHistory)                'listbox
	End Sub
	
	''' <summary>
	''' Callers open the form through this method. It shows the form modally only when ApptID has
	''' been set; otherwise it displays a message and returns.
	''' </summary>
	Public Sub Go()
		If msApptID = vbNullString Then
			mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
			Exit Sub
		End If    
		Me.ShowDialog()
	End Sub
	
	Private Sub MMFormUseObjects()
		MITAREXImages.SetupCommandButton(cmdClose, "")
		MITAREXImages.SetupImage(imgForm, "RESCHEDHIST")
		' GetHicon creates an unmanaged icon handle that Icon.FromHandle does not take ownership
		' of. The form keeps the clone, the temporary wrapper is disposed, and DestroyIcon then
		' releases the handle.
		Dim hIcon As IntPtr = CType(imgForm.Image, Bitmap).GetHicon
		Using oTmpIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
			Me.Icon = CType(oTmpIcon.Clone(), System.Drawing.Icon)
		End Using
		DestroyIcon(hIcon)
	End Sub
	
End Class
