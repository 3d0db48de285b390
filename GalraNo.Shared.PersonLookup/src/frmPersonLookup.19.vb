' Handles list, keyboard and text events on the person lookup form and builds the field list for
' the document-type advanced search. Clicks on lstListing headers sort the rows and move the
' ascending/descending picture, with the current column kept in miSortCol, while a double-click
' runs SelectItem under a wait cursor. Events from lstSearch and lstUDSearch are passed straight
' to their search helper objects. Text changes in the criteria boxes call ValidateSearch and set
' mbTextValueChanged, and Enter in most boxes runs cmdFind_Click, with the phone and encounter
' boxes switching to fast-path mode first. GetDocTypeFields queries the selected document types,
' adds fixed fields, sorts them with SortArray and shows frmAdvancedSearch, keeping its results in
' form fields.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components

Partial Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    ' True while SelectItem runs (set and cleared around it below).
    Private g As Boolean

    ''' <summary>
    ''' Header and checkbox clicks on the result list. A column responds only when it already
    ''' carries a sort picture. Clicking the ascending column flips it to descending. Clicking any
    ''' other case clears the picture on miSortCol and sorts ascending.
    ''' </summary>
    Private Sub lstListing_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemClick

        ' With no rows there is nothing to sort or check.
        If mclstListing.ListCount = 0 Then
            Exit Sub
        End If
        ' Only the left button counts, and only in patient-sync search mode or for area type 6.
        If (meSearchMode = SearchMode.ngSearchPatientSync OrElse AreaType = 6) AndAlso Button = 1 Then
            Select Case ColNum
                Case 0
                    ' Area type 5 never passes the outer test unless the form is in patient-sync
                    ' mode, so toggling the check needs that mode.
                    If (AreaType = 5 And Button = 1) Then
                        mclstListing.Checked(Index) = Not mclstListing.Checked(Index)
                    End If
                ' Columns 10, 14 and 34 sort on the column to their right (11, 15, 35), while the
                ' picture stays on the clicked column. For example, clicking column 14 while it
                ' shows pSortAsc sorts column 15 descending.
                Case 10, 14, 34
                    With mclstListing
                        ' A column whose picture is Nothing is treated as not sortable and the
                        ' click is ignored.
                        If Not .ColumnPicture(ColNum) Is Nothing Then
                            If .ColumnPicture(ColNum).Equals(pSortAsc) Then 'sort descending
                                If ColNum <> 10 AndAlso ColNum <> 14 AndAlso ColNum <> 34 Then
                                    .SortDependents(-1, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.sortDescending)
                                Else
                                    If ColNum = 10 Then
                                        .SortDependents(-1, 11, GalraNo.Epm.Components.ListBox.ListBoxSort.sortDescending)
                                    ElseIf ColNum = 14 Then
                                        .SortDependents(-1, 15, GalraNo.Epm.Components.ListBox.ListBoxSort.sortDescending)
                                    Else
                                        .SortDependents(-1, 35, GalraNo.Epm.Components.ListBox.ListBoxSort.sortDescending)
                                    End If
                                End If
                                .ColumnPicture(ColNum) = pSortDesc
                            Else
                                ' Clears the arrow from the previous sort column before the new
                                ' ascending sort, so only one column shows an ascending arrow.
                                .ColumnPicture(miSortCol) = Nothing
                                If ColNum <> 10 AndAlso ColNum <> 14 AndAlso ColNum <> 34 Then
                                    .SortDependents(-1, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending)
                                Else
                                    If ColNum = 10 Then
                                        .SortDependents(-1, 11, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending)
                                    ElseIf ColNum = 14 Then
                                        .SortDependents(-1, 15, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending)
                                    Else
                                        .SortDependents(-1, 35, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending)
                                    End If
                                End If
                                .ColumnPicture(ColNum) = pSortAsc
                                ' Here miSortCol is updated only on the ascending path. In the
                                ' branches below it is updated after either direction.
                                miSortCol = ColNum
                            End If
                        End If
                    End With
                ' Column 19 sorts on column 43. Column 42 sorts on itself, passing False and the
                ' form caption as extra arguments to SortDependents.
                Case 19, 42
                    With mclstListing
                        If Not .ColumnPicture(ColNum) Is Nothing Then  'exists
                            If .ColumnPicture(ColNum).Equals(pSortAsc) Then 'sort descending
                                Select Case ColNum
                                    Case 19
                                        .SortDependents(-1, 43, GalraNo.Epm.Components.ListBox.ListBoxSort.sortDescending)
                                    Case 42
                                        .SortDependents(-1, 42, GalraNo.Epm.Components.ListBox.ListBoxSort.sortDescending, False, Me.Text)
                                End Select
                                .ColumnPicture(ColNum) = pSortDesc
                            Else
                                .ColumnPicture(miSortCol) = Nothing
                                Select Case ColNum
                                    Case 19
                                        .SortDependents(-1, 43, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending)
                                    Case 42
                                        .SortDependents(-1, 42, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending, False, Me.Text)
                                End Select
                                .ColumnPicture(ColNum) = pSortAsc
                            End If
                            miSortCol = ColNum
                        End If
                    End With
                Case Else
                    With mclstListing
                        ' Columns 1 to 3 never sort, and column 0 is handled above as the check
                        ' column.
                        If ColNum >= 4 Then
                            If Not .ColumnPicture(ColNum) Is Nothing Then 'exists
                                If .ColumnPicture(ColNum).Equals(pSortAsc) Then 'sort descending
                                    .SortDependents(-1, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.sortDescending)
                                    .ColumnPicture(ColNum) = pSortDesc
                                Else
                                    .ColumnPicture(miSortCol) = Nothing
                                    .SortDependents(-1, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending)
                                    .ColumnPicture(ColNum) = pSortAsc
                                End If
                                miSortCol = ColNum
                            End If
                        End If
                    End With
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Double-click on a row (area type 5) with the left button selects that item, unless a
    ''' selection or fast-path search is already running.
    ''' </summary>
    Private Sub lstListing_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemDblClick
        Dim lTextValue As String

        If AreaType <> 5 Then
            Exit Sub
        End If

        If Button = 1 Then
            ' In add-to-include mode, column 36 of the first selected row decides the path. When
            ' it is empty and Accept is enabled, the double-click acts as Accept and stops. When
            ' it is empty and Accept is disabled, nothing happens.
            If mbAdd2Incl Then
                lTextValue = lstListing.CellText(lstListing.ListSelection(0), 36)
                If cmdAccept.Enabled Then
                    If lTextValue = vbNullString Then
                        cmdAccept_Click(cmdAccept, New System.EventArgs())
                        Exit Sub
                    End If
                Else
                    If lTextValue = vbNullString Then
                        Exit Sub
                    End If
                End If
            End If
            ' g blocks a second SelectItem while one is in progress, and a running fast-path
            ' search also blocks it.
            If Not g And Not mbFastPathSearchInitiated Then
                ' The Refresh after setting the cursor repaints the form before the possibly long
                ' SelectItem call. The pair after it restores the normal cursor.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Me.Refresh()
                g = True
                SelectItem()
                g = False
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Me.Refresh()
            End If
        End If

    End Sub
    ''' <summary>
    ''' KeyCode is ByRef. Setting it to 0 for Enter hands a cleared key back to the list control,
    ''' and mbKeyDown records that Enter was pressed.
    ''' </summary>
    Private Sub lstListing_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstListing.KeyDownEvent

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            KeyCode = 0
            mbKeyDown = True
        Else
            mbKeyDown = False
        End If

    End Sub
    ''' <summary>
    ''' Any key release clears the Enter flag set in KeyDown.
    ''' </summary>
    Private Sub lstListing_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstListing.KeyUpEvent
        mbKeyDown = False

    End Sub
    ''' <summary>
    ''' Right-click: a negative HitTest means the header area, which shows the column menu and marks
    ''' column preferences as needing a save. A click on a row shows the row popup menu.
    ''' </summary>
    Private Sub lstListing_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstListing.MouseUp

        If Button = 2 Then 'right mouse button
            If lstListing.HitTest(x, y) < 0 Then  'if clicked in column header, display column header menu
                mclstListing.PopupHeaderMenu(x, y)
                mbColumnPreferencesDirty = True
            Else
                ShowPopupMenu()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Caret moves in the provider search list go to mcProviderSearch with a second argument of 0.
    ''' </summary>
    Private Sub lstSearch_CaretChange(ByVal Index As Integer) Handles lstSearch.CaretChange

        'Repeated below in this module.
        mcProviderSearch.ListBoxItemChange(Index, 0)

    End Sub
    Private Sub lstSearch_ColumnSize() Handles lstSearch.ColumnSize

        'Repeated below in this module.
        mcProviderSearch.ListBoxColumnSize()

    End Sub
    Private Sub lstSearch_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSearch.ItemClick

        'Repeated below in this module.
        mcProviderSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)

    End Sub
    Private Sub lstSearch_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearch.MouseMove

        'Repeated below in this module.
        mcProviderSearch.ListBoxMouseMove(Button, Shift, x, y)

    End Sub
    Private Sub lstSearch_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef y As Single) Handles lstSearch.MouseUp

        'Repeated below in this module.
        mcProviderSearch.ListBoxMouseUp(Button, Shift, X, y)

    End Sub
    ''' <summary>
    ''' The lstUDSearch handlers below forward every event unchanged to mcUDPersonSearch, matching
    ''' the lstSearch forwarding above.
    ''' </summary>
    Private Sub lstUDSearch_CaretChange(ByVal Index As Integer) Handles lstUDSearch.CaretChange

        mcUDPersonSearch.ListBoxItemChange(Index, 0)

    End Sub
    Private Sub lstUDSearch_ColumnSize() Handles lstUDSearch.ColumnSize

        mcUDPersonSearch.ListBoxColumnSize()

    End Sub
    Private Sub lstUDSearch_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstUDSearch.ItemClick

        mcUDPersonSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)

    End Sub
    Private Sub lstUDSearch_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstUDSearch.MouseMove

        mcUDPersonSearch.ListBoxMouseMove(Button, Shift, x, y)

    End Sub
    Private Sub lstUDSearch_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstUDSearch.MouseUp

        mcUDPersonSearch.ListBoxMouseUp(Button, Shift, x, y)

    End Sub
    ''' <summary>
    ''' CheckedChanged fires for the button being unchecked as well as the one being checked, so
    ''' only the newly checked option is processed. Its position in the optOrders array picks the
    ''' mode.
    ''' </summary>
    Private Sub optOrders_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optOrders.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = optOrders.GetIndex(eventSender)
            ProcessOrdersOption(Index)
        End If
    End Sub
    ''' <summary>
    ''' Sets up the order criteria controls for the chosen option. Each branch first clears the job
    ''' type selection and text. Index 0 disables order number and dates and hides job type. Index 1
    ''' enables all of them and shows job type and label 20. Index 2 or 3 enables order number and
    ''' dates but keeps job type hidden. Any other index changes nothing.
    ''' </summary>
    Private Sub ProcessOrdersOption(ByRef iIndex As Short)
        If iIndex = 0 Then 'excludes Orders
            cboJobType.ListIndex = -1
            cboJobType.Text = vbNullString
            cboJobType.Visible = False
            txtOrderNbr.Enabled = False
            txtOrderNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
            cboJobType.Enabled = False

            txtOrdStartDate.Enabled = False
            txtOrdStartDate.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
            txtOrdEndDate.Enabled = False
            txtOrdEndDate.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
            lblLabel(20).Visible = False
        ElseIf iIndex = 1 Then 'These are orders only
            cboJobType.ListIndex = -1
            cboJobType.Text = vbNullString
            cboJobType.Visible = True
            txtOrderNbr.Enabled = True
            txtOrderNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
            cboJobType.Enabled = True
            cboJobType.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
            cboJobType.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
            txtOrdStartDate.Enabled = True
            txtOrdStartDate.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
            txtOrdEndDate.Enabled = True
            txtOrdEndDate.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
            lblLabel(20).Visible = True
        ElseIf iIndex = 2 Or iIndex = 3 Then
            cboJobType.ListIndex = -1
            cboJobType.Text = vbNullString
            cboJobType.Visible = False
            txtOrderNbr.Enabled = True
            txtOrderNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
            txtOrdStartDate.Enabled = True
            txtOrdStartDate.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
            txtOrdEndDate.Enabled = True
            txtOrdEndDate.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
            lblLabel(20).Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Builds the list of searchable fields for the selected document types, then opens the
    ''' advanced search dialog. Each entry is "name, type, id, index type id" joined and ended by
    ''' tabs. The results go to msAdvancedFilterSQL, miHavingCount and gsOCRSearchString, and
    ''' mbAdvancedDirty is set from them.
    ''' </summary>
    Private Sub GetDocTypeFields()

        Dim iRet As Short
        Dim llRows As Integer
        Dim asDocTypeDetails(,) As String
        Dim asAdvFields() As String
        Dim lsDocList As String = String.Empty
        Dim ilRet As Short
        Dim lbOCR As Boolean
        Dim S As Short

        On Error GoTo HandleErr
        asDocTypeDetails = Nothing
        ' mlNumRows is a shared form field reused as the row count and as the base index for the
        ' fixed fields added later, so it is reset before any query.
        mlNumRows = 0
        msAdvancedFilterSQL = vbNullString

        ReDim asAdvFields(0)

        ' Collects the first tab-separated part of each selected item's ItemData as a quoted,
        ' comma-joined list. For example, two selected types A and B give "'A','B',", and the
        ' trailing comma is removed below.
        For S = 0 To cboDocType.ListCount - 1
            If cboDocType.ListItems(S).Selected = True Then
                lsDocList = lsDocList & "'" & gcMisc.StringParse(CStr(cboDocType.ItemData(S)), vbTab, 1) & "',"
            End If
        Next S

        If lsDocList <> vbNullString Then
            lsDocList = Mid(lsDocList, 1, Len(lsDocList) - 1)
        End If

        lbOCR = False

        ' With no document type selected, no query runs, mlNumRows stays 0, and the dialog gets
        ' only the fixed fields.
        If lsDocList <> vbNullString Then
            With mcTrans
                .Init()
                .Trans = "Select"

                .Columns = " distinct(df.doc_field_id),df.description,df.index_type_id, it.description, dm.ocr_ind"
                .Table = " doc_type_mstr dm inner join doc_type_field_xref dx on dx.doc_type_id=dm.doc_type_id" & " inner join doc_field_mstr df on df.doc_field_id=dx.doc_field_id" & " inner join index_type it on it.index_type_id=df.index_type_id"
                ' Excludes fields whose index type is 'K', and 'S' fields apart from the one
                ' listed index type id.
                .Where = " where dm.doc_type_id in (" & lsDocList & ") and it.index_type<>'K' and (it.index_type<>'S'"
                .Where = .Where & " or it.index_type_id='" & "3124AF79-18A6-452E-8372-9DC1B2BE1875" & "')"
                '                 3124af79-18a6-452e-8372-9dc1b2be1875  site is required for multi-facility
                .OrderBy = " order by df.description"
            End With
            ' asDocTypeDetails is indexed (column, row) with rows from 1. The columns follow the
            ' select list: 1 field id, 2 field name, 3 index type id, 4 type name, 5 OCR flag.
            ilRet = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asDocTypeDetails, miNumCols, mlNumRows))
            If mlNumRows > 0 Then
                ' Sized to mlNumRows + 1, so rows 1..mlNumRows fill positions 1..mlNumRows.
                ' Position 0 is never filled, and the fixed entries go after the last row.
                ReDim asAdvFields(mlNumRows + 1)
                For S = 1 To mlNumRows
                    If asDocTypeDetails(5, S) = "Y" Then lbOCR = True
                    ' Reorders the columns so the field name comes first, which is the key
                    ' SortArray sorts on.
                    asAdvFields(S) = (asDocTypeDetails(2, S) & vbTab & asDocTypeDetails(4, S) & vbTab & asDocTypeDetails(1, S) & vbTab & asDocTypeDetails(3, S) & vbTab)
                Next S
            End If

            ' A second pass reads the OCR flag for every non-deleted selected type without the
            ' index-type filter. A type can then enable OCR search even when none of its fields
            ' passed the first query.
            With mcTrans
                .Init()
                .Trans = "Select"

                .Columns = "dm.ocr_ind"
                .Table = " doc_type_mstr dm inner join doc_type_field_xref dx on dx.doc_type_id=dm.doc_type_id" & " inner join doc_field_mstr df on df.doc_field_id=dx.doc_field_id" & " inner join index_type it on it.index_type_id=df.index_type_id"
                .Where = " where dm.doc_type_id in (" & lsDocList & ") and dm.delete_ind<>'Y' "
                .OrderBy = " order by df.description"
            End With
            ' This reuses asDocTypeDetails. Column 1 is now ocr_ind, and llRows holds the count so
            ' mlNumRows keeps the field row count.
            ilRet = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asDocTypeDetails, miNumCols, llRows))

            If llRows > 0 Then
                For S = 1 To llRows
                    If asDocTypeDetails(1, S) = "Y" Then
                        lbOCR = True
                        Exit For
                    End If
                Next S
            End If
        End If

        If lbOCR = True Then
            ' Grows the array while keeping the rows already filled. For example, with mlNumRows =
            ' 3, UBound goes from 4 to 10 with OCR or to 8 without. Fixed entries fill 4..7 and
            ' the OCR entries 8..9, and the top slot stays unfilled.
            ReDim Preserve asAdvFields(UBound(asAdvFields) + 6)
            asAdvFields(mlNumRows + 5) = "OCR Search" & vbTab & "Text" & vbTab & "A4D41620-F503-47B8-84CA-FCC493F27BDE" & vbTab & "A4D41620-F503-47B8-84CA-FCC493F27BDE" & vbTab
            asAdvFields(mlNumRows + 6) = "OCR Search" & vbTab & "Text" & vbTab & "8BF4313D-8ED7-4E99-B30B-59F4A2B83722" & vbTab & "8BF4313D-8ED7-4E99-B30B-59F4A2B83722" & vbTab
        Else
            ReDim Preserve asAdvFields(UBound(asAdvFields) + 4)
        End If
        ' Four fixed fields are always offered, placed directly after the queried rows.
        asAdvFields(mlNumRows + 1) = "Scanned By" & vbTab & "Pick List" & vbTab & "75BDC735-BBF1-4FCA-8CF2-C98D263D790D" & vbTab & "75BDC735-BBF1-4FCA-8CF2-C98D263D790D" & vbTab
        asAdvFields(mlNumRows + 2) = "Scanned Date" & vbTab & "Date" & vbTab & "59EBA669-50B6-4C25-BE2A-C545D36C24F1" & vbTab & "59EBA669-50B6-4C25-BE2A-C545D36C24F1" & vbTab
        asAdvFields(mlNumRows + 3) = "Encounter Date" & vbTab & "Date" & vbTab & "FB803A80-B918-430E-B984-0B8EC65AB74A" & vbTab & "FB803A80-B918-430E-B984-0B8EC65AB74A" & vbTab
        asAdvFields(mlNumRows + 4) = "Filed By" & vbTab & "Pick List" & vbTab & "89CFF094-8410-4242-B8D2-93BA4DEE0310" & vbTab & "89CFF094-8410-4242-B8D2-93BA4DEE0310" & vbTab


        'sort the array by Field Name
        Call SortArray(asAdvFields)

        ' The dialog instance is kept and reused between calls and is only recreated after it has
        ' been disposed.
        If mfrmAdvancedSearch Is Nothing OrElse mfrmAdvancedSearch.IsDisposed Then
            mfrmAdvancedSearch = New frmAdvancedSearch
        End If
        With mfrmAdvancedSearch
            ' The dialog receives a copy of the field array, so the Erase at Proc_Exit does not
            ' affect it.
            .Fields = CType(VB6.CopyArray(asAdvFields), String())
            .Go()
            msAdvancedFilterSQL = .Results
            miHavingCount = .HavingCount
            gsOCRSearchString = .OCRSearchString
        End With

        ' Advanced criteria count as set when the dialog returned filter SQL or the custom chart
        ' XML option is on.
        If msAdvancedFilterSQL <> vbNullString Or gbUseCustomChartXML Then
            mbAdvancedDirty = True
        Else
            mbAdvancedDirty = False
        End If


Proc_Exit:

        Erase asAdvFields

        Exit Sub

' Any runtime error shows a message unless in silent mode, then goes through Proc_Exit. An error
' before the dialog step means the dialog is not shown and the advanced results are not updated.
HandleErr:
        If Not gcMisc.SilentMode Then
            gcMisc.MMErrorMsg(Err, TypeName(Me), "GetDocTypeFields")
        End If
        GoTo Proc_Exit
    End Sub
    ''' <summary>
    ''' Sorts the tab-delimited entries in place by their first field. After pass i, entries 0..i
    ''' are in order. For ["C","A","B"]: pass 1 swaps to A,C,B, and pass 2 swaps C and B to give
    ''' A,B,C. Counters are Short, so the array must stay under 32768 entries.
    ''' </summary>
    Private Sub SortArray(ByRef asTempArray() As String)

        Dim iCount As Short
        Dim jCount As Short
        Dim sTemp As String

        On Error GoTo HandleErr
        For iCount = LBound(asTempArray) To UBound(asTempArray)
            For jCount = 0 To iCount
                ' StrComp runs in the default comparison mode for the module. Only a strictly
                ' greater earlier entry is swapped, so equal names keep their relative order
                ' within a pass.
                If StrComp(gcMisc.StringParse(asTempArray(jCount), vbTab, 1), gcMisc.StringParse(asTempArray(iCount), vbTab, 1)) > 0 Then
                    sTemp = asTempArray(jCount)
                    asTempArray(jCount) = asTempArray(iCount)
                    asTempArray(iCount) = sTemp
                End If

            Next jCount
        Next iCount

Proc_Exit:
        sTemp = Nothing
        Exit Sub

HandleErr:
        If Not gcMisc.SilentMode Then
            gcMisc.MMErrorMsg(Err, TypeName(Me), "SortArray")
        End If
        GoTo Proc_Exit
    End Sub
    ''' <summary>
    ''' Validation runs only while the text is 0 or 1 characters long, so typing past the first
    ''' character does not call ValidateSearch again. The first letter is then capitalized and the
    ''' change flagged.
    ''' </summary>
    Private Sub txtAddress1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress1.TextChanged

        If Len(txtAddress1.Text) < 2 Then
            ValidateSearch()
        End If

        gcEventsSettings.CapitalizeFirstCharacter(txtAddress1)
        mbTextValueChanged = True

    End Sub
    Private Sub txtAddress1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAddress1.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter in the box runs the Find button handler directly. The key character is written
        ' back unchanged and is marked handled only if it is 0, which this handler never sets.
        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If


        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If


    End Sub
    ''' <summary>
    ''' Skipped while the form is loading, so filling controls during setup does not trigger
    ''' validation.
    ''' </summary>
    Private Sub txtApptDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtApptDate.Change
        If mbLoading Then Exit Sub
        ValidateSearch()
    End Sub
    Private Sub txtDOBSecure_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDOBSecure.Change
        If mbLoading Then Exit Sub
        ValidateSearch()
    End Sub
    Private Sub txtDOBSecure_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDOBSecure.KeyPress

    End Sub
    ''' <summary>
    ''' Like the other text boxes, revalidation happens only at lengths 0 or 1.
    ''' </summary>
    Private Sub txtDocNbr_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDocNbr.TextChanged
        If mbLoading Then Exit Sub
        If Len(txtDocNbr.Text) < 2 Then
            ValidateSearch()
        End If

    End Sub
    Private Sub txtDocNbr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDocNbr.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Validates only at lengths under 2, but marks the text as changed after every edit.
    ''' </summary>
    Private Sub txtEncounterNbr_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEncounterNbr.Change
        If mbLoading Then Exit Sub
        If Len(txtEncounterNbr.Text) < 2 Then
            ValidateSearch()
        End If
        mbTextValueChanged = True
    End Sub
    Private Sub txtEncounterNbr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEncounterNbr.KeyPress

        ' Enter (character 13) on a non-empty encounter number switches to fast-path mode and then
        ' searches. A fast-path search already under way makes further Enters do nothing.
        If (Asc(e.KeyChar) = 13) Then
            ' Item #32381: For Fast Path phone and case# search
            If mbFastPathSearchInitiated Then Exit Sub
            If txtEncounterNbr.Text <> vbNullString Then
                SetupFastPathMode()
                cmdFind_Click(cmdFind, New System.EventArgs())
            End If


        End If

    End Sub
    ''' <summary>
    ''' Date changes always revalidate, with no length threshold.
    ''' </summary>
    Private Sub txtBirthDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBirthDate.Change
        If mbLoading Then Exit Sub
        ValidateSearch()
        mbTextValueChanged = True
    End Sub
    Private Sub txtCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCity.TextChanged

        If mbLoading Then Exit Sub
        If Len(txtCity.Text) < 2 Then
            ValidateSearch()
        End If

        ' Same pattern as the address box, but the control is cast to Object before capitalizing.
        gcEventsSettings.CapitalizeFirstCharacter(CType(txtCity, Object))
        mbTextValueChanged = True

    End Sub
    Private Sub txtCity_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCity.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    Private Sub txtExternalID_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtExternalID.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub
    ''' <summary>
    ''' Changes to the external ID revalidate only near empty, and mbTextValueChanged is not set
    ''' here.
    ''' </summary>
    Private Sub txtExternalID_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExternalID.TextChanged

        If mbLoading Then Exit Sub
        If Len(txtExternalID.Text) < 2 Then
            ValidateSearch()
        End If

    End Sub
    Private Sub txtFirst_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFirst.TextChanged

        If mbLoading Then Exit Sub
        If Len(txtFirst.Text) < 2 Then
            ValidateSearch()
        End If

        gcEventsSettings.CapitalizeFirstCharacter(txtFirst)
        mbTextValueChanged = True

    End Sub
    Private Sub txtFirst_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFirst.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then

            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' The phone threshold is 4 trimmed characters rather than 2, so revalidation continues through
    ''' the first few digits.
    ''' </summary>
    Private Sub txtHomePhone_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHomePhone.TextChanged
        If mbLoading Then Exit Sub
        If Len(Trim(txtHomePhone.Text)) < 4 Then
            ValidateSearch()
        End If
        mbTextValueChanged = True
    End Sub
    ''' <summary>
    ''' Focus entry and exit hand the box to gcEventsSettings with the phone got-focus and
    ''' lost-focus actions, so both handlers act as a pair.
    ''' </summary>
    Private Sub txtHomePhone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHomePhone.Enter
        gcEventsSettings.UseObject(txtHomePhone, EventSettings.EventAction.ngEAGotFocusPhone)
    End Sub
    Private Sub txtHomePhone_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtHomePhone.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            ' Item #32381: For Fast Path phone and case# search
            ' if the txtHomePhone masked text box does not contain the mask text or mbFastPathSearchInitiated,
            '   set SearchMode to ngLimited. 
            If mbFastPathSearchInitiated Then Exit Sub
            ' Only a non-empty phone value starts the fast-path setup followed by a search.
            If txtHomePhone.Text <> vbNullString Then
                SetupFastPathMode()
                cmdFind_Click(cmdFind, New System.EventArgs())
            End If
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    Private Sub txtHomePhone_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHomePhone.Leave
        gcEventsSettings.UseObject(txtHomePhone, EventSettings.EventAction.ngEALostFocusPhone)
    End Sub
    ''' <summary>
    ''' Revalidates while the trimmed value is shorter than 2 characters, and skips this during
    ''' loading.
    ''' </summary>
    Private Sub txtL4DSSN_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If mbLoading Then Exit Sub
        If Len(Trim(txtL4DSSN.Text)) < 2 Then
            ValidateSearch()
        End If

    End Sub
    ''' <summary>
    ''' Enter runs the Find button handler without changing the key character.
    ''' </summary>
    Private Sub txtL4DSSN_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If System.Windows.Forms.Keys.Enter = Asc(e.KeyChar) Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

    End Sub
End Class
