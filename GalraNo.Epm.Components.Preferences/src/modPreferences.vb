' Drives a tree list of printable document types where printer preferences (printer, orientation,
' tray, paper size and copies) are viewed and edited, and builds SQL that copies preference rows
' from template records to a user. InitializePrintingTree must run first. It fills the shared
' image array and binds the module-level list to the form's lstPrinting. BuildPrintingTree then
' adds rows from printer_preference_mstr and from per-type child queries. RefreshPrintingTree
' paints preferences onto matching rows, with the document type id in hidden column 1 and the
' specific document id in hidden column 3 as keys. The popup menu and the printer dialog edit the
' in-memory tmpPrinterPrefsList, which RefreshPrintingTree reapplies to the tree.
Imports System.Web.Services
Imports System.Xml
Imports System.Drawing.Printing
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.EMR.PatientInfoControl
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Shared.PersonLookup
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Printer


Module modPreferences
	
	#Region " Constants "
	
	Public Const mmPrinterSetup As Short = 64
	
	''' <summary>
	''' Column indexes in the printing list. Columns 1 and 3 are hidden keys holding the document
	''' type id and the specific document id. Columns 4 to 8 hold the preference values shown to the
	''' user.
	''' </summary>
	Public Const mmColDocTypeID As Short = 1
	Public Const mmColSpecificDocumentID As Short = 3
	Public Const mmColPrinterName As Short = 4
	Public Const mmColOrientation As Short = 5
	Public Const mmColPaperSource As Short = 6
	Public Const mmColPaperSize As Short = 7
	Public Const mmColNumberOfCopies As Short = 8
	
	''' <summary>
	''' Scope codes passed around as sType. BuildPrintingTree loads rows only for these two values,
	''' and ShowPrinterDialog stores the value in the new preference's PreferenceType.
	''' </summary>
	Public Const ngUserPref As String = "U"
	Public Const ngPracticePref As String = "P"
	
	''' <summary>
	''' Fixed document ids. BuildPrintingTree writes them into the hidden specific-document column
	''' of the six child rows it adds under document types 3 and 18. RefreshPrintingTree matches
	''' preferences to those rows by comparing these strings without regard to case.
	''' </summary>
	Public Const ngHCFA1500DocID As String = "ECADE19A-7F0A-41CD-8EE1-FDC1810A2A91"
	Public Const ngCMS1500DocID As String = "C1B9D128-BE64-45C2-8037-E653C745925D"
	
	Public Const ngUB92DocID As String = "9840993A-46BF-4CDD-911D-9143D3BCF952"
	Public Const ngUB04DocID As String = "540D1D69-4F11-4E01-8A70-EE06364E7D6F"
	
	Public Const ngADADocID As String = "A524C29C-18CC-4DCE-9795-7654E6745413"
	Public Const ngADA0206DocID As String = "378FFBDB-1509-474E-BEB7-C7CEC0009198"
	
	#End Region
	
	#Region " Module variables "
	
	Public gcPlaybook As MITAREXPlayBook
	Public gcEventSettings As MITAREXEventSettings
	Public gcLicense As ZENREROLicense
	Public gcTransMisc As MITAREXTransMisc
	Public giProductID As Short
	Public gcPersonLookup As ZENREROPersonLookup = New ZENREROPersonLookup
	''' <summary>
	''' Shared query descriptor. BuildPrintingTree calls Init and then sets the fields again before
	''' each query it runs through this object.
	''' </summary>
	Private mcTrans As MITAREXTransType = New MITAREXTransType
	Public gcSecurity As MITAREXSecurity
	Public gcCCOWMisc As NGEPMCCCOWMisc
	
	Private moTrans() As Object
	''' <summary>
	''' Row icons, filled in slots 1 to 22 by InitializePrintingTree. BuildPrintingTree picks a
	''' row's icon by that row's position in the sorted master query. Slots 6 and 7 serve the two
	''' fixed claim-form document types.
	''' </summary>
	Public mapImageList() As System.Drawing.Image
	
	Public gbFromDialog As Boolean
	Public gsTempResources As String
	''' <summary>
	''' Module-level tree list, bound to the form's lstPrinting by InitializePrintingTree.
	''' RefreshPrintingTree and AddEmptyTreeItem work on it, while BuildPrintingTree works on its
	''' own parameter of the same name.
	''' </summary>
	Public mclstPrinting As MITAREXListBox = New MITAREXListBox
	Public gbRefreshFormScheduler As Boolean
	
	''' <summary>
	''' PrinterPrefsList receives preferences loaded from storage. tmpPrinterPrefsList is the
	''' working list: the dialog appends to it and the popup's Delete removes from it. After
	''' RefreshPrintingTree loads from storage it assigns one list to the other, so from then on
	''' both names refer to the same list object.
	''' </summary>
	Public PrinterPrefsList As List(Of PrinterPreference) = New List(Of PrinterPreference)()
	Public tmpPrinterPrefsList As List(Of PrinterPreference) = New List(Of PrinterPreference)()
	
	''' <summary>
	''' Numbered 1 to 22, the same range as the filled slots of mapImageList.
	''' </summary>
	Private Enum PrintingPrefList
		AccountReceipt = 1
		AnesGanttReport
		AppointmentReminders
		ApptMultiResource
		BudgetLetters
		ClaimImages
		Claims
		CollectionLetters
		CostEstimate
		DayTimer
		DefaultPrinter
		EncounterBills
		EOBImages
		FeeTickets
		FormTemplates
		Invoices
		LabelTemplates
		PatientDataSheets
		PatientDetailDataSheet
		RecallLetters
		Reports
		Statements
	End Enum
	
	#End Region
	
	#Region " Declaratives "
	
	Public Const mmErrorContactMsg As String = "Please contact technical support."
	
	#End Region
	
	#Region " Printing Public Methods "
	
	''' <summary>
	''' Clears the given list and rebuilds it. Each printer_preference_mstr entry, sorted by
	''' description, becomes one top-level row. Child rows come either from that entry's own doc_sql
	''' query or, for document types 3 and 18, from six fixed claim-form rows. Nothing is loaded
	''' unless sType is ngPracticePref or ngUserPref. Errors are reported through MMErrorMsg, and
	''' the arrays are released in CleanUp on both the success and the error path.
	''' </summary>
	Public Sub BuildPrintingTree(ByRef sPracticeID As String, ByRef sType As String, ByRef mclstPrinting As MITAREXListBox)
		
		Dim sRecordSet(,) As String
		Dim sChildRecordSet(,) As String
		Dim i As Short
		Dim iColumns As Short
		Dim iCount As Integer
		Dim z As Short
		Dim iChildColumns As Short
		Dim iChildCount As Integer
		Dim s As Short
		Dim j As Integer
		Dim xmldoc As New Xml.XmlDocument()
		Dim xmlNode As Xml.XmlNode
		Dim el As Xml.XmlElement
		Dim ParentListItemID As Integer
		Dim ChildListItemID As Integer
		Dim oImage As Image
		
		On Error GoTo ErrControl
		
		sRecordSet = Nothing
		sChildRecordSet = Nothing
		
		' A missing list ends the call quietly instead of raising an error into ErrControl.
		If mclstPrinting Is Nothing Then
			Exit Sub
		End If
		
		With mclstPrinting
			.Clear()
		End With
		
		If sType = ngPracticePref Or sType = ngUserPref Then
			With mcTrans
				.Init()
				.Trans = "select"
				.Table = "printer_preference_mstr"
				' DBLoadArray fills a two-dimensional array indexed (column, row) starting at 1,
				' with columns in this order: 1 description, 2 doc_sql, 3 doc_type_id. So
				' sRecordSet(3, i) below is the type id of row i.
				.Columns = "description, doc_sql, doc_type_id "
				.OrderBy = "order by description"
			End With
			
			s = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, sRecordSet, iColumns, iCount, Nothing))
			
			If iCount > 0 Then
				For i = 1 To iCount
					
					' Document type 21 appears only when the giPrice2 practice preference returns
					' something and the user also passes the gi1320MultipleDefaultPrinters
					' security check. Otherwise the row and its children are skipped. i still
					' advances in that case, so the rows after it keep their position-based image
					' index.
					If sRecordSet(3, i) = "21" Then
						If gcOdbc.GetPracticePref(giPrice2, False) = Nothing Then
							Continue For
						End If
						If gcSecurity.CheckOperation(SecurityClass.gi1320MultipleDefaultPrinters) = False Then Continue For
					End If
					
					With mclstPrinting
						' Top-level row. Column 1 carries the document type id and column 3
						' carries StandardDocumentGuid. RefreshPrintingTree compares a
						' preference's SpecificDocumentID against column 3 to decide whether
						' type-wide settings land on this row.
						ParentListItemID = .AddTreeItem(sRecordSet(1, i), 0, 0)
						' The icon comes from the row's position i, not from its type id. For
						' example, the fifth row by description gets mapImageList(5). With more
						' than 22 rows the index runs past the array and the error handler takes
						' over.
						.CellPicture(ParentListItemID, 0, Nothing) = mapImageList(i)
						.CellText(ParentListItemID, 0) = sRecordSet(1, i)
						.CellText(ParentListItemID, 1) = sRecordSet(3, i)
						.CellText(ParentListItemID, 3) = ActivePrinter.StandardDocumentGuid
					End With
					
					' A non-empty doc_sql is run as a query of its own, and each result row
					' becomes a child. Result column 2 becomes the child's caption and result
					' column 1 is stored as its specific document id. Children copy the parent's
					' type id into column 1, so preference matching by type reaches them too.
					If sRecordSet(2, i) <> vbNullString Then
						
						mclstPrinting.CellPicture(ParentListItemID, 0, Nothing) = mapImageList(i)
						
						With mcTrans
							.Init()
							' The stored doc_sql text is the whole query, so the master table's
							' row alone decides which children appear.
							.Trans = sRecordSet(2, i)
						End With
						z = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, sChildRecordSet, iChildColumns, iChildCount, Nothing))
						If iChildCount > 0 Then
							For j = 1 To iChildCount
								With mclstPrinting
									ChildListItemID = .AddTreeItem(sChildRecordSet(2, j), ParentListItemID, 1)
									.CellText(ChildListItemID, 1) = sRecordSet(3, i)
									.CellText(ChildListItemID, 3) = sChildRecordSet(1, j)
									.CellPicture(ChildListItemID, 0, Nothing) = mapImageList(i)
								End With
							Next j
						End If
					Else
						' Types 3 and 18 have no child query. Instead they get six fixed form
						' rows, each keyed in column 3 by one of the document id constants. Type 3
						' uses icon slot 7 and type 18 uses slot 6, for the parent and for all six
						' children.
						If sRecordSet(3, i) = "3" Or sRecordSet(3, i) = "18" Then
							oImage = IIf(sRecordSet(3, i) = "3", mapImageList(7), mapImageList(6))
							mclstPrinting.CellPicture(ParentListItemID, 0, Nothing) = oImage
							With mclstPrinting
								
								ChildListItemID = .AddTreeItem("ADA 2012", ParentListItemID, 1)
								.CellText(ChildListItemID, 1) = sRecordSet(3, i)
								.CellText(ChildListItemID, 3) = ngADADocID
								.CellPicture(ChildListItemID, 0, Nothing) = oImage
								
								ChildListItemID = .AddTreeItem("ADA02/06", ParentListItemID, 1)
								.CellText(ChildListItemID, 1) = sRecordSet(3, i)
								.CellText(ChildListItemID, 3) = ngADA0206DocID
								.CellPicture(ChildListItemID, 0, Nothing) = oImage
								
								ChildListItemID = .AddTreeItem("CMS 1500", ParentListItemID, 1)
								.CellText(ChildListItemID, 1) = sRecordSet(3, i)
								.CellText(ChildListItemID, 3) = ngCMS1500DocID
								.CellPicture(ChildListItemID, 0, Nothing) = oImage
								
								ChildListItemID = .AddTreeItem("CMS 1500(2012)", ParentListItemID, 1)
								.CellText(ChildListItemID, 1) = sRecordSet(3, i)
								.CellText(ChildListItemID, 3) = ngHCFA1500DocID
								.CellPicture(ChildListItemID, 0, Nothing) = oImage
								
								ChildListItemID = .AddTreeItem("UB92", ParentListItemID, 1)
								.CellText(ChildListItemID, 1) = sRecordSet(3, i)
								.CellText(ChildListItemID, 3) = ngUB92DocID
								.CellPicture(ChildListItemID, 0, Nothing) = oImage
								
								ChildListItemID = .AddTreeItem("UB04", ParentListItemID, 1)
								.CellText(ChildListItemID, 1) = sRecordSet(3, i)
								.CellText(ChildListItemID, 3) = ngUB04DocID
								.CellPicture(ChildListItemID, 0, Nothing) = oImage
								
							End With
						End If
					End If
				Next i
			End If
			
			' Runs over every row, children included. Top-level rows (level 0) are expanded so
			' their children show, and deeper rows are collapsed. iCount is reused here as a
			' zero-based row index.
			With mclstPrinting
				For iCount = 0 To (.ListCount - 1)
					If .ItemLevel(CShort(iCount), iCount.ToString()) = 0 Then
						.ItemExpand(iCount, Nothing) = True
					Else
						.ItemExpand(iCount, Nothing) = False
					End If
				Next iCount
			End With
			
			
		ElseIf sType = ngUserPref Then
			
		End If
		
		' The success path jumps past ErrControl so no error message is shown; both paths end in
		' CleanUp.
		GoTo CleanUp
		
		
ErrControl: 
		gcMisc.MMErrorMsg(Err(), "Galrano", "BuildPrintingTree")
CleanUp: 
		sRecordSet = Nothing
		sChildRecordSet = Nothing
		xmldoc = Nothing
		el = Nothing
		xmlNode = Nothing
	End Sub
	
	''' <summary>
	''' Inserts one blank row below each dependent of the row at iIndex, one level deeper than that
	''' dependent. For each dependent it scans forward from i to the next row at the child level,
	''' stopping at the second-to-last row. It inserts the blank row right after that row, collapses
	''' the dependent, and moves i onto the new row before the next scan.
	''' </summary>
	Private Sub AddEmptyTreeItem(ByRef iIndex As Short)
		
		Dim i As Short
		Dim l As Short
		Dim s As Short
		Dim iFolderStatus As Boolean
		
		With mclstPrinting
			' l is the level of direct children; the blank rows go at level l + 1.
			l = .ItemLevel(iIndex, Nothing) + 1
			' Saved here and written back at the end, so the inserts and collapses leave this
			' row's expanded state as it was.
			iFolderStatus = .ItemExpand(iIndex, Nothing)
			i = iIndex + 1
			For s = 1 To .DependentCount(iIndex, 0)
				
				While .ItemLevel(i, Nothing) <> l And i < .ListCount - 1
					i = i + 1
				End While
				
				.AddItem(vbNullString, i + 1)
				.ItemLevel(i + 1, Nothing) = l + 1
				.ItemExpand(i, Nothing) = False
				i = i + 1
				
			Next 
			
			.ItemExpand(iIndex, Nothing) = iFolderStatus
			
		End With
		
	End Sub
	
	''' <summary>
	''' Must run before BuildPrintingTree and RefreshPrintingTree, because it fills mapImageList,
	''' which both read for icons. It also binds the module-level mclstPrinting to
	''' fForm.lstPrinting, which RefreshPrintingTree edits directly. It then sets up ten columns: 1,
	''' 2, 3 and 9 are hidden, 0 and 4 to 8 are visible, and orientation, tray and size get combo
	''' editors.
	''' </summary>
	Public Sub InitializePrintingTree(ByRef fForm As Object)
		
		Dim iCount As Short
		
		On Error GoTo ErrControl
		
		With gcMisc
			
			mapImageList = Nothing
			' ReDim 22 gives slots 0 to 22. Slot 0 is never filled, so the row position i used by
			' BuildPrintingTree maps directly to slot i.
			ReDim mapImageList(22)
			
			' Every slot first gets a 1x1 bitmap, so each slot holds an image object before
			' SetupImage loads the named images into it.
			For iCount = 1 To UBound(mapImageList)
				mapImageList(iCount) = New Bitmap(1, 1)
			Next iCount
			
			MITAREXImages.SetupImage(mapImageList(1), "LISTENCOUNTERBILL")
			MITAREXImages.SetupImage(mapImageList(2), "LISTDEFAULTPRINTER")
			MITAREXImages.SetupImage(mapImageList(3), "LISTAPPTREMINDER")
			MITAREXImages.SetupImage(mapImageList(4), "LISTAPPTMULTIRESOURCE")
			MITAREXImages.SetupImage(mapImageList(5), "LISTBUDGET")
			MITAREXImages.SetupImage(mapImageList(6), "LISTICS")
			MITAREXImages.SetupImage(mapImageList(7), "LISTCLAIMS")
			MITAREXImages.SetupImage(mapImageList(8), "LISTCOLLECTIONLETTERS")
			MITAREXImages.SetupImage(mapImageList(9), "LISTENCOUNTERBILL")
			MITAREXImages.SetupImage(mapImageList(10), "LISTDAYTIMER")
			MITAREXImages.SetupImage(mapImageList(11), "LISTDEFAULTPRINTER")
			MITAREXImages.SetupImage(mapImageList(12), "LISTENCOUNTERBILL")
			MITAREXImages.SetupImage(mapImageList(13), "LISTICS")
			MITAREXImages.SetupImage(mapImageList(14), "LISTFEETICKET")
			MITAREXImages.SetupImage(mapImageList(15), "LISTFORMTEMPLATE")
			MITAREXImages.SetupImage(mapImageList(16), "LISTINVOICES")
			MITAREXImages.SetupImage(mapImageList(17), "LISTLABELTEMPLATE")
			MITAREXImages.SetupImage(mapImageList(18), "LISTPATIENTDATASHEET")
			MITAREXImages.SetupImage(mapImageList(19), "LISTPATIENTDETAILDATASHEET")
			MITAREXImages.SetupImage(mapImageList(20), "LISTRECALL")
			MITAREXImages.SetupImage(mapImageList(21), "LISTREPORTS")
			MITAREXImages.SetupImage(mapImageList(22), "LISTSTATEMENTS")
			
		End With
		
		' From here on the module field and the form's lstPrinting are the same control. That is
		' why RefreshPrintingTree can mix fForm.lstPrinting and mclstPrinting when reading and
		' writing cells.
		mclstPrinting = fForm.lstPrinting
		
		With mclstPrinting
			
			.MMMisc = gcMisc
			.MMODBC = gcOdbc
			.ButtonStyle = ListboxButtonStyle.CheckBox
			.TreeLineStyle = ListboxTreeLineStyle.Dots
			.SelectStyle = ListboxSelectStyle.Dim
			.NoFocusStyle = ListboxNoFocusStyle.Disabled
			
			.Columns = 10
			' All widths start at 0, so any column not sized below stays collapsed. The key
			' columns are also marked hidden further down.
			For iCount = 0 To (.Columns - 1)
				.ColumnWidth(iCount) = 0
			Next iCount
			.ColumnWidth(0) = 133
			
			.ColumnWidth(mmColPrinterName) = 200
			.ColumnWidth(mmColOrientation) = 73
			.ColumnWidth(mmColPaperSource) = 33
			.ColumnWidth(mmColPaperSize) = 40
			.ColumnWidth(mmColNumberOfCopies) = 67
			
			' Orientation, tray and size become editable combos that sort as text; printer name
			' and copies get no edit style here.
			.ColumnStyle(mmColOrientation) = ListBoxColumnStyleConstants.lsColEditCombo Or ListBoxColumnStyleConstants.lsColSortText
			.ColumnStyle(mmColPaperSource) = ListBoxColumnStyleConstants.lsColEditCombo Or ListBoxColumnStyleConstants.lsColSortText
			.ColumnStyle(mmColPaperSize) = ListBoxColumnStyleConstants.lsColEditCombo Or ListBoxColumnStyleConstants.lsColSortText
			
			.ColumnStyle(1) = ListBoxColumnStyleConstants.lsColHidden
			.ColumnStyle(2) = ListBoxColumnStyleConstants.lsColHidden
			.ColumnStyle(3) = ListBoxColumnStyleConstants.lsColHidden
			.ColumnStyle(9) = ListBoxColumnStyleConstants.lsColHidden
			
			.ColumnText(0) = "Available Documents"
			.ColumnText(mmColPrinterName) = "Printer Name"
			.ColumnText(mmColOrientation) = "Orientation"
			.ColumnText(mmColPaperSource) = "Tray"
			.ColumnText(mmColPaperSize) = "Size"
			.ColumnText(mmColNumberOfCopies) = "# Copies"
			
			.ColHeaderAppearance = ListBoxHeaderAppearance.lsHdrFlatWithButtons
			.SetHeader()
			.RecalcHorizontalExtent()
			
			.AutoRespond = False
			.ResizeHeader = True
			.GridStyle = ListBoxGridStyleConstants.lsGridBoth
			.AutoRespond = False
			' The list starts empty; BuildPrintingTree fills it.
			.Clear()
			.MultiBand = True
			
		End With
		
		GoTo CleanUp
		
ErrControl: 
		gcMisc.MMErrorMsg(Err(), TypeName(fForm), "InitializePrintingTree")
		
CleanUp: 
	End Sub
	
	''' <summary>
	''' Shows New, Open and Delete for the selected row and returns True only when the chosen action
	''' changed a preference. New is always disabled. Delete is disabled when the row has no printer
	''' name. Open is disabled when no printers are installed, the same condition ShowPrinterDialog
	''' checks itself.
	''' </summary>
	Public Function ShowPrinterPopupMenu(ByRef fForm As Object, ByRef sType As String) As Boolean
		
		Dim iAnswer As Short
		Dim mclPopupMenu As MITAREXPopupMenuList = New MITAREXPopupMenuList
		Dim bAnswer, Updated As Boolean
		Dim docType, specificDocument As String
		Dim prefs As PrinterPreference
		
		iAnswer = 0
		Updated = False
		bAnswer = False
		
		On Error GoTo ErrControl
		
		With mclPopupMenu
			.AddItem("&New...", 0, True, True, False)
			.AddItem("&Open...", 0, True, True, False)
			.AddItem("&Delete...", 0, True, True, False)
		End With
		
		mclPopupMenu(1).Enabled = False
		
		If fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, mmColPrinterName) = vbNullString Then
			mclPopupMenu(3).Enabled = False
		End If
		
		If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count < 1 Then
			mclPopupMenu(2).Enabled = False
		End If
		
		mclPopupMenu.Refresh()
		
		' A result of 0 or less skips straight to CleanUp and returns False.
		iAnswer = mclPopupMenu.PopupMenu(-1, Nothing)
		
		If iAnswer > 0 Then
			
			' Entry positions are shifted down by one. Open (2) gives 1 and opens the printer
			' dialog, and Delete (3) gives 2. New (1) would give 0, which no case handles.
			Select Case iAnswer - 1
				
				Case 1 '  Add
					
					Updated = ShowPrinterDialog(fForm, sType)
					
				Case 2 '  Delete
					
					docType = fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, mmColDocTypeID).ToString()
					
					specificDocument = fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, mmColSpecificDocumentID).ToString()
					
					' An empty key falls back to StandardDocumentGuid, the same key
					' BuildPrintingTree writes on top-level rows.
					If String.IsNullOrEmpty(specificDocument) Then specificDocument = ActivePrinter.StandardDocumentGuid
					
					Updated = PrinterPreferences.DeletePrinterPreference(docType, specificDocument, sType)
					
					If Updated Then
						' Brings the working list in line with the deletion, so the next
						' RefreshPrintingTree stops showing it. The specific id is compared
						' without regard to case. Exit For right after Remove is required, because
						' continuing a For Each over a list that was just changed throws. Only the
						' first match is removed, so if the dialog appended the same row twice,
						' one copy stays.
						For Each prefs In tmpPrinterPrefsList
							If prefs.DocTypeID = docType And prefs.SpecificDocumentID.ToLower() = specificDocument.ToLower() Then
								tmpPrinterPrefsList.Remove(prefs)
								Exit For
							End If
						Next
					End If
					
			End Select
		Else
			GoTo CleanUp
		End If
		
		' A dismissed menu and an error both return False, since the function value is never set
		' on those paths.
		If Updated Then ShowPrinterPopupMenu = True Else ShowPrinterPopupMenu = False
		
		GoTo CleanUp
		
ErrControl: 
		gcMisc.MMErrorMsg(Err(), "ModPreferences.bas", "ShowPrinterPopupMenu")
CleanUp: 
		' Reached on the success, dismissed and error paths alike, so the menu is destroyed in
		' each case.
		mclPopupMenu.Destroy()
		mclPopupMenu = Nothing
		
	End Function
	
	''' <summary>
	''' Prefills the print dialog from the selected row's stored values and shows it. On OK it
	''' appends a new PrinterPreference built from the dialog's result to tmpPrinterPrefsList and
	''' returns True. It returns False when no printers are installed, when the dialog is not
	''' confirmed, or on error. It never replaces an older entry for the same row;
	''' RefreshPrintingTree applies entries in list order, so the latest one is what the tree shows.
	''' </summary>
	Public Function ShowPrinterDialog(ByRef fForm As Object, ByRef sType As String) As Boolean
		
		Dim updated As Boolean
		Dim prefs As PrinterPreference = New PrinterPreference()
		Dim dr As DialogResult = DialogResult.None
		Dim printer As String = String.Empty
		
		Dim rawPaperSource As Integer
		Dim selectedSource As PaperSource
		Dim currentSource As PaperSource
		
		Dim rawPaperSize As Integer
		Dim selectedSize As PaperSize
		Dim currentSize As PaperSize
		
		updated = False
		
		On Error GoTo ErrControl
		
		If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count < 1 Then
			gcMisc.ShowMessageBox("No printers were found installed on this computer.", MsgBoxStyle.Information, "")
			GoTo CleanUp
		End If
		
		' InitActivePrinter gets the row's printer name, which is empty when the row has no
		' preference yet.
		printer = fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, mmColPrinterName)
		ActivePrinter.InitActivePrinter(printer)
		
		' The literal columns 6, 7, 5 and 8 used here are the tray, size, orientation and copies
		' columns named by the mmCol constants. The tray cell holds a RawKind number, and the loop
		' picks the installed source with that RawKind. For example, a stored 7 selects whichever
		' source reports RawKind 7. If none does, the blank PaperSource created above is applied.
		If Not String.IsNullOrEmpty(fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, 6)) Then
			
			selectedSource = New PaperSource()
			rawPaperSource = fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, 6)
			
			For Each currentSource In ActivePrinter.ActivePrintDocument.PrinterSettings.PaperSources
				If currentSource.RawKind = rawPaperSource Then
					selectedSource = currentSource
					Exit For
				End If
			Next
			ActivePrinter.ActivePrintDocument.DefaultPageSettings.PaperSource = selectedSource
		End If
		
		' Paper size is matched the same way, by RawKind. It falls back to a blank PaperSize when
		' nothing matches.
		If Not String.IsNullOrEmpty(fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, 7)) Then
			
			selectedSize = New PaperSize()
			rawPaperSize = fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, 7)
			
			For Each currentSize In ActivePrinter.ActivePrintDocument.PrinterSettings.PaperSizes
				If currentSize.RawKind = rawPaperSize Then
					selectedSize = currentSize
					Exit For
				End If
			Next
			ActivePrinter.ActivePrintDocument.DefaultPageSettings.PaperSize = selectedSize
		End If
		
		' The orientation cell holds display text. Anything except the exact string Landscape, an
		' empty cell included, means portrait.
		If fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, 5) = "Landscape" Then
			ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape = True
		Else
			ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape = False
		End If
		
		' An empty copies cell means 1 copy. A non-numeric cell makes CShort throw, and the error
		' path then returns False.
		If String.IsNullOrEmpty(fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, 8)) Then
			ActivePrinter.ActivePrintDocument.PrinterSettings.Copies = 1
		Else
			ActivePrinter.ActivePrintDocument.PrinterSettings.Copies = CShort(fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, 8))
		End If
		
		dr = ActivePrinter.ShowPrinter(ActivePrinter.PrintDialogSettings.Printer)
		
		If dr = DialogResult.OK Then
			
			' The keys come from the hidden row columns and the values come from the dialog, all
			' stored as text. Tray and size are stored as RawKind numbers, and orientation as 1
			' for landscape or 0 for portrait, which RefreshPrintingTree turns back into Landscape
			' or Portrait.
			prefs.SpecificDocumentID = fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, mmColSpecificDocumentID)
			prefs.DocTypeID = fForm.lstPrinting.CellText(fForm.lstPrinting.ListIndex, mmColDocTypeID)
			
			prefs.PrinterName = ActivePrinter.ActivePrintDocument.PrinterSettings.PrinterName
			prefs.NumberOfCopies = ActivePrinter.ActivePrintDocument.PrinterSettings.Copies.ToString()
			prefs.PaperSource = ActivePrinter.ActivePrintDocument.DefaultPageSettings.PaperSource.RawKind.ToString()
			prefs.PaperSize = ActivePrinter.ActivePrintDocument.DefaultPageSettings.PaperSize.RawKind.ToString()
			
			prefs.Orientation = If(ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape, "1", "0")
			prefs.PreferenceType = sType
			
			tmpPrinterPrefsList.Add(prefs)
			
			updated = True
			
		End If
		
		If updated Then ShowPrinterDialog = True Else ShowPrinterDialog = False
		
		' Returning here keeps the success path from running into ErrControl below.
		Return updated
		
ErrControl: 
		gcMisc.MMErrorMsg(Err(), "ModPreferences.bas", "ShowPrinterDialog")
CleanUp: 
	End Function
	
	''' <summary>
	''' Clears the five preference columns on every row, then paints preferences onto the matching
	''' rows. If the working list has entries, those are used as they are. Otherwise preferences are
	''' loaded for the current practice, enterprise, user and sType, applied, and the loaded list
	''' becomes the working list. Requires InitializePrintingTree to have bound mclstPrinting to
	''' fForm.lstPrinting.
	''' </summary>
	Public Sub RefreshPrintingTree(ByRef fForm As Object, ByRef sType As String)
		
		Dim iListCount As Short = 0
		
		On Error GoTo ErrControl
		
		' A Nothing list is replaced with an empty one so Count can be read below; an empty list
		' sends the code down the loading branch.
		If tmpPrinterPrefsList Is Nothing Then
			tmpPrinterPrefsList = New List(Of PrinterPreference)()
		End If
		
		' Clearing first makes preferences removed from the working list, for example by Delete,
		' disappear from the tree.
		For iListCount = 0 To mclstPrinting.ListCount - 1
			fForm.lstPrinting.CellText(iListCount, mmColPrinterName) = Nothing
			fForm.lstPrinting.CellText(iListCount, mmColOrientation) = Nothing
			fForm.lstPrinting.CellText(iListCount, mmColPaperSource) = Nothing
			fForm.lstPrinting.CellText(iListCount, mmColPaperSize) = Nothing
			fForm.lstPrinting.CellText(iListCount, mmColNumberOfCopies) = Nothing
		Next
		
		Dim prefSqlCheck As String
		Dim docSpecificID As Boolean
		
		' A preference applies to rows whose column 1 holds its DocTypeID, narrowed by column 3. A
		' type-wide preference (SpecificDocumentID equal to StandardDocumentGuid) fills rows whose
		' column 3 is empty. Otherwise the ids must match, ignoring case. For example, a type 3
		' preference keyed by ngUB04DocID paints only the UB04 child row. One keyed by
		' StandardDocumentGuid paints the type 3 parent row, whose column 3 holds that same value.
		' Later entries overwrite earlier ones on the same row.
		If tmpPrinterPrefsList.Count > 0 Then
			For Each Prefs As PrinterPreference In tmpPrinterPrefsList
				For iListCount = 0 To mclstPrinting.ListCount - 1
					If fForm.lstPrinting.CellText(iListCount, mmColDocTypeID) = Prefs.DocTypeID Then
						docSpecificID = If(Prefs.SpecificDocumentID.ToLower() = ActivePrinter.StandardDocumentGuid.ToLower(), True, False)
						prefSqlCheck = fForm.lstPrinting.CellText(iListCount, mmColSpecificDocumentID)
						If docSpecificID And String.IsNullOrEmpty(prefSqlCheck) Then
							mclstPrinting.CellText(iListCount, mmColPrinterName) = Prefs.PrinterName
							mclstPrinting.CellText(iListCount, mmColPaperSize) = Prefs.PaperSize
							mclstPrinting.CellText(iListCount, mmColPaperSource) = Prefs.PaperSource
							mclstPrinting.CellText(iListCount, mmColOrientation) = If(Prefs.Orientation = "1", "Landscape", "Portrait")
							mclstPrinting.CellText(iListCount, mmColNumberOfCopies) = Prefs.NumberOfCopies
							mclstPrinting.CellText(iListCount, mmColDocTypeID) = Prefs.DocTypeID
						Else
							If Prefs.SpecificDocumentID.ToLower() = fForm.lstPrinting.CellText(iListCount, mmColSpecificDocumentID).ToString.ToLower() Then
								mclstPrinting.CellText(iListCount, mmColPrinterName) = Prefs.PrinterName
								mclstPrinting.CellText(iListCount, mmColPaperSize) = Prefs.PaperSize
								mclstPrinting.CellText(iListCount, mmColPaperSource) = Prefs.PaperSource
								mclstPrinting.CellText(iListCount, mmColOrientation) = If(Prefs.Orientation = "1", "Landscape", "Portrait")
								mclstPrinting.CellText(iListCount, mmColNumberOfCopies) = Prefs.NumberOfCopies
								mclstPrinting.CellText(iListCount, mmColDocTypeID) = Prefs.DocTypeID
							End If
						End If
					End If
				Next
			Next
		Else
			' Reached only when the working list is empty, so storage is queried again only while
			' that list stays empty.
			PrinterPrefsList = PrinterPreferences.GetPrintingPreferences(gcMisc.PracticeID, gcMisc.EnterpriseID, gcMisc.User, sType)
			
			For Each Prefs As PrinterPreference In PrinterPrefsList
				For iListCount = 0 To mclstPrinting.ListCount - 1
					If fForm.lstPrinting.CellText(iListCount, mmColDocTypeID) = Prefs.DocTypeID Then
						docSpecificID = If(Prefs.SpecificDocumentID.ToLower() = ActivePrinter.StandardDocumentGuid.ToLower(), True, False)
						prefSqlCheck = fForm.lstPrinting.CellText(iListCount, mmColSpecificDocumentID)
						If docSpecificID And String.IsNullOrEmpty(prefSqlCheck) Then
							mclstPrinting.CellText(iListCount, mmColPrinterName) = Prefs.PrinterName
							mclstPrinting.CellText(iListCount, mmColPaperSize) = Prefs.PaperSize
							mclstPrinting.CellText(iListCount, mmColPaperSource) = Prefs.PaperSource
							mclstPrinting.CellText(iListCount, mmColOrientation) = If(Prefs.Orientation = "1", "Landscape", "Portrait")
							mclstPrinting.CellText(iListCount, mmColNumberOfCopies) = Prefs.NumberOfCopies
							mclstPrinting.CellText(iListCount, mmColDocTypeID) = Prefs.DocTypeID
							' This branch also writes the preference's id into column 3. The row
							' then no longer has an empty column 3, so later refreshes match it
							' through the id comparison instead.
							fForm.lstPrinting.CellText(iListCount, mmColSpecificDocumentID) = Prefs.SpecificDocumentID
						Else
							If Prefs.SpecificDocumentID.ToLower() = fForm.lstPrinting.CellText(iListCount, mmColSpecificDocumentID).ToString.ToLower() Then
								mclstPrinting.CellText(iListCount, mmColPrinterName) = Prefs.PrinterName
								mclstPrinting.CellText(iListCount, mmColPaperSize) = Prefs.PaperSize
								mclstPrinting.CellText(iListCount, mmColPaperSource) = Prefs.PaperSource
								mclstPrinting.CellText(iListCount, mmColOrientation) = If(Prefs.Orientation = "1", "Landscape", "Portrait")
								mclstPrinting.CellText(iListCount, mmColNumberOfCopies) = Prefs.NumberOfCopies
								mclstPrinting.CellText(iListCount, mmColDocTypeID) = Prefs.DocTypeID
							End If
						End If
					End If
				Next
			Next
			' Assigns the same list object, not a copy, so later Add and Remove calls on
			' tmpPrinterPrefsList also change PrinterPrefsList.
			tmpPrinterPrefsList = PrinterPrefsList
		End If
		
		GoTo CleanUp
		
ErrControl: 
		gcMisc.MMErrorMsg(Err(), TypeName(fForm), "RefreshPrintingTree")
CleanUp: 
	End Sub
	
	#End Region
	
	''' <summary>
	''' Returns True when any open form's Name or Tag equals sFormName, ignoring case; otherwise the
	''' function value stays at its default of False.
	''' </summary>
	Function FormLoaded(ByRef sFormName As String) As Boolean
		
		Dim looper As Short
		
		For looper = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
			If UCase(System.Windows.Forms.Application.OpenForms.Item(looper).Name) = UCase(sFormName) Or UCase(System.Windows.Forms.Application.OpenForms.Item(looper).Tag) = UCase(sFormName) Then
				FormLoaded = True
				Exit For
			End If
		Next looper
	End Function
	
	''' <summary>
	''' Builds the confirmation text for a long database job, with sValue as the process name. When
	''' more than one user is logged on, a count line is added; for 5 users it reads "***** Note:
	''' There are currently 5 users logged into GalraNo. *****".
	''' </summary>
	Function MMGetDatabaseWarningMessage(ByRef sValue As String) As String
		
		Dim iNumber As Integer = gcOdbc.GetLoggedOnEPMUsersCount()
		
		' With one user or none, the note and the blank lines around it are left out, and a single
		' line break comes before the question.
		If iNumber > 1 Then
			MMGetDatabaseWarningMessage = "The " & sValue & " process is extremely database intensive and should only be run after business hours.  This process could take several minutes to several hours to run and will impact all users currently on the system." & vbNewLine & vbNewLine & "***** Note: There are currently " & CStr(iNumber) & " users logged into GalraNo. *****" & vbNewLine & vbNewLine & "Are you sure you want to continue?"
			
		Else
			MMGetDatabaseWarningMessage = "The " & sValue & " process is extremely database intensive and should only be run after business hours.  This process could take several minutes to several hours to run and will impact all users currently on the system." & vbNewLine & "Are you sure you want to continue?"
		End If
	End Function
	
	''' <summary>
	''' Fills asSQL with DELETE/INSERT pairs that copy one preference group to sUserId from the
	''' template rows stored under user_id -97 with the given sUserPrefID. sMode picks the group:
	''' GENERAL has five pairs, SCHEDULING eight and LOCATION two. Slot 0 stays empty, and any other
	''' mode leaves asSQL untouched. Nothing is executed here.
	''' </summary>
	Sub CopyUserPrefsSQL(ByRef sUserId As String, ByRef sUserPrefID As String, ByRef sPracticeID As String, ByRef iCurrentUser As Short, ByRef asSQL() As String, ByRef sMode As String, Optional ByRef sNewKeyID As String = "")
		
		' With no key given, the fixed key on this line is used both for the rows deleted and for
		' the rows inserted.
		If sNewKeyID = vbNullString Then sNewKeyID = "00000000-0000-0000-0000-000000000000"
		
		Select Case sMode
			Case "GENERAL"
				'Users table
				asSQL = Nothing
				ReDim asSQL(10)
				
				' Each odd entry deletes the target user's rows under sNewKeyID and the next entry
				' inserts fresh copies, so running them in index order replaces rows rather than
				' duplicating them. Running an insert before its delete would make the delete
				' remove the new rows.
				asSQL(1) = "DELETE FROM epm_user_pref WHERE user_id = " & sUserId & " and user_pref_id = '" & sNewKeyID & "'"
				asSQL(2) = "INSERT INTO epm_user_pref (user_id, session_settings_ind, def_note_editor, toolbar_captions_ind, enc_display, toolbar_tooltips_ind, toolbar_background, alerts_showcontinuous_ind, fee_ticket_preview_ind, fee_ticket_options_ind, appt_lookup_limit, acct_lookup_limit, claim_lookup_limit, elig_lookup_limit, payer_lookup_limit, people_lookup_limit, enc_lookup_limit, letters_lookup_limit, mapi_logon_ind, worklog_lookup_limit, advisor_logon_ind, advisor_change_practice_ind, tasks_forecolor, tasks_sort_col, tasks_sort_order, mail_default_outlook_ind, quick_index_id, use_barcode_ind, preview_image_ind, tasks_refresh_worklog_ind, tasks_real_time_data_ind, waitlist_lookup_limit, show_my_batches_ind, active_batch_first_ind, batch_lookup_limit, use_windows_printer_only_ind, cache_ud_data_ind, cache_patient_data_ind, suspend_app_sync_ind, default_today_for_task_ind, disable_signature_warning_ind, multiple_viewer_ind, default_doc_type_id, default_todo_category_id, ics_emr_template_id, default_task_user_id, default_task_group_id, viewer_fit_to_value, annotation_font_size, toolbar_annotation_1, toolbar_annotation_2, annotation_font, annotation_color, auto_post_scan_ind, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by,expand_results_ind ,single_click_signature_ind, eob_redact_normal_ind, default_print_annotations_ind, default_print_notes_ind, default_watermark_text_ind,default_watermark_text, override_practice_autoflow_ind, print_page_notes_ind, retain_doctype_on_clear_ind, spool_each_page_ind, suspend_epm_emr_sync_ind, use_default_rendering_prov_ind, single_patient_barcoding_ind, pad_mrn_barcode_ind, disable_auto_batch_secure_ind, cache_ics_doc_types_ind, shw_act_rcl_ltrs_ind, def_dx_category_ind, icd_category_id, lkup_crsr_start_fld, ac_rpt_main_title, ac_show_prac_title_ind, ac_show_rpt_type_ind, ac_show_date_ind, ac_show_target_enc_info_ind) "
				' The INSERT column list and the SELECT list must stay aligned position by
				' position. The SELECT swaps in sUserId, sNewKeyID, getdate() for both timestamps
				' and iCurrentUser for both audit users, and copies every other column from the
				' template row.
				asSQL(2) = asSQL(2) & "SELECT " & sUserId & ", session_settings_ind, def_note_editor, toolbar_captions_ind, enc_display, toolbar_tooltips_ind, toolbar_background, alerts_showcontinuous_ind, fee_ticket_preview_ind, fee_ticket_options_ind, appt_lookup_limit, acct_lookup_limit, claim_lookup_limit, elig_lookup_limit, payer_lookup_limit, people_lookup_limit, enc_lookup_limit, letters_lookup_limit, mapi_logon_ind, worklog_lookup_limit, advisor_logon_ind, advisor_change_practice_ind, tasks_forecolor, tasks_sort_col, tasks_sort_order, mail_default_outlook_ind, quick_index_id, use_barcode_ind, preview_image_ind, tasks_refresh_worklog_ind, tasks_real_time_data_ind, waitlist_lookup_limit, show_my_batches_ind, active_batch_first_ind, batch_lookup_limit, use_windows_printer_only_ind, cache_ud_data_ind, cache_patient_data_ind, suspend_app_sync_ind, default_today_for_task_ind, disable_signature_warning_ind, multiple_viewer_ind, default_doc_type_id, default_todo_category_id, ics_emr_template_id, default_task_user_id, default_task_group_id, viewer_fit_to_value, annotation_font_size, toolbar_annotation_1, toolbar_annotation_2, annotation_font, annotation_color, auto_post_scan_ind, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & ",expand_results_ind,single_click_signature_ind, eob_redact_normal_ind, default_print_annotations_ind, default_print_notes_ind, default_watermark_text_ind, default_watermark_text, override_practice_autoflow_ind, print_page_notes_ind, retain_doctype_on_clear_ind, spool_each_page_ind, suspend_epm_emr_sync_ind, use_default_rendering_prov_ind, single_patient_barcoding_ind, pad_mrn_barcode_ind, disable_auto_batch_secure_ind, cache_ics_doc_types_ind, shw_act_rcl_ltrs_ind, def_dx_category_ind, icd_category_id, lkup_crsr_start_fld,  ac_rpt_main_title, ac_show_prac_title_ind, ac_show_rpt_type_ind, ac_show_date_ind, ac_show_target_enc_info_ind FROM epm_user_pref WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				'User View Table
				asSQL(3) = "DELETE FROM advisor_user_views WHERE user_id = " & sUserId & " and practice_id = '" & sPracticeID & "' and user_pref_id = '" & sNewKeyID & "'"
				' The delete is limited to sPracticeID, while the insert keeps each template row's
				' own practice_id and applies no practice filter.
				asSQL(4) = "INSERT INTO advisor_user_views (practice_id, user_id, group_id, display_row, display_column, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) " & "SELECT practice_id, " & sUserId & ", group_id, display_row, display_column, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM advisor_user_views WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				'Custom Chart Grid Table
				asSQL(5) = "DELETE FROM ics_custom_chart WHERE user_id = " & sUserId & " and user_pref_id = '" & sNewKeyID & "'"
				' custom_chart_id is copied unchanged from the template row, along with the
				' chart's criteria and sequence number.
				asSQL(6) = "INSERT INTO ics_custom_chart(custom_chart_id, description, user_id, use_active_patient_ind, since_last_encounter_ind, include_signed_documents_ind, include_unsigned_documents_ind, xml_criteria, seq_nbr, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) " & "SELECT custom_chart_id, description, " & sUserId & ", use_active_patient_ind, since_last_encounter_ind, include_signed_documents_ind, include_unsigned_documents_ind, xml_criteria, seq_nbr, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM ics_custom_chart WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				asSQL(7) = "DELETE FROM user_autoflow_preferences WHERE user_id = " & sUserId & " and user_pref_id = '" & sNewKeyID & "'"
				asSQL(8) = "INSERT INTO user_autoflow_preferences(user_id, autoflow_seq_id, location_id, autoflow_mode, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) " & "SELECT " & sUserId & ", autoflow_seq_id, location_id, autoflow_mode, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM user_autoflow_preferences WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				asSQL(9) = "DELETE FROM user_wl_mgr_display_prefs WHERE user_id = " & sUserId & " and user_pref_id = '" & sNewKeyID & "'"
				asSQL(10) = "INSERT INTO user_wl_mgr_display_prefs(user_id, financial_class_display_ind, appt_date_display_ind, primary_payer_display_ind, location_display_ind, rendering_display_ind, acct_bal_display_ind, enc_bal_display_ind, enc_ins_bal_display_ind, enc_pat_pay_display_ind, cob1_bal_display_ind, cob2_bal_display_ind, cob3_bal_display_ind, referring_display_ind, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) " & "SELECT " & sUserId & ", financial_class_display_ind, appt_date_display_ind, primary_payer_display_ind, location_display_ind, rendering_display_ind, acct_bal_display_ind, enc_bal_display_ind, enc_ins_bal_display_ind, enc_pat_pay_display_ind, cob1_bal_display_ind, cob2_bal_display_ind, cob3_bal_display_ind, referring_display_ind, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM user_wl_mgr_display_prefs WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				
				
			' Scheduling group with eight pairs. Every table here except sched_user_daily is also
			' filtered on sPracticeID in its delete; sched_user_daily is cleared by user and key
			' only.
			Case "SCHEDULING"
				asSQL = Nothing
				ReDim asSQL(16)
				
				asSQL(1) = "DELETE FROM as_prefs WHERE user_id = " & sUserId & " and user_pref_id = '" & sNewKeyID & "' and practice_id = '" & sPracticeID & "'"
				asSQL(2) = "INSERT INTO as_prefs(practice_id, user_id, as_update_minutes, as_start_tab, as_resources_per_screen, as_start_time, as_def_resources_ind, as_show_cat_events_ind, as_def_multiview_id, as_category_tooltips_ind, as_def_appt_lookup_interval, as_def_appt_lookahead_enc, as_def_searchahead_appts, as_appointment_conf_ind, as_def_appt_status, as_kept_appts_ind, as_resources_first_ind, as_disp_chains_first_ind, as_appt_quick_book_ind, as_checked_out_appts_ind, as_preferred_resources_ind, as_preferred_events_ind, as_event_chains_ind, as_mo_ind, as_tu_ind, as_we_ind, as_th_ind, as_fr_ind, as_sa_ind, as_su_ind, as_np_ind, as_nearest_location, as_disp_event_color_ind, as_refresh_lookup_ind, as_default_distance_ind, as_def_end_time_interval, as_susp_apt_srch_frm_wl_ind, as_dis_res_int_multi_ind, as_appt_link_resched_ind, as_disp_wkflow_sts_clr_ind, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) SELECT practice_id, " & sUserId & ", as_update_minutes, as_start_tab, as_resources_per_screen, as_start_time, as_def_resources_ind, as_show_cat_events_ind, as_def_multiview_id, as_category_tooltips_ind, as_def_appt_lookup_interval, as_def_appt_lookahead_enc, as_def_searchahead_appts, as_appointment_conf_ind, as_def_appt_status, as_kept_appts_ind, as_resources_first_ind, as_disp_chains_first_ind, as_appt_quick_book_ind, as_checked_out_appts_ind, as_preferred_resources_ind, as_preferred_events_ind, as_event_chains_ind, as_mo_ind, as_tu_ind, as_we_ind, as_th_ind, as_fr_ind, as_sa_ind, as_su_ind, as_np_ind, as_nearest_location, as_disp_event_color_ind, as_refresh_lookup_ind, as_default_distance_ind, as_def_end_time_interval, as_susp_apt_srch_frm_wl_ind, as_dis_res_int_multi_ind, as_appt_link_resched_ind, as_disp_wkflow_sts_clr_ind, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM as_prefs WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				asSQL(3) = "DELETE FROM sched_user_daily WHERE user_id = " & sUserId & " and user_pref_id = '" & sNewKeyID & "'"
				asSQL(4) = "INSERT INTO sched_user_daily(user_id, day_field_id, seq_nbr, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) SELECT " & sUserId & ", day_field_id, seq_nbr, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM sched_user_daily WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				asSQL(5) = "DELETE FROM sched_user_resources WHERE user_id = " & sUserId & " and practice_id = '" & sPracticeID & "' and user_pref_id = '" & sNewKeyID & "'"
				asSQL(6) = "INSERT INTO sched_user_resources(practice_id, user_id, resource_id, seq_nbr, multiview_id, column_width, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) SELECT practice_id, " & sUserId & ", resource_id, seq_nbr, multiview_id, column_width, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM sched_user_resources WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				asSQL(7) = "DELETE FROM user_resource_preferences WHERE user_id = " & sUserId & " and practice_id = '" & sPracticeID & "' and user_pref_id = '" & sNewKeyID & "'"
				asSQL(8) = "INSERT INTO user_resource_preferences(practice_id, user_id, resource_id, seq_nbr, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) SELECT practice_id, " & sUserId & ", resource_id, seq_nbr, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM user_resource_preferences WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				asSQL(9) = "DELETE FROM user_resource_defaults WHERE user_id = " & sUserId & " and practice_id = '" & sPracticeID & "' and user_pref_id = '" & sNewKeyID & "'"
				asSQL(10) = "INSERT INTO user_resource_defaults(practice_id, user_id, source_id, source_type, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) SELECT practice_id, " & sUserId & ", source_id, source_type, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM user_resource_defaults WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				
				asSQL(11) = "DELETE FROM user_events_preferences WHERE user_id = " & sUserId & " and practice_id = '" & sPracticeID & "' and user_pref_id = '" & sNewKeyID & "'"
				asSQL(12) = "INSERT INTO user_events_preferences(practice_id, user_id, event_id, seq_nbr, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) SELECT practice_id, " & sUserId & ", event_id, seq_nbr, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM user_events_preferences WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				
				asSQL(13) = "DELETE FROM user_event_chains_prefs WHERE user_id = " & sUserId & " and practice_id = '" & sPracticeID & "' and user_pref_id = '" & sNewKeyID & "'"
				asSQL(14) = "INSERT INTO user_event_chains_prefs(practice_id, user_id, event_chain_id, seq_nbr, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) SELECT practice_id, " & sUserId & ", event_chain_id, seq_nbr, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM user_event_chains_prefs WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				
				asSQL(15) = "DELETE FROM as_tooltip_prefs WHERE user_id = " & sUserId & " and practice_id = '" & sPracticeID & "' and user_pref_id = '" & sNewKeyID & "'"
				' Same shape as the other pairs: the long tooltip flag list is copied one for one,
				' with only the user, key and audit values replaced.
				asSQL(16) = "INSERT INTO as_tooltip_prefs(practice_id, user_id, appt_date_ind, appt_time_ind, appt_event_desc_ind, appt_event_duration_ind, appt_resources_ind, appt_details_ind, appt_user_defined_1_ind, appt_user_defined_2_ind, appt_confirmed_ind, appt_kept_ind, appt_rescheduled_hist_ind, appt_rendering_phys_ind, appt_referring_phys_ind, appt_created_by_ind, appt_modified_by_ind, acct_self_pay_balance_ind, authorization_required_ind, bad_debt_alert_ind, elig_process_status_ind, pat_birth_date_ind, pat_address_ind, pat_city_ind, pat_state_ind, pat_zip_ind, pat_home_phone_ind, pat_day_phone_ind, pat_alternate_phone_ind, pat_demo_client_def_1_ind, pat_demo_client_def_2_ind, pat_demo_client_def_3_ind, pat_demo_client_def_4_ind, pat_email_address_ind, pat_employer_ind, pat_status_ind, marital_status_ind, pat_primary_care_prov_ind, pat_primary_insurance_ind, pat_secondary_insurance_ind, pat_tertiary_insurance_ind, case_description_ind, pat_client_defined_1_ind, pat_client_defined_2_ind, pat_client_defined_3_ind, pat_client_defined_4_ind, pat_client_defined_5_ind, pat_client_defined_6_ind, pat_client_defined_7_ind, pat_client_defined_8_ind, pat_client_defined_9_ind, pat_client_defined_10_ind, uds_homeless_status_ind, uds_mig_worker_status_ind, uds_language_barrier_ind, uds_prim_med_coverage_ind, uds_family_size_ind, uds_income_ind, uds_fam_size_inc_vfy_dt_ind, uds_fam_size_inc_eff_dt_ind, uds_fam_size_inc_exp_dt_ind, template_category_ind, template_location_ind, preference_order, display_tooltip_delay, pat_chart_ud_1_ind, pat_chart_ud_2_ind, pat_chart_ud_3_ind, pat_chart_ud_4_ind, pat_chart_ud_5_ind, pat_chart_ud_6_ind, pat_chart_ud_7_ind, pat_chart_ud_8_ind, uds_pub_house_prim_care_ind, uds_schl_bsd_hlth_cent_ind, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) " & "SELECT practice_id, " & sUserId & ", appt_date_ind, appt_time_ind, appt_event_desc_ind, appt_event_duration_ind, appt_resources_ind, appt_details_ind, appt_user_defined_1_ind, appt_user_defined_2_ind, appt_confirmed_ind, appt_kept_ind, appt_rescheduled_hist_ind, appt_rendering_phys_ind, appt_referring_phys_ind, appt_created_by_ind, appt_modified_by_ind, acct_self_pay_balance_ind, authorization_required_ind, bad_debt_alert_ind, elig_process_status_ind, pat_birth_date_ind, pat_address_ind, pat_city_ind, pat_state_ind, pat_zip_ind, pat_home_phone_ind, pat_day_phone_ind, pat_alternate_phone_ind, pat_demo_client_def_1_ind, pat_demo_client_def_2_ind, pat_demo_client_def_3_ind, pat_demo_client_def_4_ind, pat_email_address_ind, pat_employer_ind, pat_status_ind, marital_status_ind, pat_primary_care_prov_ind, pat_primary_insurance_ind, pat_secondary_insurance_ind, pat_tertiary_insurance_ind, case_description_ind, pat_client_defined_1_ind, pat_client_defined_2_ind, pat_client_defined_3_ind, pat_client_defined_4_ind, pat_client_defined_5_ind, pat_client_defined_6_ind, pat_client_defined_7_ind, pat_client_defined_8_ind, pat_client_defined_9_ind, pat_client_defined_10_ind, uds_homeless_status_ind, uds_mig_worker_status_ind, uds_language_barrier_ind, uds_prim_med_coverage_ind, uds_family_size_ind, uds_income_ind, uds_fam_size_inc_vfy_dt_ind, uds_fam_size_inc_eff_dt_ind, uds_fam_size_inc_exp_dt_ind, template_category_ind, template_location_ind, preference_order, display_tooltip_delay, pat_chart_ud_1_ind, pat_chart_ud_2_ind, pat_chart_ud_3_ind, pat_chart_ud_4_ind, pat_chart_ud_5_ind, pat_chart_ud_6_ind, pat_chart_ud_7_ind, pat_chart_ud_8_ind, uds_pub_house_prim_care_ind, uds_schl_bsd_hlth_cent_ind, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM as_tooltip_prefs WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				
				
				
			' Location group with two pairs, both deletes filtered on sPracticeID.
			Case "LOCATION"
				asSQL = Nothing
				ReDim asSQL(4)
				
				asSQL(1) = "DELETE FROM user_location_preferences WHERE user_id = " & sUserId & " and practice_id = '" & sPracticeID & "' and user_pref_id = '" & sNewKeyID & "'"
				asSQL(2) = "INSERT INTO user_location_preferences(practice_id, user_id, location_id, seq_nbr, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) " & "SELECT practice_id, " & sUserId & ", location_id, seq_nbr, '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM user_location_preferences WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				asSQL(3) = "DELETE FROM user_location_settings WHERE user_id = " & sUserId & " and practice_id = '" & sPracticeID & "' and user_pref_id = '" & sNewKeyID & "'"
				' The settings insert writes 'Y' into settings_updated_ind instead of copying that
				' column from the template row.
				asSQL(4) = "INSERT INTO user_location_settings(user_id, practice_id, limit_EPM_loc_lists_ind, limit_EHR_loc_lists_ind, limit_EPM_reports_ind, limit_EHR_reports_ind, settings_updated_ind, user_pref_id, create_timestamp, created_by, modify_timestamp, modified_by) " & "SELECT " & sUserId & ", practice_id, limit_EPM_loc_lists_ind, limit_EHR_loc_lists_ind, limit_EPM_reports_ind, limit_EHR_reports_ind, 'Y', '" & sNewKeyID & "', getdate(), " & iCurrentUser & ", getdate(), " & iCurrentUser & " FROM user_location_settings WHERE user_id = -97 AND user_pref_id = '" & sUserPrefID & "'"
				
				
		End Select
		
	End Sub
	
End Module
