''' <summary>
''' A modal dialog that copies one report, or every report of one report type, into the report types
''' the user ticks in a list of practices they belong to. The caller sets Mode, ReportID or
''' ReportTypeID, ReportName, FormCaption and RptDesignerMode, then calls Go, which checks that the
''' ID needed for the mode is present before showing the form. On load the form gathers the user's
''' practice IDs, fills the checkable list with the live report types of those practices, and caps
''' the name box at the length of the description column. OK validates and confirms, then for each
''' checked row builds a batch of INSERT...SELECT statements that clone the source report's rows
''' under a fresh GUID. Each batch runs in one call, and failures are gathered as text in msErrors
''' and shown once per source report.
''' </summary>
Friend Class frmReportCopy
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private mbDirty As Boolean
    Private msFormCaption As String
    ''' <summary>
    ''' Index of the column whose header shows a sort picture; MMSortListing clears that picture
    ''' when a different column is sorted. The load handler sets it to ngColPracticeDesc before the
    ''' first sort.
    ''' </summary>
    Private miSortCol As Integer
    ''' <summary>
    ''' Holds ngModeOneReport or ngModeReportType; it is filled through the Mode property, which
    ''' takes a Byte.
    ''' </summary>
    Private myMode As Short
    Private msReportTypeID As String
    Private msReportID As String
    ''' <summary>
    ''' Newline-led failure text, one entry per target row that failed; ProcessReportCopy resets it
    ''' and stops at the first non-empty value.
    ''' </summary>
    Private msErrors As String
    ''' <summary>
    ''' Shown in the name box on load and quoted in the confirmation prompt.
    ''' </summary>
    Private msReportName As String
    ''' <summary>
    ''' Decides whether a reports_emr row is cloned into slot 9 of the copy batch or slot 9 carries
    ''' the temp-table practice rewrite.
    ''' </summary>
    Private meRDMode As SydeNia.ReportDesignerMode

    ''' <summary>
    ''' Column layout of the list; it must match the select list in MMLoadListBox ('' placeholder,
    ''' practice_id, report_type_id, practice_name, description). The two ID columns get zero width
    ''' but are read back by CopyToCurrentReportType.
    ''' </summary>
    Const ngColImage As Short = 0
    Const ngColPracticeID As Short = 1
    Const ngColReportTypeID As Short = 2
    Const ngColPracticeDesc As Short = 3
    Const ngColReportTypeDesc As Short = 4

    ''' <summary>
    ''' Values for myMode: copy the single report in msReportID, or every report of msReportTypeID.
    ''' </summary>
    Const ngModeOneReport As Short = 0
    Const ngModeReportType As Short = 1

    ''' <summary>
    ''' FormatListBox replaces this instance with the designer's lstCopy, so all later calls work on
    ''' the visible list.
    ''' </summary>
    Private mclstCopy As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    ''' <summary>
    ''' Only GetPracticeAccessIds uses this field; the other query methods declare a local mcTrans
    ''' that hides it.
    ''' </summary>
    Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType 'Transaction Definition object
    Private moTrans(1) As Object
    ''' <summary>
    ''' 1x1 placeholders that MMFormUseObjects replaces with the sort images; MMSortListing tells
    ''' the current direction by comparing a header picture with pSortAsc through Equals.
    ''' </summary>
    Private pSortAsc As Image = New Bitmap(1, 1)
    Private pSortDesc As Image = New Bitmap(1, 1)


    ''' <summary>
    ''' Hands the shared services to the base form, then builds the controls, so the controls exist
    ''' before Load runs.
    ''' </summary>
    Sub New(oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, Optional oODBCRS As GalraNo.Epm.Components.Odbc.NGEPMCDB = Nothing, Optional oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook = Nothing, Optional oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings = Nothing, Optional oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity = Nothing)
		MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)
    	InitializeComponent()
	End Sub
	Public WriteOnly Property FormCaption() As String
		Set(Value As String)
			msFormCaption = Value
		End Set
	End Property
    Public WriteOnly Property ReportName() As String
        Set(ByVal value As String)
            msReportName = value
        End Set
    End Property
	Public WriteOnly Property ReportTypeID() As String
		Set(Value As String)
			msReportTypeID = Value
		End Set
	End Property
	Public WriteOnly Property ReportID() As String
		Set(Value As String)
			msReportID = Value
		End Set
	End Property
    ''' <summary>
    ''' The Byte value widens into the Short field without a range check; a value other than 0 or 1
    ''' passes Go and makes OK copy nothing.
    ''' </summary>
    Public WriteOnly Property Mode() As Byte
        Set(ByVal Value As Byte)
            myMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Binds the designer list to the shared services and picks the same connection (report server
    ''' or main) that MMLoadListBox fills it from.
    ''' </summary>
    Private Sub FormatListBox()
        mclstCopy = lstCopy
        With mclstCopy
            .MMMisc = mcMisc
            If mcMisc.IsReportServer Then
                .MMODBC = mcODBCRS
            Else
                .MMODBC = mcODBC
            End If

            .Columns = 5
            ' Column 0 is sized for a picture and becomes the check box column through UseCheckBox
            ' below.
            .ColumnWidth(ngColImage) = CShort(gcMisc.mmListBoxPictureWidth)
            ' Zero width hides the ID columns while keeping their values readable through
            ' TextMatrix.
            .ColumnWidth(ngColPracticeID) = 0
            .ColumnWidth(ngColReportTypeID) = 0
            .ColumnWidth(ngColPracticeDesc) = 200
            .ColumnWidth(ngColReportTypeDesc) = 13
            .ColumnText(ngColPracticeID) = "Practice ID"
            .ColumnText(ngColReportTypeID) = "Report Type ID"
            .ColumnText(ngColPracticeDesc) = "Practice"
            .ColumnText(ngColReportTypeDesc) = "Report Type"
            .ColumnStyle(ngColImage) = 256
            .ColumnStyle(ngColPracticeID) = 256
            .ColumnStyle(ngColReportTypeID) = 256
            .SetHeader()
            .UseCheckBox(ngColImage)
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

    End Sub
	
	''' <summary>
	''' Returns the practice IDs the current user reaches through security groups as a quoted,
	''' parenthesised list ready for an SQL IN clause, or Nothing when there are none. For example,
	''' rows P1 and P2 build "'P1','P2'," and then "('P1','P2')".
	''' </summary>
	Private Function GetPracticeAccessIds() As String
		Dim vIDs(,) As String = New String(0, 0) {}
		Dim iRetVal As Integer
		Dim lRowsReturned As Long
		Dim iNumCols As Integer
		Dim lRow As Integer
		Dim sPracticeIDs As String
		
		'sets valid IDs
		With mcTrans
			.Init()
			.Trans = "SELECT distinct"
			.Table = "user_group_xref ux, security_groups sg, practice p"
			.Columns = "sg.practice_id"
			' Joins the user to their groups' practices and skips practices flagged deleted;
			' distinct together with the group by yields each practice once.
			.Where = "WHERE ux.user_id = '" & mcODBC.DBCheckSingleQuotes(mcMisc.User) & "' AND ux.group_id = sg.group_id AND sg.practice_id = p.practice_id AND (p.delete_ind IS NULL or p.delete_ind  <> 'Y') "
			.OrderBy = "group by sg.practice_id"
		End With
		
		' DBLoadArray fills vIDs with 1-based indexes, so vIDs(1, lRow) is the first column of row
		' lRow.
		iRetVal = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, vIDs, iNumCols, lRowsReturned, Nothing))
		'builds the data into a string
		
		sPracticeIDs = Nothing
		For lRow = 1 To lRowsReturned
			' Each ID is trimmed and quote-escaped before it is wrapped in quotes, because the
			' list is pasted straight into MMLoadListBox's WHERE clause.
			sPracticeIDs = sPracticeIDs & "'" & mcODBC.DBCheckSingleQuotes(Trim(vIDs(1, lRow))) & "',"
		Next lRow
        'Removes the last comma
        If sPracticeIDs <> vbNullString Then
            ' Mid keeps everything except the trailing comma; an empty list stays Nothing so the
            ' caller can skip loading.
            sPracticeIDs = "(" & Mid(sPracticeIDs, 1, Len(sPracticeIDs) - 1) & ")"
        End If
		
		GetPracticeAccessIds = sPracticeIDs
	End Function
	
	''' <summary>
	''' Loads the form icon and sort images. In report-type mode it disables the name box, because
	''' each copy keeps its source description there instead of taking a typed name.
	''' </summary>
	Private Sub MMFormUseObjects()
        mcMisc.SetFormDefaults(Me, True)
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgIcon, "REPORTS")

        'Sets sort image
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")

        ' In this mode ValidateData also skips the name check, so the two must change together.
        If myMode = ngModeReportType Then
            txtReportName.Enabled = False
            txtReportName.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        End If

        Icon = GalraNo.Epm.Utilities.GraphicsHelper.ImageToIcon(imgIcon.Image)

    End Sub

    ''' <summary>
    ''' Entry point for callers: in a given mode an ID that is Nothing or empty gets a warning and
    ''' the form is not shown. A mode value other than 0 or 1 reaches ShowDialog unchecked.
    ''' </summary>
    Sub Go()
        If myMode = ngModeOneReport And msReportID = Nothing Then
            gcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
        ElseIf myMode = ngModeReportType And msReportTypeID = Nothing Then
            gcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
        Else
            ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Toggles sorting on a header click. If the column already shows the ascending picture it
    ''' sorts descending; otherwise it clears the picture on the previous sort column, sorts
    ''' ascending and records the column. Column 0 (check box) and -1 are ignored by the colnum &gt;
    ''' 0 test. Example: after load column 3 is ascending; clicking it gives descending, and
    ''' clicking column 4 then clears column 3 and sorts 4 ascending.
    ''' </summary>
    Private Sub MMSortListing(ByVal colnum As Short)
        With mclstCopy
            'Sorts listbox
            .Refresh()

            If colnum > 0 Then
                'Successful sort on the report type sort used for Sort Asc
                If Not .ColumnPicture(colnum) Is Nothing AndAlso .ColumnPicture(colnum).Equals(pSortAsc) Then
                    .SortDependents(-1, mclstCopy.SortColumn(colnum), Epm.Components.ListBox.ListBoxSort.ngListBoxSortDescending, False, "")
                    .ColumnPicture(colnum) = pSortDesc
                Else
                    ' When colnum equals miSortCol (column currently descending) this clears the
                    ' same picture that the next lines set back to ascending.
                    .ColumnPicture(miSortCol) = Nothing
                    .SortDependents(-1, mclstCopy.SortColumn(colnum), Epm.Components.ListBox.ListBoxSort.ngListBoxSortAscending, False, "")
                    .ColumnPicture(colnum) = pSortAsc
                    miSortCol = colnum
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Tab order runs from name box to list to OK to Cancel.
    ''' </summary>
    Private Sub SetTabOrder()

        txtReportName.TabIndex = 0
        lstCopy.TabIndex = 1
        cmdOK.TabIndex = 2
        cmdCancel.TabIndex = 3

    End Sub

	''' <summary>
	''' Caps txtReportName at the defined length of report_properties.description through
	''' DBSetMaxLengths; the control array is 1-based, so slot 0 stays empty.
	''' </summary>
	Private Sub SQL()
		
		' To set db maximum lengths.
		Dim rcRPDesc As New GalraNo.Epm.Components.Odbc.MITAREXTransType
		Dim iRetVal As Integer
		
		Dim oTrans(1) As Object
		
		With rcRPDesc
			.Init()
			.Table = "report_properties"
			.Columns = "description"
		End With
		oTrans(1) = txtReportName
		iRetVal = gcMisc.Process(gcODBC.DBSetMaxLengths(oTrans, rcRPDesc, Nothing))
		rcRPDesc = Nothing
		oTrans = Nothing
	End Sub
	
	''' <summary>
	''' Setup order matters: the sort column must be set before MMLoadListBox runs its first sort,
	''' and the access list must be built before the list is filled. The list stays empty when the
	''' user has no practices.
	''' </summary>
	Private Sub frmReportCopy_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load
		Dim sAccessIDs As String
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' Do the status message.
		gcPlayBook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.ngPlayBookStatusGenericLoading, Nothing)
		' Prepare form objects.
        SetTabOrder()
        gcMisc.SetFormDefaults(Me, True)

		MMFormUseObjects()
		
		' MMSortListing clears the picture on miSortCol, so it must name a valid column before the
		' first sort.
		miSortCol = ngColPracticeDesc
		
		sAccessIDs = GetPracticeAccessIds()
		FormatListBox()
		If sAccessIDs <> vbNullString Then
			MMLoadListBox(sAccessIDs)
		End If
		Call SQL()
		
		' The passed-in name and caption are applied only here, so the properties must be set
		' before Go.
		txtReportName.Text = msReportName
		Text = msFormCaption
		' ProcessReportCopy resets this again, but clearing it here keeps a reused form from
		' showing stale text.
		msErrors = Nothing
		
		mbDirty = False

		' Do the status message.
		gcPlayBook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.ngPlayBookStatusGenericFinished, Nothing)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' Fills the list with report types not flagged deleted in the given practices. The leading ''
	''' fills the check box column, so the select list must keep the column order of the ngCol
	''' constants. sPracticeString must be a non-empty "(...)" list, since it is appended directly
	''' after "in".
	''' </summary>
	Private Sub MMLoadListBox(sPracticeString As String)
		
		Dim iRetVal As Short
		Dim iNumCols As Short
		Dim iCount As Integer
		Dim mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType 'Transaction Definition object
		
		With mcTrans
			.Init()
			.Trans = "Select"
			.Table = "report_type_mstr rt, practice p"
			.Columns = "'', rt.practice_id, rt.report_type_id, p.practice_name, rt.description "
			.Where = "WHERE rt.practice_id = p.practice_id and rt.delete_ind = 'N' and rt.practice_id in " & sPracticeString
			.OrderBy = "order by p.practice_name, rt.description"
		End With
		
		If gcMisc.IsReportServer Then
			iRetVal = gcODBCRS.DBTransMulti(lstCopy, mcTrans, iNumCols, iCount)
		Else
			iRetVal = gcODBC.DBTransMulti(lstCopy, mcTrans, iNumCols, iCount)
		End If
		' Applies the initial ascending sort on the practice description column and puts the sort
		' picture on its header.
		MMSortListing(3)
		mcTrans = Nothing
	End Sub
	
	''' <summary>
	''' Maps a report type code to the permission it needs and returns True only when the check
	''' passes or the code needs no check. A failed check or an unknown code leaves the function
	''' through Exit Function, which returns the Boolean default False; unknown codes also show a
	''' message.
	''' </summary>
	Private Function MMCheckReportSecurity(ByVal yType As Byte) As Boolean
		
        ' Call routine to check permission bits to see if user can modify this report.
        Select Case yType
            ' These codes return True without any permission check.
            Case 1, 7, 9, 10, 12, 14, 16, 17, 19, 20, 21, 22, 25, 26, 27, 29, 32, 33
                ' this should not happen so it is ok.
                Exit Select
            Case 2, 23 '1=view,1=modify,2=delete,11=toolbar
                If Not gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.epo1Modify) Then
                    Exit Function
                End If
            Case 3, 11 '2=memorized report,3=standard report,11=form definition 1=view,2=modify
                If Not gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.epo3Export) Then
                    Exit Function
                End If
            Case 4
                ' 4=memorized report 1=view, 2=modify, 3=duplicate 4=export
                If Not gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.epo4Duplicate) Then
                    Exit Function
                End If
            Case 5
                ' 5=report type 1=view, 2=modify
                If Not gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.epo6Modify) Then
                    Exit Function
                End If
            Case 6
                'report category 1=View,2=Modify,3=Export
                If Not gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.epo7Modify) Then
                    Exit Function
                End If
            Case 8
                'Audit Changes 1=View,2=Modify
                If Not gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.epo9Modify) Then
                    Exit Function
                End If
            Case 15
                'automated reports 1=view, 2=modify, 3=delete
                If Not gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.epo9Toolbar) Then
                    Exit Function
                End If
            Case 28
                If Not gcSecurity.CheckOperation(646) Then
                    Exit Function
                End If
            Case Else
                mcMisc.ShowMessageBox("Memorized Report has an unknown report type and will not load." & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation, "")
                Exit Function
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Handles list clicks for the left button only (Button 1). A header click on the check column
    ''' toggles every row's check and a header click elsewhere re-sorts. A click on the check
    ''' picture of a row toggles that row. ColNum -1 passes the guard but does nothing, because
    ''' neither branch matches it and MMSortListing ignores values below 1.
    ''' </summary>
    Private Sub lstCopy_ItemClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstCopy.ItemClick
        Const ngColCheck As Short = 0

        If Button <> 1 Then
            Exit Sub
        End If

        'Do not throw an error if listbox is empty
        If mclstCopy.ListCount = 0 Then Exit Sub

        'column must be > -1
        If ColNum < CShort(-1) Then
            Exit Sub
        End If

        Select Case AreaType
            ' This area value is treated as the header row.
            Case Epm.Components.ListBox.Area.ngArMSHierarchyCell 'header
                If ColNum = ngColCheck Then
                    'toggles the all scores column
                    mclstCopy.ColumnChecked = Not mclstCopy.ColumnChecked
                Else
                    MMSortListing(ColNum)
                End If
            Case Epm.Components.ListBox.Area.ngArMSHierarchyCellPicture, Epm.Components.ListBox.Area.ngArCellText
                Select Case ColNum
                    Case ngColCheck
                        ' The AreaType test narrows the shared case, so clicking a row's text in
                        ' column 0 does not toggle its check.
                        If AreaType = Epm.Components.ListBox.Area.ngArMSHierarchyCellPicture AndAlso Button = CShort(1) Then
                            mclstCopy.Checked(Index) = Not mclstCopy.Checked(Index)
                        End If
                End Select
        End Select

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

	''' <summary>
	''' Runs the copy only after validation passes, at least one target is checked and the user
	''' answers Yes. The form closes after the copy whether or not any target failed; failures have
	''' already been reported by ProcessReportCopy.
	''' </summary>
	Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
		
		If ValidateData() = True Then
			If mclstCopy.CheckedCount = 0 Then
				gcMisc.ShowMessageBox("Please select at least one practice/report type to copy the report to.", vbInformation, "")
                Exit Sub
			End If
			
			'confirm copy
			If gcMisc.ShowMessageBox("Are you sure you want to copy " & msReportName & " to " & mclstCopy.CheckedCount & " report types?", vbQuestion + vbYesNo, "") = vbNo Then
                Exit Sub
			End If
			
			' Report-type mode ignores msReportID and copies each report of msReportTypeID in
			' turn.
			If myMode = ngModeOneReport Then 'copy one report
				ProcessReportCopy(msReportID)
			ElseIf myMode = ngModeReportType Then  'copy report type
				ProcessReportTypeCopy()
			End If
			Me.Close()
		End If
	End Sub
	
	''' <summary>
	''' Single-report mode requires a new name through ValidateForm, using 1-based control and label
	''' arrays. Report-type mode always passes because the name box is disabled there.
	''' </summary>
	Private Function ValidateData() As Boolean
		
		Dim vData(1) As Object
		Dim vLabels(1) As Object
		Dim yRetVal As Boolean
		
		If myMode = ngModeOneReport Then
			vData(1) = txtReportName
			vLabels(1) = lblReportName
			
			yRetVal = False
            If gcMisc.ValidateForm(vData, vLabels, True) = True Then
                yRetVal = True
            End If
			
		Else
			yRetVal = True
		End If
		
		' Clean up memory.
		Array.Clear(vData, 0, vData.Length)
		Array.Clear(vLabels, 0, vLabels.Length)
		
		Return yRetVal
	End Function
	
	''' <summary>
	''' Returns the table's column names, minus sExcCols and the row_timestamp column, as a comma
	''' list such as "a,b,c". The same list serves as both the INSERT target columns and the SELECT
	''' source columns, so the copied values line up by name. sExcCols must be a quoted comma list,
	''' such as "'practice_id', 'report_id'", because it is placed inside NOT IN.
	''' </summary>
	Private Function GetTableColumns(sTableName As String, sExcCols As String) As String
		
		Dim mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
		Dim vData(,) As String = New String(0, 0) {}
		Dim iRetVal As Short
		Dim iNumCols As Short
		Dim lNumRows As Integer
		Dim lRow As Integer
		Dim sCols As String
		
		'Gets the correct table columns, not If we should include them
		If gcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.ngSQLServer Then
			With mcTrans
				.Init()
				.Trans = "Select"
				.Table = "syscolumns, sysobjects"
				.Columns = "syscolumns.name"
				.Where = "WHERE syscolumns.id = sysobjects.id and sysobjects.name = '" & sTableName & "' and syscolumns.name not in (" & sExcCols & ", 'row_timestamp')"
			End With
		Else
			With mcTrans
				.Init()
				.Trans = "Select"
				.Table = "user_tables, user_tab_columns"
				.Columns = "user_tab_columns.column_name"
				.Where = "WHERE user_tables.table_name = user_tab_columns.table_name and user_tables.table_name = '" & UCase(sTableName) & "' and user_tab_columns.column_name not in (" & UCase(sExcCols) & ", 'ROW_TIMESTAMP')"
			End With
		End If
		iRetVal = gcODBC.DBLoadArray(mcTrans, vData, iNumCols, lNumRows, Nothing)
		
		sCols = Nothing
		' Rows are 1-based; the comma is left off the last row so the list can be spliced in after
		' ", ".
		For lRow = 1 To lNumRows
			If lRow = lNumRows Then 'If last row, no comma
				sCols = sCols & Trim(vData(1, lRow))
			Else
				sCols = sCols & Trim(vData(1, lRow)) & ","
			End If
		Next lRow
		
		GetTableColumns = sCols
		mcTrans = Nothing
		
	End Function
	
	''' <summary>
	''' Counts the source report's temp-table data rows of type 6 in the current practice. count(*)
	''' always returns one row, so vData(1, 1) is read without a row check.
	''' </summary>
	Private Function GetPracticeTempTableTypeCount(sReportID As String) As Integer
		
		Dim mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
		Dim vData(,) As String = New String(0, 0) {}
		Dim iRetVal As Short
		Dim iNumCols As Short
		Dim lNumRows As Integer
		
		With mcTrans
			.Init()
			.Trans = "Select"
			.Table = "report_temp_tables_data"
			.Columns = "count(*)"
			.Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "' and temp_table_type = 6"
		End With
		
		If gcMisc.IsReportServer Then
			iRetVal = gcODBCRS.DBLoadArray(mcTrans, vData, iNumCols, lNumRows, Nothing)
		Else
			iRetVal = gcODBC.DBLoadArray(mcTrans, vData, iNumCols, lNumRows, Nothing)
		End If
		
		GetPracticeTempTableTypeCount = CInt(vData(1, 1))
		
		' Clean up memory.
		mcTrans = Nothing
		
	End Function
	
	''' <summary>
	''' Same count as GetPracticeTempTableTypeCount, further limited to rows whose data equals the
	''' current practice ID. It returns -1 when no row comes back.
	''' </summary>
	Private Function GetPracticeTempTableFilterVal(sReportID As String) As Integer
		
		Dim mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
		Dim vData(,) As String = New String(0, 0) {}
		Dim iRetVal As Short
		Dim iNumCols As Short
		Dim lNumRows As Integer
		Dim lGTECountRet As Integer = -1
		
		With mcTrans
			.Init()
			.Trans = "Select"
			.Table = "report_temp_tables_data"
			.Columns = "count(*)"
			.Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "' and temp_table_type = 6 and temp_table_data = '" & gcMisc.PracticeID & "'"
		End With
		
		If gcMisc.IsReportServer Then
			iRetVal = gcODBCRS.DBLoadArray(mcTrans, vData, iNumCols, lNumRows, Nothing)
		Else
			iRetVal = gcODBC.DBLoadArray(mcTrans, vData, iNumCols, lNumRows, Nothing)
		End If
		
		If lNumRows > 0 Then
			
			lGTECountRet = CInt(vData(1, 1))
			
		End If
		
		GetPracticeTempTableFilterVal = lGTECountRet
		
		' Clean up memory.
		mcTrans = Nothing
		
	End Function
	
	''' <summary>
	''' Copies one source report into the target practice and report type held in list row i. Up to
	''' seventeen statements fill aTrans slots 1 to 17 (slot 0 is allocated but never filled), and
	''' they run as one DBExecManyTS call. Slot 1 clones the header row, slots 2 to 8 clone child
	''' rows, slot 9 holds either the EMR copy or a temp-table rewrite, and slots 10 to 17 depend on
	''' whether the target practice is the current one.
	''' </summary>
	Private Sub CopyToCurrentReportType(i As Long, sReportID As String)
		
		'This subroutine actually processes each report/report type
		'This subroutine has also been modified to include modified_by and modify_timestamp
		' and create_timestamp columns.
		Dim aTrans(17) As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
		Dim lRetVal As Integer
		Dim iCount As Integer
		Dim sPracticeID As String
		Dim sReportTypeID As String
		Dim sCopyReportID As String
		Dim sColumns As String
		Dim sCopyColumns As String
		Dim sInsertSQL As String
		Dim lGTECount As Integer
		
		Try
            For iCount = 1 To 17
                aTrans(iCount) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            Next iCount

            ' The source ID is escaped once here and reused in every WHERE clause below.
            sReportID = gcODBC.DBCheckSingleQuotes(sReportID)

            'gets the practice data
            sPracticeID = gcODBC.DBCheckSingleQuotes(mclstCopy.TextMatrix(i, ngColPracticeID, Nothing))
            sReportTypeID = gcODBC.DBCheckSingleQuotes(mclstCopy.TextMatrix(i, ngColReportTypeID, Nothing))

            ' One new GUID is shared by every statement, so the cloned child rows point at the
            ' cloned header.
            sCopyReportID = gcODBC.CreateGUID()

            'gets report_properties columns
            If myMode = ngModeReportType Then
                sColumns = "'practice_id', 'report_type_id', 'report_id', 'last_run_by_user_id', 'last_run_by_timestamp', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
            Else
                sColumns = "'practice_id', 'report_type_id', 'report_id', 'description', 'last_run_by_user_id', 'last_run_by_timestamp', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
            End If
            ' The quoted list above is only for the NOT IN exclusion; the unquoted list next names
            ' the columns given explicit values, and their order must match the SELECT values that
            ' follow.
            sCopyColumns = GetTableColumns("report_properties", sColumns)

            'report_properties
            If myMode = ngModeReportType Then
                sColumns = "practice_id, report_type_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
            Else
                sColumns = "practice_id, report_type_id, report_id, description, create_timestamp, created_by, modify_timestamp, modified_by"
            End If
            ' The explicit column names come first and the copied columns last, matching the
            ' SELECT order below.
            sInsertSQL = "insert into report_properties (" & sColumns & ", " & sCopyColumns & ") "
            'makes the copy of the report header
            'first version replaces the report name with the value passed in
            If myMode = ngModeReportType Then
                ' The values are new practice, report type and report ID, then creation and
                ' modification stamps with the current user and time, then the copied columns from
                ' the source header.
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sReportTypeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_properties where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
                aTrans(1).Sql = sInsertSQL
            Else
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sReportTypeID & "', '" & sCopyReportID & "', '" & gcODBC.DBCheckSingleQuotes(Trim(txtReportName.Text)) & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_properties where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
                aTrans(1).Sql = sInsertSQL
            End If

            'report_columns
            'redefines the column list
            sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
            sCopyColumns = GetTableColumns("report_columns", sColumns)
            sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
            sInsertSQL = "insert into report_columns (" & sColumns & ", " & sCopyColumns & ") "
            'second version uses the copy report id
            sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_columns where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
            aTrans(2).Sql = sInsertSQL

            'report_trans_type
            sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
            sCopyColumns = GetTableColumns("report_trans_type", sColumns)
            sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
            sInsertSQL = "insert into report_trans_type (" & sColumns & ", " & sCopyColumns & ") "
            sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_trans_type where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
            aTrans(3).Sql = sInsertSQL

            'report_trans_type_columns
            sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
            sCopyColumns = GetTableColumns("report_trans_type_columns", sColumns)
            sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
            sInsertSQL = "insert into report_trans_type_columns (" & sColumns & ", " & sCopyColumns & ") "
            sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_trans_type_columns where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
            aTrans(4).Sql = sInsertSQL

            'report_filter_columns
            sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
            sCopyColumns = GetTableColumns("report_filter_columns", sColumns)
            sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
            sInsertSQL = "insert into report_filter_columns (" & sColumns & ", " & sCopyColumns & ") "
            sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_filter_columns where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
            aTrans(5).Sql = sInsertSQL

            'report_addendum_lines
            sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
            sCopyColumns = GetTableColumns("report_addendum_lines", sColumns)
            sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
            sInsertSQL = "insert into report_addendum_lines (" & sColumns & ", " & sCopyColumns & ") "
            sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_addendum_lines where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
            aTrans(6).Sql = sInsertSQL

            'report_temp_tables
            sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
            sCopyColumns = GetTableColumns("report_temp_tables", sColumns)
            sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
            sInsertSQL = "insert into report_temp_tables (" & sColumns & ", " & sCopyColumns & ") "
            ' Only temp tables of type 6 are copied here, for every target; the other types are
            ' handled in slot 10, which depends on the target practice.
            sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_temp_tables where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "' and temp_table_type = 6"
            aTrans(7).Sql = sInsertSQL

            'report_temp_tables_data
            sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
            sCopyColumns = GetTableColumns("report_temp_tables_data", sColumns)
            sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
            sInsertSQL = "insert into report_temp_tables_data (" & sColumns & ", " & sCopyColumns & ") "
            sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_temp_tables_data where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "' and temp_table_type = 6"
            aTrans(8).Sql = sInsertSQL

            'reports_emr
            If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or _
                meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then

                sColumns = "report_id, practice_id, report_data, parent_report_id"
                sInsertSQL = "insert into reports_emr (" & sColumns & ") "
                sInsertSQL = sInsertSQL & "SELECT '" & sCopyReportID & "', '" & sPracticeID & "', report_data, parent_report_id "
                sInsertSQL = sInsertSQL & " FROM reports_emr where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
                aTrans(9).Sql = sInsertSQL

            Else
                aTrans(9).Sql = vbNullString
                'Check for only one value in a temp_table that is equal to the current practice to filter on
                lGTECount = GetPracticeTempTableTypeCount(sReportID)
                ' When the source has exactly one type-6 data row and its value is the current
                ' practice, slot 9 rewrites the copied value to the target practice. Example:
                ' source data 'P1' copied into practice P2 becomes 'P2'. The rewrite must run
                ' after slot 8 has inserted that row.
                If lGTECount = 1 Then
                    If GetPracticeTempTableFilterVal(sReportID) = 1 Then
                        'UPDATE statement to modify temp table GTE agains the info of the practice we are copying to...
                        aTrans(9).Sql = "UPDATE report_temp_tables_data set temp_table_data = '" & sPracticeID & "' where practice_id = '" & sPracticeID & "' and report_id = '" & sCopyReportID & "' and temp_table_type = 6"
                    End If
                End If
            End If

            ' The copy keeps all temp-table types and the user and security-group run, modify and
            ' save rows only when the target practice is the current practice.
            If gcMisc.PracticeID = sPracticeID Then 'copy normally
                sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
                sCopyColumns = GetTableColumns("report_temp_tables", sColumns)
                sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
                sInsertSQL = "insert into report_temp_tables (" & sColumns & ", " & sCopyColumns & ") "
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_temp_tables where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "' and temp_table_type <> 6"
                aTrans(10).Sql = sInsertSQL

                'report_temp_tables_data
                sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
                sCopyColumns = GetTableColumns("report_temp_tables_data", sColumns)
                sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
                sInsertSQL = "insert into report_temp_tables_data (" & sColumns & ", " & sCopyColumns & ") "
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_temp_tables_data where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "' and temp_table_type <> 6"
                aTrans(11).Sql = sInsertSQL

                'report_usrs_allwd_run
                sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
                sCopyColumns = GetTableColumns("report_usrs_allwd_run", sColumns)
                sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
                sInsertSQL = "insert into report_usrs_allwd_run (" & sColumns & ", " & sCopyColumns & ") "
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_usrs_allwd_run where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
                aTrans(12).Sql = sInsertSQL

                'report_usrs_allwd_modify
                sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
                sCopyColumns = GetTableColumns("report_usrs_allwd_modify", sColumns)
                sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
                sInsertSQL = "insert into report_usrs_allwd_modify (" & sColumns & ", " & sCopyColumns & ") "
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_usrs_allwd_modify where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
                aTrans(13).Sql = sInsertSQL

                'report_usrs_allwd_save
                sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
                sCopyColumns = GetTableColumns("report_usrs_allwd_save", sColumns)
                sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
                sInsertSQL = "insert into report_usrs_allwd_save (" & sColumns & ", " & sCopyColumns & ") "
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_usrs_allwd_save where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
                aTrans(14).Sql = sInsertSQL

                'report_sec_grp_allwd_run
                sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
                sCopyColumns = GetTableColumns("report_sec_grp_allwd_run", sColumns)
                sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
                sInsertSQL = "insert into report_sec_grp_allwd_run (" & sColumns & ", " & sCopyColumns & ") "
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_sec_grp_allwd_run where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
                aTrans(15).Sql = sInsertSQL

                'report_sec_grp_allwd_modify
                sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
                sCopyColumns = GetTableColumns("report_sec_grp_allwd_modify", sColumns)
                sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
                sInsertSQL = "insert into report_sec_grp_allwd_modify (" & sColumns & ", " & sCopyColumns & ") "
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_sec_grp_allwd_modify where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
                aTrans(16).Sql = sInsertSQL

                'report_sec_grp_allwd_save
                sColumns = "'practice_id', 'report_id', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
                sCopyColumns = GetTableColumns("report_sec_grp_allwd_save", sColumns)
                sColumns = "practice_id, report_id, create_timestamp, created_by, modify_timestamp, modified_by"
                sInsertSQL = "insert into report_sec_grp_allwd_save (" & sColumns & ", " & sCopyColumns & ") "
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_sec_grp_allwd_save where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "'"
                aTrans(17).Sql = sInsertSQL
            Else
                'copy temp tables ALL only
                sColumns = "'practice_id', 'report_id', 'all_data_ind', 'create_timestamp', 'created_by', 'modify_timestamp', 'modified_by'"
                sCopyColumns = GetTableColumns("report_temp_tables", sColumns)
                'inserting Y directly.  This could be problematic later.
                sColumns = "practice_id, report_id, all_data_ind, create_timestamp, created_by, modify_timestamp, modified_by"
                sInsertSQL = "insert into report_temp_tables (" & sColumns & ", " & sCopyColumns & ") "
                sInsertSQL = sInsertSQL & "SELECT '" & sPracticeID & "', '" & sCopyReportID & "', 'Y', getdate(), " & gcMisc.User & ", getdate(), " & gcMisc.User & ", " & sCopyColumns & " FROM report_temp_tables where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & sReportID & "' and temp_table_type <> 6"
                aTrans(10).Sql = sInsertSQL

                ' For another practice slots 11 to 17 carry no statement.
                aTrans(11).Sql = Nothing
                aTrans(12).Sql = Nothing
                aTrans(13).Sql = Nothing
                aTrans(14).Sql = Nothing
                aTrans(15).Sql = Nothing
                aTrans(16).Sql = Nothing
                aTrans(17).Sql = Nothing
            End If
            ' The batch goes to the report server connection or the main one, matching where the
            ' list and source data were read.
            If gcMisc.IsReportServer Then
                lRetVal = gcMisc.Process(gcODBCRS.DBExecManyTS(aTrans, False, False))
            Else
                lRetVal = gcMisc.Process(gcODBC.DBExecManyTS(aTrans, False, False))
            End If

            ' Process's result -1 counts as success; 9 is recorded as a probable duplicate name,
            ' and any other value as a generic failure. Both entries quote the target's practice
            ' and report type descriptions from the list row.
            If lRetVal = 9 Then 'duplicate report name
                msErrors = msErrors & vbNewLine & "in practice " & mclstCopy.TextMatrix(i, ngColPracticeDesc, Nothing) & ", report type " & mclstCopy.TextMatrix(i, ngColReportTypeDesc, Nothing) & ".  Potential duplicate report name was found in this practice report type"
            ElseIf lRetVal <> -1 Then
                msErrors = msErrors & vbNewLine & "in practice " & mclstCopy.TextMatrix(i, ngColPracticeDesc, Nothing) & ", report type " & mclstCopy.TextMatrix(i, ngColReportTypeDesc, Nothing) & ".  Check error log for details"
            End If
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "", "")
        End Try
	End Sub
	
    ''' <summary>
    ''' Copies one source report into each checked row in list order and stops at the first row that
    ''' adds to msErrors, then shows a single message. In report-type mode this runs once per source
    ''' report, so each report gets its own reset and message, and a failure on one report does not
    ''' stop the next.
    ''' </summary>
    Private Sub ProcessReportCopy(ByVal sReportID As String)
		
		Dim i As Long
		
        msErrors = Nothing
        ' With an empty list the upper bound is -1 and the loop does not run.
        For i = 0 To mclstCopy.ListCount - CShort(1)
            If mclstCopy.Checked(i) = True Then
                CopyToCurrentReportType(i, sReportID)
                'Breaks out and shows error message if fail
                If msErrors <> vbNullString Then Exit For
            End If
        Next i

        'Results of copy attempt
        If msErrors <> vbNullString Then
			gcMisc.ShowMessageBox("An error was detected creating a copy of a report.  The process failed when trying to create the report " & msErrors & ".", vbInformation, "")
        End If

	End Sub
	
	''' <summary>
	''' Loads every report ID of msReportTypeID in the current practice and copies each one to all
	''' checked targets. With no reports, nothing is copied and no message appears.
	''' </summary>
	Private Sub ProcessReportTypeCopy()
		
		Dim vReportIDs(,) As String = New String(0, 0) {}
		Dim lIndex As Long
		Dim lNumRows As Integer
		Dim iNumCols As Short
		Dim iRetVal As Short
		Dim mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
		
		With mcTrans
			.Init()
			.Trans = "Select"
			.Table = "report_properties"
			.Columns = "report_id"
			.Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' and report_type_id = '" & gcODBC.DBCheckSingleQuotes(msReportTypeID) & "'"
		End With
		If gcMisc.IsReportServer Then
			iRetVal = gcODBCRS.DBLoadArray(mcTrans, vReportIDs, iNumCols, lNumRows, Nothing)
		Else
			iRetVal = gcODBC.DBLoadArray(mcTrans, vReportIDs, iNumCols, lNumRows, Nothing)
		End If
		' vReportIDs is 1-based; column 1 holds report_id.
		For lIndex = 1 To lNumRows
			ProcessReportCopy(vReportIDs(1, lIndex))
		Next lIndex
	End Sub

    ''' <summary>
    ''' Must be set before OK is pressed, since CopyToCurrentReportType reads meRDMode to fill slot
    ''' 9.
    ''' </summary>
    WriteOnly Property RptDesignerMode() As SydeNia.ReportDesignerMode
        Set(ByVal Value As SydeNia.ReportDesignerMode)
            meRDMode = Value
        End Set
    End Property

End Class
