' Declares the list box's public event signatures and option enums, and the Infragistics filters
' that change how its inner UltraGrid paints and lays out elements. GetPhasesToFilter picks the
' draw phases from the list's MultiBand, NoRowBorders and NoFocusSelect settings, and DrawElement
' then takes over those phases: tree lines and plus/minus boxes for child-band rows, disabled-cell
' fills, single right-hand cell borders, an edit frame, and images. MainCreationFilter removes
' sort arrows from headers, puts one strip of band-0 column headers at the top of each row/column
' region, moves the rows down under it, and forces every row to the list's row height. The filters
' read the list's settings on each call rather than caching them, so a changed setting shows the
' next time the grid paints or builds its elements.
#Region " Imports "
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.UI.ScrollRegionConstants
Imports GalraNo.Epm.Components.UI.SharedConstants
Imports GalraNo.Epm.Components.UI.Misc
Imports GalraNo.Epm.Components.UI.SharedMenuFunctions

Imports System

Imports System.Runtime.InteropServices.Marshal

Imports system.drawing
Imports system.drawing.drawing2d

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

#End Region

#Region " Namespace: GalraNo.Epm.Components.ListBox "
#Region " MITAREXListBox_ActiveX_Control_interface "
Partial Public Class MITAREXListBox
	Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl


#Region "Event delegate signatures"

	''' <summary>
	''' Cancel and NewString are ByRef, so a handler can veto the edit or replace the text that is
	''' stored.
	''' </summary>
	Public Delegate Sub AfterEditEventHandler(ByRef Cancel As Boolean, ByRef NewString As String, ByVal CBIndex As Integer, ByVal Index As Integer, ByVal ColNum As Short)
	Public Delegate Sub BeforeCellActivateEventHandler(ByRef Cancel As Boolean, ByVal Index As Integer, ByVal ColNum As Short)
	Public Delegate Sub CaretChangeEventHandler(ByVal Index As Integer)
	Public Delegate Sub CEChangeEventHandler(ByVal Index As Integer, ByVal ColNum As Short, ByVal CurrString As String)
	Public Delegate Sub CEKeyDownEventHandler(ByRef Key As Integer, ByVal Shift As Short, ByVal Index As Integer, ByVal ColNum As Short, ByVal CurrString As String)
	''' <summary>
	''' Key is ByRef, so a handler can swap the typed character or change it before the cell editor
	''' sees it.
	''' </summary>
	Public Delegate Sub CEKeyPressEventHandler(ByRef Key As Char)
	Public Delegate Sub ClickEventHandler()
	Public Delegate Sub ColumnSizeEventHandler()
	Public Delegate Sub ColumnsReorderedEventHandler()
	''' <summary>
	''' Source and the coordinates are ByRef, so a handler may change them and the raiser sees the
	''' new values.
	''' </summary>
	Public Delegate Sub DragDropEventEventHandler(ByRef Source As Control, ByRef x As Single, ByRef y As Single)
	Public Delegate Sub DragOverEventEventHandler(ByRef Source As Control, ByRef x As Single, ByRef y As Single, ByRef State As Short)
	Public Delegate Sub DragStartingEventHandler(ByVal Button As Short, ByVal Shift As Short)
	Public Delegate Sub ItemClickEventHandler(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
	Public Delegate Sub ItemDblClickEventHandler(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
	Public Delegate Sub KeyDownEventEventHandler(ByRef KeyCode As Short, ByRef Shift As Short)
	Public Delegate Sub KeyPressEventHandler(ByRef KeyAscii As Short)
	Public Delegate Sub KeyUpEventEventHandler(ByRef KeyCode As Short, ByRef Shift As Short)
	Public Delegate Sub MouseDownEventHandler(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
	Public Delegate Sub MouseMoveEventHandler(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
	Public Delegate Sub MouseUpEventHandler(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
	Public Delegate Sub PostEditEventHandler(ByVal Accepted As Boolean, ByVal Index As Integer, ByVal ColNum As Short)
	''' <summary>
	''' Every argument is ByRef, so a handler can change the cell position and bounds the raiser
	''' goes on to use.
	''' </summary>
	Public Delegate Sub MouseEnterEventHandler(ByRef column As Integer, ByRef row As Integer, ByRef x As Single, ByRef y As Single, ByRef width As Single, ByRef height As Single, ByRef parentRow As Single)

	''' <summary>
	''' The handler reports the order of the two items through the ByRef retval, and the raiser
	''' reads it back.
	''' </summary>
	Public Delegate Sub SortCompareEventHandler(ByVal StringVal1 As String, ByVal StringVal2 As String, ByVal ItemData1 As Integer, ByVal ItemData2 As Integer, ByRef retval As Short)
	''' <summary>
	''' The handler sets the tooltip text through the ByRef Text_Renamed.
	''' </summary>
	Public Delegate Sub ToolTipCellEventHandler(ByRef Text_Renamed As String, ByVal ItemIndex As Integer, ByVal ColNum As Short)
	Public Delegate Sub ToolTipColumnEventHandler(ByRef Text_Renamed As String, ByVal ColNum As Short)
#End Region


#Region "EnumsAndConstants"

	Public Enum CellEditStyles
		cellNormal = 0
		cellAutoSize = 1
	End Enum

	Public Enum DropHighlightStyles
		dropSftTreeCaret = 0
		dropSftTreeOnTop = 1
		dropSftTreeBetween = 2
	End Enum

	Public Enum TabKeyNavigationMode
		NextCell = 0
		NextControl = 1
		NextControlOnLastCell = 2
	End Enum

	' Another version's item-data position (200 Preferences): the item data at the start of the
	' row, where AddItem puts it; the row is appended (AddItem's default position).
	Public Enum _ItemData_Position
		ITM_BEGINNING = -333
	End Enum

	' Another version's column styles (200 Preferences): none, and a header column, whose bit
	' ColumnStyle does not act on.
	Public Enum eColumnStyle
		csNone = ColumnStylesEx.colStyleNone
		csHeader = &H400000
	End Enum

	''' <summary>
	''' Several names share one value (cmChar and Char equal OneCharacter, ALL equals
	''' AllCharacters), so turning a value back into a name can give any of the names that share it.
	''' </summary>
	Public Enum CharModes
		OneCharacter = 0
		AllCharacters = 1
		None = 2
		' Another version's name (035 AlertBox).
		cmChar = OneCharacter
		' Another version's mode (100 EligibilityReferral), no counterpart here.
		mmCharModeANum = 9601
		' Another version's names (229 ReportsFilter).
		[Char] = OneCharacter
		AnyUpperCase = 9901
	    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
	    Ascii = 9801
	    ModeText = 9802
		' Another version's modes (184 ReportLibrary), no counterpart here.
		Both = 18401
		UpperCase = 18402
		NoFilter = 18403
		ControlCharacters = 18404
		' Person lookup (094): names its screens use.
		BetweenSelectedRow = 9401
		cmAlphaNumeric = 9402
		[Default] = 9403
		InsertMode = 9404
		LetterAndNumbers = 9405
		MITAREX_FILTER = 9406
		ModeNormal = 9407
		NumericText = 9408
		' Preferences (200): names its screens use; the numbered ones have no counterpart above.
		ALL = AllCharacters
		Alhpa = 200001
		ChrSearchAnywhere = 200002
		Dyn_lseCharModeString = 200003
		NumberOnly = 200004
		Tangent = 200005
	End Enum

	''' <summary>
	''' A totals list's subtotal kinds and cell columns (184 ReportLibrary): the columns are the
	''' ones its Totals list puts sum, average, count and total in (2 to 5), and the kinds follow
	''' that order.
	''' </summary>
	Public Enum eSubType
		SUM = 1
		AVE = 2
		CNT = 3
	End Enum
	''' <summary>
	''' Each SUB_ value is one more than the eSubType kind with the same name, so adding 1 gives the
	''' kind's cell column: AVE 2 maps to SUB_AVE 3.
	''' </summary>
	Public Enum eTotType
		SUB_SUM = 2
		SUB_AVE = 3
		SUB_CNT = 4
		TOT_SUM = 5
	End Enum
	Public Enum ePictureHAlign
		''' <summary>
		''' Takes its value from PictureHAlignments.Center, so both enums always agree on it.
		''' </summary>
		Center = PictureHAlignments.Center
	End Enum


#End Region
	Protected Partial Class MainDrawFilter
		Implements IUIElementDrawFilter

		''' <summary>
		''' Returning True tells the grid that the filter has handled this phase and the default
		''' painting is skipped, while False lets the grid draw as usual. The checks run in a fixed
		''' order and the first one that returns wins.
		''' </summary>
		Public Function DrawElement(ByVal drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement
			' Counts calls in this phase for every element, before any type check.
			If drawPhase = 65536 Then
				micnt = micnt + 1
			End If
			If TypeOf drawParams.Element Is ImageAndTextButtonUIElement Then
				Dim c As Pen
				c = Pens.Black
				' Expander buttons are drawn only in these four phases. In any other filtered
				' phase the method still returns True at the end of this block, so the grid draws
				' nothing for the button there.
				If drawPhase = 512 Or drawPhase = 16384 Or drawPhase = 1024 Or drawPhase = 65536 Then
					Dim i As NGImageAndTextButtonUIElement
					i = drawParams.Element
					Dim aimage As System.Drawing.Image
					aimage = i.Image
					' With this option on, the button image is stretched into its clip rectangle
					' and no tree lines or box are drawn.
					If mlb.PlusMinusPictureExpandable Then
						drawParams.Graphics.DrawImage(aimage, drawParams.Element.ClipRect)
						Return True
					End If

					Dim r As UltraGridRow
					' The button's third ancestor must be a RowUIElement, or CType throws. An
					' active row is drawn with white lines so they show against the selection
					' colour.
					r = CType(drawParams.Element.Parent.Parent.Parent, RowUIElement).Row
					If r.Activated Then
						c = Pens.White
					End If


					If mlb.TreeLineStyle <> ListboxTreeLineStyle.treeNone Then
						Dim clip As Rectangle
						clip = drawParams.Element.ClipRect
						Dim acell As UltraGridCell
						acell = CType(drawParams.Element.Parent, CellUIElement).Cell
						Dim abandIndex1 As Integer
						abandIndex1 = acell.Row.Band.Index

						' Root-band rows get no tree lines. For a child row, x is the clip width
						' times the band depth: a 16-pixel clip in band 2 gives x = 32.
						If abandIndex1 > 0 Then
							Dim iX As Integer
							Dim iY1 As Integer
							Dim iYH As Integer
							iX = clip.Width * abandIndex1

							' The row's vertical middle. CInt rounds to even, so a top of 40 and a
							' height of 17 gives 40 + CInt(8.5) = 48.
							iY1 = clip.Top + CInt(clip.Height / 2)
							iYH = clip.Height

							' A row with a sibling above gets a span 3 pixels longer, so its line
							' meets the line drawn by that sibling.
							If acell.Row.GetSibling(Infragistics.Win.UltraWinGrid.SiblingRow.Previous) IsNot Nothing Then
								iYH = iYH + 3
							End If


							Dim ar2 As UltraGridRow
							ar2 = acell.Row.ParentRow

							' Walks up the ancestors below the root band. For each ancestor that
							' has a later sibling, it draws that ancestor's continuing vertical
							' line at its own depth, so deeper rows carry the lines of the
							' branches still open above them.
							While ar2 IsNot Nothing AndAlso ar2.Band.Index > 0
								If ar2.GetSibling(Infragistics.Win.UltraWinGrid.SiblingRow.Next) IsNot Nothing Then
									Dim iX2 As Integer

									iX2 = clip.Width * ar2.Band.Index
									If ar2.ParentRow IsNot Nothing AndAlso ar2.Equals(ar2.ParentRow.GetChild(Infragistics.Win.UltraWinGrid.ChildRow.First)) Then
										drawParams.Graphics.DrawLine(c, iX2, iY1 - 7, iX2, iY1 + iYH + MIN_ROW_HEIGHT)
									Else
										drawParams.Graphics.DrawLine(c, iX2, iY1 - 7, iX2, iY1 + iYH + MIN_ROW_HEIGHT)
									End If
								End If
								ar2 = ar2.ParentRow
							End While


							' The last child draws only the upper half-connector, from iYH above
							' the middle down to the middle. The first child starts just above the
							' middle and runs MIN_ROW_HEIGHT down. Middle children draw the full
							' span. Band index above 0 ensures ParentRow exists here.
							If acell.Row.Equals(acell.Row.ParentRow.GetChild(Infragistics.Win.UltraWinGrid.ChildRow.Last)) Then
								drawParams.Graphics.DrawLine(c, iX, iY1 - iYH, iX, iY1)
							ElseIf acell.Row.Equals(acell.Row.ParentRow.GetChild(Infragistics.Win.UltraWinGrid.ChildRow.First)) Then
								drawParams.Graphics.DrawLine(c, iX, iY1 - 6, iX, iY1 + MIN_ROW_HEIGHT)

							Else
								drawParams.Graphics.DrawLine(c, iX, iY1 - 7, iX, iY1 + iYH + MIN_ROW_HEIGHT)

							End If

							' Horizontal stub from the vertical line: 4 pixels toward the box when
							' the row has children, otherwise across to the clip's left edge.
							If r.HasChild Then
								drawParams.Graphics.DrawLine(c, iX, iY1, iX + 4, iY1)
							Else
								drawParams.Graphics.DrawLine(c, iX, iY1, clip.Left, iY1)
							End If
						End If

					End If
					' A plus/minus box is drawn only for child-band rows with children, and only
					' when AutoRespond is off. The horizontal bar is always drawn and the vertical
					' bar only when the row is collapsed, which gives a plus sign when collapsed
					' and a minus sign when expanded. In every other case the button is left
					' blank.
					If Not mlb.AutoRespond AndAlso r.Band.Index > 0 AndAlso r.HasChild Then
						If r.Activated Then
							c = Pens.White
							drawParams.Graphics.DrawRectangle(c, drawParams.Element.ClipRect)
						Else
							c = Pens.Black
							drawParams.Graphics.DrawRectangle(Pens.Gray, drawParams.Element.ClipRect)
						End If
						Dim cra As Rectangle
						cra = drawParams.Element.ClipRect

						If Not r.Expanded Then
							drawParams.Graphics.DrawLine(c, cra.Left + CInt(cra.Width / 2), cra.Top + 2, cra.Left + CInt(cra.Width / 2), cra.Top + cra.Height - 2)
						End If
						drawParams.Graphics.DrawLine(c, cra.Left + 2, cra.Top + CInt(cra.Height / 2), cra.Left + cra.Width - 2, cra.Top + CInt(cra.Height / 2))

					Else
						Return True
					End If
				End If
				Return True
			End If
			' A multi-band list without the ledger look suppresses phase 32768 for all elements.
			' Otherwise, a cell's text editor whose BackColorDisabled2 is set has that colour
			' filled over its clip area in phase 8, in place of the default background.
			If mlb.MultiBand AndAlso (Not mlb.IsLedgerLook) Then
				If drawPhase = 32768 Then

					Return True

				End If
			Else
				If TypeOf drawParams.Element Is EditorWithTextUIElement AndAlso drawPhase = 8 Then
					If TypeOf drawParams.Element.Parent Is CellUIElement Then
						Dim r As Rectangle
						r = drawParams.Element.ClipRect
						Dim c As UltraGridCell
						c = CType(drawParams.Element.Parent, CellUIElement).Cell

						If Not c.Appearance.BackColorDisabled2.IsEmpty Then
							Using b As New SolidBrush(c.Appearance.BackColorDisabled2)
								drawParams.Graphics.FillRectangle(b, r)
							End Using
							Return True
						End If
					End If
				End If
			End If
			' Without row borders, phase 128 is suppressed. In phase 65536 a cell being edited
			' gets a black frame inset by 1 pixel, and any other cell gets only a right-hand
			' border, stretched 1 pixel above and below so that adjacent cells' borders join into
			' one line.
			If mlb.NoRowBorders Then


				If drawPhase = 128 Then
					Return True
				End If
				If drawPhase = 65536 AndAlso TypeOf drawParams.Element Is CellUIElement Then
					Dim ce As CellUIElement
					ce = drawParams.Element
					With ce
						If .Cell.IsInEditMode Then
							Dim rect As Rectangle = New Rectangle(.Rect.X + 1, .Rect.Top + 1, .Rect.Width - 2, .Rect.Height - 2)
							drawParams.Graphics.DrawRectangle(Pens.Black, rect)
						Else
							drawParams.DrawBorders(CType(4, UIElementBorderStyle), Border3DSide.Right, Rectangle.Inflate(ce.Rect, 0, 1))
						End If
					End With
					Return True
				End If
			End If
			If mlb.NoFocusSelect And drawPhase = 32768 Then
				Return True
			End If
			' Images are always filtered in phase 512 (GetPhasesToFilter adds it unconditionally)
			' and are redrawn into their full clip rectangle through the draw params.
			If drawPhase = 512 AndAlso TypeOf drawParams.Element Is ImageUIElement Then
				Dim ip As ImageUIElement
				ip = CType(drawParams.Element, ImageUIElement)
				drawParams.DrawImage(ip.Image, New Rectangle(ip.ClipRect.X, ip.ClipRect.Y, ip.ClipRect.Width, ip.ClipRect.Height), True, Nothing, True)
				Return True
			End If
			Return False

		End Function

		''' <summary>
		''' Builds the phase mask the grid asks for before painting each element. The base is 124586
		''' for multi-band lists and 8 otherwise. NoRowBorders adds 65536 and 128 for cell elements
		''' only, NoFocusSelect adds 32768, and 512 is always added. DrawElement is called only for
		''' the phases in this mask.
		''' </summary>
		Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
			Dim dreturn As DrawPhase
			If mlb.MultiBand Then
				dreturn = 124586
			Else
				dreturn = 8
			End If
			If mlb.NoRowBorders Then
				If TypeOf drawParams.Element Is CellUIElement Then
					dreturn = dreturn Or 65536 Or 128

				End If
			End If
			If mlb.NoFocusSelect Then
				dreturn = dreturn Or 32768
			End If
			dreturn = dreturn Or 512
			Return dreturn
		End Function
	End Class

	''' <summary>
	''' Changes the elements the grid creates: it removes sort indicators, adds a header strip over
	''' the rows, and pins row heights. It keeps the grid and the owning list box given at
	''' construction.
	''' </summary>
	Private Class MainCreationFilter
		Implements IUIElementCreationFilter
		Private grid As UltraGridBase = Nothing
		Private mlb As MITAREXListBox = Nothing
		Private mbShowHeaders As Boolean = True

		Friend Sub New(ByVal grid As UltraGridBase, ByVal lb As MITAREXListBox)
			Me.grid = grid
			mlb = lb
		End Sub

		Public Property ShowHeaders() As Boolean
			Get
				Return mbShowHeaders
			End Get
			Set(ByVal Value As Boolean)
				mbShowHeaders = Value
			End Set
		End Property

		''' <summary>
		''' Lays out one header per visible column, from left to right, each as wide as its column.
		''' The last column is stretched to the parent's right edge: with a parent at x 0 and 300
		''' wide, and the last header starting at 250, that header is 50 wide.
		''' </summary>
		Private Sub AddBandHeaders(ByVal parent As BandHeadersUIElement)
			Dim acol As UltraGridColumn = parent.Band.GetFirstVisibleCol(grid.ActiveColScrollRegion, True)
			Dim bFirst As Boolean
			Dim iLeft As Integer
			Dim prect As Rectangle = parent.Rect
			iLeft = prect.X
			bFirst = True
			While acol IsNot Nothing
				Dim ahdr As HeaderUIElement = New GridHeaderUIElement(parent, acol.Header)
				Dim iWidth As Integer = acol.Extent
				If acol.GetRelatedVisibleColumn(VisibleRelation.Next) Is Nothing Then
					iWidth = prect.Width - iLeft + prect.X
				End If
				Dim hrect As Rectangle = New Rectangle(iLeft, prect.Y, iWidth, prect.Height)
				Dim iExtra As Integer = 0
				If bFirst Then
					hrect.Width = hrect.Width + iExtra
				End If
				bFirst = False
				ahdr.Rect = hrect
				iLeft = hrect.Right
				parent.ChildElements.Add(ahdr)
				acol = acol.GetRelatedVisibleColumn(VisibleRelation.Next)
			End While
		End Sub

		Public Sub AfterCreateChildElements(ByVal parent As UIElement) Implements IUIElementCreationFilter.AfterCreateChildElements
			' Does nothing while the list is hidden, so the grid's own elements stay as created.
			If Not mlb.Visible Then
				Exit Sub
			End If
			Try
				' Removes only the first sort indicator found under a header, so no sort arrow is
				' shown.
				If TypeOf parent Is HeaderUIElement Then
					Dim sortElem As UIElement
					sortElem = Nothing
					For Each elem As UIElement In parent.ChildElements
						If TypeOf elem Is SortIndicatorUIElement Then
							sortElem = elem
							Exit For
						End If
					Next
					If sortElem IsNot Nothing Then
						parent.ChildElements.Remove(sortElem)
					End If
				ElseIf mbShowHeaders And TypeOf parent Is RowColRegionIntersectionUIElement Then
					Dim aintersect As RowColRegionIntersectionUIElement
					Dim arsr As RowScrollRegion
					Dim acsr As ColScrollRegion
					Dim aband As UltraGridBand
					Dim ahdrs As BandHeadersUIElement
					Dim hrect As Rectangle
					aintersect = CType(parent, RowColRegionIntersectionUIElement)
					arsr = aintersect.RowScrollRegion
					acsr = aintersect.ColScrollRegion
					aband = grid.DisplayLayout.Bands(0)
					' Headers are always built from band 0, at the top of the data area and
					' HeaderHeight tall. The left edge follows the band's origin minus the column
					' scroll position, so the headers scroll sideways with the columns.
					ahdrs = New BandHeadersUIElement(parent, aband, False, grid.Rows)
					Dim iLeft As Integer = 1 + aband.GetOrigin(CType(1, BandOrigin)) - acsr.Position
					Dim drect As Rectangle = parent.GetAncestor(GetType(DataAreaUIElement)).Rect
					hrect = New Rectangle(iLeft, drect.Y, aband.GetExtent(CType(1, BandOrigin)), mlb.HeaderHeight)
					ahdrs.Rect = hrect
					If parent.ChildElements.Count > 0 Then
						' Removes a band-headers element sitting last in the list, so this one
						' does not appear twice.
						If TypeOf parent.ChildElements(parent.ChildElements.Count - 1) Is BandHeadersUIElement Then
							parent.ChildElements.RemoveAt(parent.ChildElements.Count - 1)
						End If
						If parent.ChildElements.Count > 0 Then
							Dim firstRect As Rectangle = parent.ChildElements(0).Rect
							Dim iOffset As Integer
							' Moves the rows so that the first child starts at the header's bottom
							' edge. With a header bottom of 20 and a first child top of 2, the
							' offset is -18 and every row moves 18 pixels down.
							iOffset = firstRect.Top - hrect.Bottom
							For j As Integer = 0 To parent.ChildElements.Count - 1
								If TypeOf parent.ChildElements(j) Is RowUIElement Then
									Dim rrect As Rectangle
									rrect = CType(parent.ChildElements(j), RowUIElement).Rect
									rrect.Y = rrect.Y - iOffset
									CType(parent.ChildElements(j), RowUIElement).Rect = rrect
								End If
							Next
						End If
					End If
					parent.ChildElements.Add(ahdrs)
				End If
			Finally
			End Try
		End Sub

		''' <summary>
		''' Unless cells are multi-line or the list shows check boxes, each row is set to
		''' miRowHeight, both on the grid row and on its element rectangle, before its children are
		''' built. Returning False lets the grid go on to create the children as usual.
		''' </summary>
		Public Function BeforeCreateChildElements(ByVal parent As UIElement) As Boolean Implements IUIElementCreationFilter.BeforeCreateChildElements
			If mlb.grd.DisplayLayout.Override.CellMultiLine <> DefaultableBoolean.True AndAlso Not mlb.mbCheckBox AndAlso TypeOf parent Is RowUIElement Then
				Dim newRect As Rectangle
				If parent.Rect.Height <> mlb.miRowHeight Then
					newRect = New Rectangle(parent.Rect.Left, parent.Rect.Top, parent.Rect.Width, mlb.miRowHeight)
					CType(parent, RowUIElement).Row.Height = mlb.miRowHeight
					parent.Rect = newRect
				End If
			End If
			Return False
		End Function

		Private Class GridHeaderUIElement
			Inherits HeaderUIElement

			''' <summary>
			''' Ties the header element to the column header it stands for, so the grid draws it and
			''' hit-tests it as that header.
			''' </summary>
			Friend Sub New(ByVal parent As UIElement, ByVal context As HeaderBase)
				MyBase.New(parent)
				Me.PrimaryContext = context
			End Sub
		End Class
	End Class

	Partial Private Class Single_Column_Header_At_Top_Creation_Filter
		Implements IUIElementCreationFilter
		Private grid As UltraGridBase = Nothing
		Private mbShowHeaders As Boolean = True
		Private mlb As MITAREXListBox = Nothing
		Private miFirstColumn As Integer = -1
		Private moPrevCreationFilter As IUIElementCreationFilter = Nothing
		Private mbProcessing As Boolean = False
		Private miLastColWidth As Integer = 0

		''' <summary>
		''' Stores the creation filter the grid has at construction time, before this filter is
		''' assigned to it.
		''' </summary>
		Friend Sub New(ByVal grid As UltraGridBase, ByVal bShowHeaders As Boolean, ByVal lb As MITAREXListBox)
			Me.grid = grid
			moPrevCreationFilter = Me.grid.CreationFilter
			mbShowHeaders = bShowHeaders
			mlb = lb
		End Sub

		Public Property ShowHeaders() As Boolean
			Get
				Return mbShowHeaders
			End Get
			Set(ByVal Value As Boolean)
				mbShowHeaders = Value
			End Set
		End Property

		''' <summary>
		''' The header height follows the grid font's line height.
		''' </summary>
		Friend Function GetHeadersHeight() As Integer
			Return grid.Font.Height
		End Function

		Private Sub AddBandHeaders(ByVal parent As BandHeadersUIElement)
			Dim acol As UltraGridColumn = parent.Band.GetFirstVisibleCol(grid.ActiveColScrollRegion, True)
			Dim bFirst As Boolean
			Dim iLeft As Integer
			Dim prect As Rectangle = parent.Rect
			iLeft = prect.X
			bFirst = True
			' When headers are hidden, nothing is added and the band's header element stays empty.
			If Not mbShowHeaders Then
				Exit Sub
			End If
			While acol IsNot Nothing
				Dim ahdr As HeaderUIElement = New GridHeaderUIElement(parent, acol.Header)
				Dim iWidth As Integer = acol.Extent
				If acol.GetRelatedVisibleColumn(VisibleRelation.Next) Is Nothing Then
					iWidth = prect.Width - iLeft + prect.X
				End If
				Dim hrect As Rectangle = New Rectangle(iLeft, prect.Y, iWidth, prect.Height)
				Dim iExtra As Integer = 0
				If bFirst Then
					hrect.Width = hrect.Width + iExtra
				End If
				bFirst = False
				ahdr.Rect = hrect
				iLeft = hrect.Right
				parent.ChildElements.Add(ahdr)
				acol = acol.GetRelatedVisibleColumn(VisibleRelation.Next)
			End While
		End Sub

		''' <summary>
		''' Returning True for sort indicators tells the grid that their children are already
		''' handled, so the grid creates none for them. All other elements are built normally.
		''' </summary>
		Public Function BeforeCreateChildElements(ByVal parent As UIElement) As Boolean Implements IUIElementCreationFilter.BeforeCreateChildElements
			If TypeOf parent Is SortIndicatorUIElement Then
				Return True
			End If
			Return False
		End Function

		Private Class GridHeaderUIElement
			Inherits HeaderUIElement

			Friend Sub New(ByVal parent As UIElement, ByVal context As HeaderBase)
				MyBase.New(parent)
				Me.PrimaryContext = context
			End Sub
		End Class
	End Class

End Class
#End Region
#End Region
