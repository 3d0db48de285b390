' Fills a combo box, list box, tree or spreadsheet control with rows that DBLoadArray returns from
' an ODBC query described by cTrans. The control's type name picks both whether the call goes
' ahead and how rows are written. DBLoadArray fills vKeyArray as (column, row), both counted from
' 1. Column 1 serves as the item text or key, and later columns become tab-joined extras, tree
' sub-columns or spreadsheet cells.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Utilities
Partial Public Class NGEPMCDBODBCAPI
	Implements INGEPMCDB

	'%%%
	'%%% Procedure: DBLoadMulti
	'%%% Description:
	'%%%
	'%%%   Loads the rows of a query and displays the results in a control
	'%%%
	'%%%   The query is built from the TransType structure and its rows are loaded into a local array,
	'%%%   which is then written into the control
	'%%%
	'%%%      oCtrl           Control to fill data into
	'%%%                      May be combo boxes, list boxes, trees or spreadsheets
	'%%%      cTrans          Specifies load structure.  Please see database-specific doc
	'%%%      iNumCols        Reports back number of selected columns (Does not include key / index columns).
	'%%%      lNumRows        Reports back the number of rows retrieved by the SQL load
	'%%%
	Public Function DBLoadMulti(ByVal oCtrl As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short Implements INGEPMCDB.DBLoadMulti

		Dim rstat As Short
		Dim sDBaseVal As New Compatibility.VB6.FixedLengthString(256)
		Dim sTempStr As String
		Dim sKeyTemp As String
		Dim sControlType As String = String.Empty
		Dim vKeyArray(,) As String
		Dim iTotColWidth As Short
		Dim iLastCol As Short
		Dim iNumDataCols As Short
		Dim iCols, iNumSelected As Short
		Dim iRows As Integer
		Dim idxToTreeRoot As Short
		Dim bMadeTreeElem As Boolean
		Dim i As Integer
		Dim bMadeEntry As Boolean
		Dim bDoCheckBoxes As Boolean

		sTempStr = String.Empty
		sKeyTemp = String.Empty
		ReDim vKeyArray(1, 1)

		'Determine the Control Type

		sControlType = UCase(TypeName(oCtrl))
		'  Check to see if we are using the version of the product supporting this call.

		If InStr(1, "AXSSCOMBOBOXEX,SSCOMBOBOXEX,VASPREAD,NGEPMCSPREAD,LISTBOX,SFTTREE,NGEPMCLISTBOX,NGEPMCCOMBOEX", sControlType) = 0 Then
			DBLoadMulti = 0
			Exit Function
		End If
		cTrans.DBSys = DBSystem.DB_ODBC

		' vKeyArray is resized inside DBLoadArray, and iNumCols and lNumRows come back from it to
		' bound every loop below.
		rstat = DBLoadArray(cTrans, vKeyArray, iNumCols, lNumRows)

		' rstat is a Short and Not is bitwise here, so only rstat = -1 (True) gives zero and lets
		' the fill go on; any other status is returned as it is.
		If Not rstat Then
			DBLoadMulti = rstat
			Exit Function
		End If


		Select Case sControlType
			Case "AXSSCOMBOBOXEX", "SSCOMBOBOXEX", "NGEPMCCOMBOEX"       ' works even if the case is not true

				' KeyColumn 0 rebuilds the list; any other value only marks existing items as
				' selected, without clearing.
				If CShort(cTrans.KeyColumn) = 0 Then

					oCtrl.Clear()
					If cTrans.FormatCol(0) <> TransTypeFormat.mmFormatNoDeselect Then
						Call DBAddComboDeselect(oCtrl)
					End If
					For iRows = 1 To lNumRows
						For iCols = 2 To iNumCols
							If iCols > 2 Then
								sTempStr = sTempStr & vbTab & Trim(vKeyArray(iCols, iRows))
							Else
								sTempStr = Trim(vKeyArray(iCols, iRows))
							End If
						Next iCols

						' Column 1 becomes the visible text and the tab-joined columns 2 and up go
						' into the tag, which the selection branch below parses by KeyColumn.
						oCtrl.ListItems.Add(, , Trim(vKeyArray(1, iRows)), , , , , , sTempStr)
					Next iRows
				Else
					For iRows = 1 To lNumRows

						For iCols = 0 To oCtrl.ListItems.Count - 1
							' An item is selected when field KeyColumn of its tab-separated tag
							' equals a row's column 1; earlier selections are kept.
							If vKeyArray(1, iRows) = modODBC.String_parse(CStr(oCtrl.ListItems.Item(iCols).TagVariant), vbTab, CShort(cTrans.KeyColumn), CShort(cTrans.KeyColumn)) Then
								oCtrl.ListItems.Item(iCols).Selected = True
							End If

						Next iCols
					Next iRows
				End If


			Case "LISTBOX", "NGEPMCLISTBOX"
				bDoCheckBoxes = sControlType.Equals("NGEPMCLISTBOX")
				' Special \ 10000 = 1 (for example Special 10005) means insert after the current
				' ListIndex instead of clearing; Special 5 gives 0 and rebuilds.
				If (cTrans.Special \ 10000) <> 1 Then
					oCtrl.Clear()
					bMadeEntry = False
				Else
					idxToTreeRoot = CShort(oCtrl.ListIndex)
					bMadeEntry = True
				End If

				If oCtrl.Columns < iNumCols Then
					oCtrl.Columns = iNumCols
				End If

				For iRows = 1 To lNumRows

					For iCols = 1 To iNumCols

						sTempStr = Trim(vKeyArray(iCols, iRows))
						' Tabs inside a value become spaces, so they cannot shift the
						' tab-delimited columns.
						sTempStr = Replace(sTempStr, vbTab, " ")

						If iCols >= 2 Then
							sKeyTemp = sKeyTemp & vbTab & Trim(sTempStr)
						Else
							sKeyTemp = Trim(sTempStr)
						End If
					Next iCols

					If bMadeEntry Then
						If bDoCheckBoxes AndAlso oCtrl.multiband Then
							' Rows go in at ListIndex + row number, so they follow the selected
							' item in query order.
							oCtrl.AddTreeItem(sKeyTemp, idxToTreeRoot + iRows, 1)
						Else
							oCtrl.AddItem(sKeyTemp, idxToTreeRoot + iRows)
						End If
					Else
						If bDoCheckBoxes AndAlso oCtrl.multiband Then
							oCtrl.AddTreeItem(sKeyTemp, 0, 0)
						Else
							oCtrl.AddItem(sKeyTemp)
						End If
					End If
				Next iRows
				' Only a rebuilt, non-empty list gets its first entry selected, so an insert keeps
				' the caller's selection.
				If (lNumRows > 0) And Not (bMadeEntry) Then
					oCtrl.ListIndex = 0
				End If

			Case "SFTTREE"
				If (cTrans.Special \ 10000) <> 1 Then
					oCtrl.Clear()
					bMadeTreeElem = False
				Else
					idxToTreeRoot = CShort(oCtrl.ListIndex)
					bMadeTreeElem = True
				End If
				For iRows = 1 To lNumRows

					iLastCol = 0

					For iCols = 1 To iNumCols
						' Reaching BlankCol sets iLastCol to 1, which shifts this and later
						' columns right by one and leaves an empty cell. With BlankCol 2 and three
						' columns: column 1 adds the item, column 2 goes to List(i,2) and column 3
						' to List(i,3), while List(i,1) stays blank.
						If iCols = cTrans.BlankCol Then
							iLastCol = 1
							If iCols = 1 Then
								' With BlankCol 1 an empty item is created first, so iCols +
								' iLastCol = 2 and column 1's value lands in List(i,1).
								i = oCtrl.AddItem(String.Empty)
							Else
								oCtrl.List(i, iCols - 1).Text = String.Empty
							End If
						End If

						sTempStr = Trim(vKeyArray(iCols, iRows))

						If (iCols + iLastCol) = 1 Then
							If bMadeTreeElem Then
								i = oCtrl.InsertItem(idxToTreeRoot + iRows, sTempStr)
							Else
								i = oCtrl.AddItem(sTempStr)
							End If
						Else
							oCtrl.List(i, iCols - 1 + iLastCol).Text = sTempStr
						End If

					Next iCols
				Next iRows

				If (lNumRows > 0) And Not (bMadeTreeElem) Then
					oCtrl.Selected(0) = True
				End If

			Case "VASPREAD", "NGEPMCSPREAD"
				With oCtrl
					' Redraw stays off while the grid is sized and filled, and comes back on at
					' the end.
					.ReDraw = False
					.MAXCOLS = iNumCols
					.MAXROWS = lNumRows

					If Not cTrans.ColNames = String.Empty Then
						sDBaseVal.Value = String.Empty
						' Row 0 is the header row; each comma field of ColNames names the column
						' with the same index.
						.Row = 0

						For iCols = 1 To iNumCols
							sDBaseVal.Value = modODBC.String_parse(cTrans.ColNames, ",", iCols, iCols)
							.Col = iCols
							.Text = RTrim(sDBaseVal.Value)
						Next iCols
					End If

					If Not cTrans.ColWidths = String.Empty Then
						sDBaseVal.Value = String.Empty
						iTotColWidth = 0
						iNumSelected = 0
						iNumDataCols = 1
						For iCols = 1 To iNumCols
							sDBaseVal.Value = modODBC.String_parse(cTrans.ColWidths, ",", iCols, iCols)
							.Col = iCols
							.ColWidth(iCols) = Val(RTrim(sDBaseVal.Value))
							If .ColWidth(iCols) > 0 Then
								iNumSelected = iNumSelected + 1
								iNumDataCols = iCols
							End If
							iTotColWidth = iTotColWidth + Val(RTrim(sDBaseVal.Value))
						Next iCols
					End If

					For iCols = 1 To iNumCols
						.Col = iCols
						' For colour-cell columns the cell text is cleared and the query value is
						' used as the cell's background colour.
						If cTrans.FormatCol(iCols) = TransTypeFormat.mmFormatColorCell Then
							For iRows = 1 To lNumRows
								.Row = iRows
								.Text = String.Empty
								.BackColor = RTrim(vKeyArray(iCols, iRows))
							Next iRows
						Else
							For iRows = 1 To lNumRows
								.Row = iRows
								.Text = RTrim(vKeyArray(iCols, iRows))
							Next iRows
						End If
					Next iCols
					.ReDraw = True
				End With
		End Select
		DBLoadMulti = rstat
	End Function
End Class
