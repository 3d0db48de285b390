' Fills a UI control with rows read through DBLoadArray, choosing the fill method by the control's
' upper-cased type name with "MITAREX" replaced by "NGEPMC". The rows land in a two-dimensional
' array indexed (column, row) from 1, and each branch copies them into its control type. Combo
' boxes are either refilled or have matching items selected, list boxes and the tree are either
' cleared or have rows inserted after the current item, and spreads are sized, given headers and
' widths, and filled cell by cell.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Utilities.Misc
Imports GalraNo.Shared.CopyFile
Imports GalraNo.Shared.Crypto
Imports GalraNo.Shared.Compression
Imports GalraNo.Data

Partial Public Class NGEPMCDBADO
	Implements INGEPMCDB

	Function DBLoadMulti(ByVal oCtrl As Object,
	 ByRef cTrans As MITAREXTransType,
	 ByRef iNumCols As Short,
	 ByRef lNumRows As Integer) As Short Implements INGEPMCDB.DBLoadMulti
		Dim iRow As Integer, iCol As Short
		Dim lRowHeaderIndex As Short
		Dim sUnitHolder(,) As String
		Dim sOut As String = String.Empty
		Dim bExpand As Boolean
		Dim iError As Short
		Dim sColFieldString As New VB6.FixedLengthString(256)
		Dim sCtrlName As String = String.Empty

		Dim sOutCol As String = String.Empty
		Dim iNode As Integer
		Dim i_Width As Short
		Dim iMaxWidthCol As Short
		Dim iNumBlankCols As Short
		Dim iWidth As Short

		ReDim sUnitHolder(1, 1)

		iError = 0

		' Folding the type name this way lets a MITAREX-named control match the same NGEPMC names
		' in the list and the Select Case below.
		sCtrlName = UCase(TypeName(oCtrl)).Replace("MITAREX", "NGEPMC")

		' now do the selected item in the grid.
		If InStr(1, "AXSSCOMBOBOXEX,SSCOMBOBOXEX,VASPREAD,NGEPMCSPREAD,LISTBOX,SFTTREE,NGEPMCLISTBOX,NGEPMCCOMBOEX", sCtrlName) >
		 0 Then
			cTrans.DBSys = 0 ' read here.

			'load the grid
			iError = DBLoadArray(cTrans, sUnitHolder, iNumCols, lNumRows, Nothing)
			' Not is bitwise on the Short result, so only -1 (True) gives 0 and lets loading go
			' on; a result of 0 gives Not 0 = -1 and returns at once.
			If Not iError Then
				DBLoadMulti = iError
				Exit Function
			End If

			Select Case sCtrlName
				Case "AXSSCOMBOBOXEX",
				 "SSCOMBOBOXEX",
				 "NGEPMCCOMBOEX"
					' With a KeyColumn of 0 the combo is rebuilt: column 1 becomes the item text
					' and columns 2 onward are tab-joined into the tag, so the row "A","B","C"
					' adds text "A" with tag "B<tab>C".
					If cTrans.KeyColumn = 0 Then
						oCtrl.Clear() ' empty control

						If cTrans.FormatCol(0) <> TransTypeFormat.mmFormatNoDeselect Then
							DBAddComboDeselect(oCtrl)
						End If
						oCtrl.BulkUpdate = True
						For iRow = 1 To lNumRows
							For iCol = 2 To iNumCols
								If iCol > 2 Then
									sOut = sOut & vbTab & Trim(sUnitHolder(iCol, iRow))
								Else
									sOut = Trim(sUnitHolder(iCol, iRow))
								End If
							Next iCol

							oCtrl.ListItems.Add(, , Trim(sUnitHolder(1, iRow)), , , , , , sOut)
						Next iRow

						oCtrl.BulkUpdate = False

					Else
						' With a nonzero KeyColumn the items are kept and only selected: an item
						' is selected when the tab-separated field KeyColumn of its tag equals
						' column 1 of any loaded row.
						oCtrl.BulkUpdate = True
						For iRow = 1 To lNumRows


							For iCol = 0 To oCtrl.ListItems.Count - 1
								If sUnitHolder(1, iRow) = String_parse(oCtrl.ListItems.Item(iCol).TagVariant, vbTab, cTrans.KeyColumn, cTrans.KeyColumn) Then
									oCtrl.ListItems.Item(iCol).Selected = True
								End If
							Next
						Next iRow

						oCtrl.BulkUpdate = False
					End If
				Case "LISTBOX",
				 "NGEPMCLISTBOX"
					Dim isNGLB As Boolean = sCtrlName.Equals("NGEPMCLISTBOX")

					' Integer division picks the ten-thousands digit of Special, so 12345 \ 10000
					' = 1 inserts rows after the current ListIndex, while 5000 \ 10000 = 0 clears
					' and appends.
					If cTrans.Special \ 10000 <> 1 Then
						oCtrl.Clear()
						bExpand = False
					Else
						lRowHeaderIndex = oCtrl.ListIndex
						bExpand = True
					End If
					If oCtrl.Columns < iNumCols Then
						oCtrl.Columns = iNumCols
					End If

					oCtrl.BulkUpdate = True
					For iRow = 1 To lNumRows
						sOutCol = String.Empty
						For iCol = 1 To iNumCols
							sOut = Trim(sUnitHolder(iCol, iRow))
							' Embedded tabs become spaces so that a value cannot split into extra
							' list columns.
							sOut = Replace(sOut, vbTab, " ")
							' BlankCol adds an empty field ahead of that column. With BlankCol 2
							' and values A, B the line is "A<tab><tab>B"; with BlankCol 1 it is
							' "<tab>A".
							If iCol = cTrans.BlankCol Then
								sOutCol = sOutCol & vbTab & String.Empty
							End If
							If iCol >= 2 Then
								sOutCol = sOutCol & vbTab & Trim(sOut)
							Else
								sOutCol = sOutCol & Trim(sOut)
							End If
						Next iCol
						If bExpand Then
							If isNGLB AndAlso oCtrl.multiband Then
								oCtrl.AddtreeItem(sOutCol, lRowHeaderIndex + iRow, 1)
							Else
								oCtrl.AddItem(sOutCol, lRowHeaderIndex + iRow)
							End If
						Else
							If isNGLB AndAlso oCtrl.multiband Then
								oCtrl.AddTreeItem(sOutCol, 0, 0)
							Else
								oCtrl.AddItem(sOutCol)
							End If

						End If
					Next iRow

					oCtrl.BulkUpdate = False

					'for some reason if dw or combo is empty you can
					'not do a listindex = 0,  If it is it throws an error.
					'It would probably be better to set the value = the first item
					'but this can fire off the validation event and this could
					'be bad (it would set the value to ""  which might be asked
					'by others.
					If lNumRows > 0 And Not bExpand Then oCtrl.ListIndex = 0

				Case "SFTTREE"
					If cTrans.Special \ 10000 <> 1 Then
						oCtrl.Clear()
						bExpand = False
					Else
						lRowHeaderIndex = oCtrl.ListIndex
						bExpand = True
					End If


					For iRow = 1 To lNumRows
						iNumBlankCols = 0
						For iCol = 1 To iNumCols
							If iCol = cTrans.BlankCol Then
								iNumBlankCols = 1
								If iCol = 1 Then
									iNode = oCtrl.AddItem(String.Empty)
								Else
									oCtrl.List(iNode, iCol - 1).Text = String.Empty
								End If

							End If
							sOut = Trim(sUnitHolder(iCol, iRow))
							' The sum equals 1 only for column 1 when no blank column was added,
							' so that column creates the node. After a blank column every later
							' value moves one position right; with BlankCol 3, column 3 goes to
							' sub-item 3 and sub-item 2 stays empty.
							If iCol + iNumBlankCols = 1 Then
								If bExpand Then
									iNode = CInt(oCtrl.InsertItem(lRowHeaderIndex + iRow, sOut))
								Else
									iNode = CInt(oCtrl.AddItem(sOut))
								End If
							Else
								oCtrl.List(iNode, iCol - 1 + iNumBlankCols).Text = sOut
							End If
						Next iCol
					Next iRow

					If lNumRows > 0 And Not bExpand Then
						oCtrl.Selected(0) = True
					End If

				Case "VASPREAD",
				 "NGEPMCSPREAD"

					With oCtrl
						' Redraw stays off until every cell is set, and the grid is resized to the
						' loaded column and row counts.
						.ReDraw = False
						.MAXCOLS = iNumCols
						.MAXROWS = lNumRows
						'Names
						If cTrans.ColNames <> String.Empty Then
							' FixedLengthString pads every assignment to 256 characters, which is
							' why each parsed header and width is RTrimmed.
							sColFieldString.Value = String.Empty
							.Row = 0
							For iCol = 1 To iNumCols
								sColFieldString.Value = String_parse(cTrans.ColNames, ",", iCol, iCol)
								.Col = iCol
								.Text = RTrim(sColFieldString.Value)
							Next iCol
						End If

						'widths
						If cTrans.ColWidths <> String.Empty Then
							sColFieldString.Value = String.Empty
							i_Width = 0
							iMaxWidthCol = 0
							iWidth = 1
							For iCol = 1 To iNumCols
								sColFieldString.Value = String_parse(cTrans.ColWidths, ",", iCol, iCol)
								.Col = iCol
								.ColWidth(iCol) = Val(RTrim(sColFieldString.Value))
								If .ColWidth(iCol) > 0 Then ' test for hidden column
									iMaxWidthCol = iMaxWidthCol + 1
									iWidth = iCol
								End If
								i_Width = i_Width + Val(RTrim(sColFieldString.Value))
							Next iCol
						End If

						For iCol = 1 To iNumCols
							.Col = iCol

							' Color-cell columns show no text; the stored value is applied as the
							' cell's background color instead.
							If cTrans.FormatCol(iCol) = TransTypeFormat.mmFormatColorCell Then
								For iRow = 1 To lNumRows
									.Row = iRow
									.Text = String.Empty
									.BackColor = RTrim(sUnitHolder(iCol, iRow))
								Next iRow
							Else
								For iRow = 1 To lNumRows
									.Row = iRow
									.Text = RTrim(sUnitHolder(iCol, iRow))
								Next iRow
							End If
						Next iCol

						.ReDraw = True
					End With
			End Select
		End If

		' The caller gets the DBLoadArray result, or 0 when the control type was not recognized.
		DBLoadMulti = iError
	End Function
End Class
