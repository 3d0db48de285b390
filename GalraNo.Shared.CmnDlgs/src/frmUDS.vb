' Lets the user search one lookup list, chosen by MasterListType, pick items into a second list,
' and get the picks back as an XML string through RetXML. MasterListType drives every query:
' SelectSQL picks the base query and a row-count query, GetDynamicFilter builds a LIKE filter from
' txtName plus a scope clause, and GetSQLOrder adds the ORDER BY. FetchData runs these queries and
' appends rows to either list view, tagging each item with an ID string. On load, SQL taken from
' the incoming msXmlBuff refills the selected list. On closing, unless mbCancel is set,
' CreateUDSXML rebuilds msXmlBuff from the selected items, so MasterListType and PracticeID must
' be set before the dialog searches.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GalraNo.Data
Imports GalraNo.Core

Friend Class frmUDS
    Inherits frmCmnDlgs
    ''' <summary>
    ''' Set by SetLockFlag while a bulk move runs, together with disabling the form. The Load
    ''' handler returns early after SetTabOrder while it is set.
    ''' </summary>
    Private mbLockFlag As Boolean
    ''' <summary>
    ''' Filter of the most recent search, empty when the user searched with no criteria.
    ''' MoveAllToSelLst reuses it so that "add all" re-queries exactly the rows the search produced.
    ''' </summary>
    Private msLastUsrSrchFilter As String = String.Empty
    ''' <summary>
    ''' Selects the source list. "sliding_fee_id", "dea_id", "patient_pov_id", "patient_status_id",
    ''' "sex" and "zip" each have their own query. Any other value is read from mstr_lists, filtered
    ''' by mstr_list_type equal to this string.
    ''' </summary>
    Private m_mstr_list_type As String = String.Empty
    Private m_patient_Status_mstr As String = String.Empty
    ''' <summary>
    ''' Concatenated unquoted inside "practice_id in (...)" for the patient_status_id, sex and zip
    ''' queries.
    ''' </summary>
    Private m_PracticeID As String = String.Empty
    Private mSelMode As NGSearchDialogs.SELECTION_MODE

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Holds whatever FormClosing left in msXmlBuff. OK with an empty selection blanks it.
    ''' </summary>
    Public ReadOnly Property RetXML() As String
        Get
            Return msXmlBuff
        End Get
    End Property

    ' Remove All to Selected Items List
    Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
        ' Clears only the selected list; the search results stay as they are.
        lvwSelItems.Items.Clear()
        UpdateSelItemsCount()
    End Sub

    ' Add All Items to Selected Items List
    Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
        Dim iAllCount As Integer
        Dim iSelCount As Short
        Dim bCheckExisting As Boolean

        iAllCount = lvwItems.Items.Count
        If iAllCount = 0 Then
            Return
        End If

        iSelCount = lvwSelItems.Items.Count
        ' The check gets the number of found rows and the current selection count; a True result
        ' aborts the whole move.
        If SrchDlgsAux.ExceedsSelectionLimit(iAllCount, iSelCount) Then
            Return
        End If

        SetLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Duplicate checking is only needed when the selected list already has items, which saves
        ' a lookup per row on an empty list.
        bCheckExisting = iSelCount > 0
        ' Rows are fetched again from the database with the last filter rather than copied from
        ' lvwItems.
        MoveAllToSelLst(bCheckExisting)
        ReleaseLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ' Cancel
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ' Removes Selected From Selected Items List
    Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
        Dim iItem As Short
        With lvwSelItems
            ' Removes the focused item and moves focus to the one before it: removing index 3
            ' focuses index 2, while removing index 0 leaves no focused item.
            If Not .FocusedItem Is Nothing Then
                iItem = .FocusedItem.Index
                .Items.RemoveAt(iItem)
                iItem = iItem - 1
                If iItem >= 0 Then
                    .FocusedItem = .Items.Item(iItem)
                    .FocusedItem.EnsureVisible()
                End If
            End If
            If .Enabled Then
                .Focus()
            End If
        End With
        RemoveItems(lvwSelItems)
        UpdateSelItemsCount()
    End Sub

    ' OK
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' An empty selection blanks msXmlBuff and leaves mbCancel untouched. Otherwise mbCancel is
        ' cleared so that FormClosing builds the XML.
        If lvwSelItems.Items.Count = 0 Then
            msXmlBuff = ""
        Else
            mbCancel = False
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' With no selected items msXmlBuff keeps its current value.
    ''' </summary>
    Private Sub ReturnData()
        If lvwSelItems.Items.Count > 0 Then
            CreateUDSXML()
        End If
    End Sub

    ' Search
    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        OnUserSearch()
    End Sub

    Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
        Dim nAllItemsCount As Short
        Dim nSelCount As Short
        Dim lItem As System.Windows.Forms.ListViewItem
        Dim iListViewItemIndex As Integer
        Dim lSelItem As System.Windows.Forms.ListViewItem

        ' The limit is checked as if exactly one item were being added, whatever the number of
        ' selected rows.
        nAllItemsCount = 1
        nSelCount = lvwSelItems.Items.Count
        If SrchDlgsAux.ExceedsSelectionLimit(nAllItemsCount, nSelCount) Then
            Return
        End If

        ' The form is locked before the empty checks, so each early return below must release it.
        SetLockFlag()
        ' Empty items:
        If lvwItems.Items.Count = 0 Then
            ReleaseLockFlag()
            Return
        End If
        ' With nothing selected, the first row is used; otherwise the focused row is used.
        If lvwItems.SelectedItems.Count = 0 Then
            lItem = lvwItems.Items(0)
        Else
            lItem = lvwItems.FocusedItem
        End If

        If lItem Is Nothing Then
            ReleaseLockFlag()
            Return
        End If

        ' Otherwise:
        iListViewItemIndex = lItem.Index
        ' Single-item path: the text and Tag are copied unless the text is already listed, then
        ' the selection advances one row so repeated presses walk down the list. With 10 rows and
        ' row 4 added, row 5 becomes focused and selected; the last row stays put.
        If lvwItems.SelectedItems.Count < 2 Then
            If SrchDlgsAux.FindLstItem(lvwSelItems, lItem.Text) = -1 Then
                lSelItem = lvwSelItems.Items.Add(lItem.Text, 0)
                lSelItem.Tag = lItem.Tag
            End If
            If iListViewItemIndex < lvwItems.Items.Count - 1 Then
                lvwItems.FocusedItem = lvwItems.Items(iListViewItemIndex + 1)
                lvwItems.Items(iListViewItemIndex).Selected = False
                lvwItems.Items(iListViewItemIndex + 1).Selected = True
                lvwItems.FocusedItem.EnsureVisible()
            End If
        Else
            ' Two or more selected rows are handed to MoveSelectedItems.
            MoveSelectedItems(lvwItems, lvwSelItems)
        End If

        UpdateSelItemsCount()
        ReleaseLockFlag()

        lvwItems.Focus()
    End Sub

    Private Sub frmUDS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sTmpSQL As String
        Dim sErr As String
        Dim bCheckExisting As Boolean

        ' Runs before the lock check, so tab order is set on every load.
        SetTabOrder()
        If mbLockFlag Then
            Return
        End If

        ' An earlier result's SQL is recovered from the incoming XML. Its rows are loaded straight
        ' into the selected list with duplicate checking, and the custom error text is shown if
        ' the load fails.
        sTmpSQL = SrchDlgsAux.ExtractSQLFromXML(msXmlBuff, False)
        If Len(sTmpSQL) > 0 Then
            sErr = "Unable to load previous search result!"
            bCheckExisting = True
            FetchData(sTmpSQL, lvwSelItems, "", bCheckExisting, sErr)
        End If
        UpdateSelItemsCount()

        ' Neither list starts with a focused item, and the selected list hides its selection when
        ' it loses focus.
        lvwItems.FocusedItem = Nothing
        lvwSelItems.FocusedItem = Nothing
        lvwSelItems.HideSelection = True

        CenterForm(Me)

        ' With Cancel hidden, OK takes over Cancel's horizontal position.
        If mbHideCancelBtn Then
            cmdCancel.Visible = False
            cmdOK.Left = cmdCancel.Left
        End If
    End Sub

    ''' <summary>
    ''' Runs an optional count query and then the main query, appending one item per row to pLst.
    ''' Each row needs a "data" column for the text and an ID column matching the list type. The
    ''' result is set to True after Cleanup, which is reached on success, on error and on user
    ''' cancel alike.
    ''' </summary>
    Private Function FetchData(ByRef sSQL As String, _
                               ByRef pLst As System.Windows.Forms.ListView, _
                               Optional ByRef sCountSQL As String = "", _
                               Optional ByRef bCheckExisting As Boolean = False, _
                               Optional ByRef sErrMsg As String = "") As Boolean
        Dim sTxt As String, sData As String
        Dim LItem As System.Windows.Forms.ListViewItem
        Dim sCustMsg As String, eBtnType As Microsoft.VisualBasic.MsgBoxStyle
        Dim eOldCursor As System.Windows.Forms.Cursor
        Dim lTotalRowsCount As Integer
        Dim bCancelFlag As Boolean

        Dim sHdr As String
        Dim sFldName2 As String
        Dim sFieldVal2 As String
        Dim sFldName3 As String
        Dim sFldVal3 As String
        Dim sFldName4 As String
        Dim sFldVal4 As String

        eOldCursor = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        On Error GoTo OnError

        ' The count query runs only when sCountSQL is given; rowsCount is read from the last row
        ' returned. Above 10000 rows the user is asked, for example "There are 12500 results", and
        ' answering No jumps to Cleanup without running the main query.
        If Len(sCountSQL) > 0 Then
            Dim oRow As GalraNo.Data.SmartDataReader
            CreateDBCient(msDSN)
            oRow = New GalraNo.Data.SmartDataReader(sCountSQL, mcDBClient)
            Using oRow
                Do While oRow.Read
                    lTotalRowsCount = CType(oRow("rowsCount").GetString(), Integer)
                Loop
                oRow.Dispose()
            End Using
            If lTotalRowsCount > 10000 Then
                sCustMsg = "There are " & lTotalRowsCount & " results for specified search criteria." & vbCrLf & "Loading may take a long time." & vbCrLf & "Would you like to continue?"
                sHdr = "Search criteria"
                If MsgBox(sCustMsg, vbYesNo + vbQuestion, sHdr) = MsgBoxResult.No Then
                    bCancelFlag = True
                    GoTo Cleanup
                End If
            End If
        End If
        Dim iListCount As Integer = 0
        CreateDBCient(msDSN)
        Dim oDRow As GalraNo.Data.SmartDataReader
        oDRow = New GalraNo.Data.SmartDataReader(sSQL, mcDBClient)
        Using oDRow
            Do While oDRow.Read
                iListCount += 1
                ' Every 10000 rows the message queue is pumped so the window keeps repainting, and
                ' the wait cursor is set again.
                If iListCount Mod 10000 = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    Me.Cursor = Cursors.WaitCursor
                End If
                ' Rows with empty display text are skipped. With bCheckExisting, rows whose text
                ' is already in pLst are skipped, so duplicates are judged by text, not by ID.
                sTxt = oDRow("data").ToString()
                If Len(sTxt) = 0 Then
                    Continue Do
                End If
                If bCheckExisting Then
                    If SrchDlgsAux.FindLstItem(pLst, sTxt) <> -1 Then
                        Continue Do
                    End If
                End If

                ' Each branch passes the list type's ID column name and value as the first two
                ' arguments to CreateItemData, with empty strings in the other four slots. The
                ' order of the empty arguments differs between branches but has no effect.
                If m_mstr_list_type = "sliding_fee_id" Then
                    sFldName4 = "sliding_fee_id"
                    sFldVal4 = oDRow("sliding_fee_id").ToString()
                    sFldName3 = ""
                    sFldVal3 = ""
                    sFldName2 = ""
                    sFieldVal2 = ""
                    sData = SrchDlgsAux.CreateItemData(sFldName4, sFldVal4, sFldName3, sFldVal3, sFldName2, sFieldVal2)
                ElseIf m_mstr_list_type = "dea_id" Then
                    sFldName2 = "dea_id"
                    sFieldVal2 = oDRow("dea_id").ToString()
                    sFldVal3 = ""
                    sFldName3 = ""
                    sFldName4 = ""
                    sFldVal4 = ""
                    sData = SrchDlgsAux.CreateItemData(sFldName2, sFieldVal2, sFldVal3, sFldName3, sFldName4, sFldVal4)
                ElseIf m_mstr_list_type = "patient_pov_id" Then
                    sFldName2 = "patient_pov_id"
                    sFieldVal2 = oDRow("patient_pov_id").ToString()
                    sFldVal3 = ""
                    sFldName3 = ""
                    sFldName4 = ""
                    sFldVal4 = ""
                    sData = SrchDlgsAux.CreateItemData(sFldName2, sFieldVal2, sFldVal3, sFldName3, sFldName4, sFldVal4)
                ElseIf m_mstr_list_type = "patient_status_id" Then
                    sFldName2 = "patient_status_id"
                    sFieldVal2 = oDRow("patient_status_id").ToString()
                    sFldVal3 = ""
                    sFldName3 = ""
                    sFldName4 = ""
                    sFldVal4 = ""
                    sData = SrchDlgsAux.CreateItemData(sFldName2, sFieldVal2, sFldVal3, sFldName3, sFldName4, sFldVal4)
                ElseIf m_mstr_list_type = "sex" Then
                    sFldName2 = "sex"
                    sFieldVal2 = oDRow("sex").ToString()
                    sFldVal3 = ""
                    sFldName3 = ""
                    sFldName4 = ""
                    sFldVal4 = ""
                    sData = SrchDlgsAux.CreateItemData(sFldName2, sFieldVal2, sFldVal3, sFldName3, sFldName4, sFldVal4)
                ElseIf m_mstr_list_type = "zip" Then
                    sFldName2 = "zip"
                    sFieldVal2 = oDRow("zip").ToString()
                    sFldVal3 = ""
                    sFldName3 = ""
                    sFldName4 = ""
                    sFldVal4 = ""
                    sData = SrchDlgsAux.CreateItemData(sFldName2, sFieldVal2, sFldVal3, sFldName3, sFldName4, sFldVal4)
                Else
                    sFldName2 = "mstr_list_item_id"
                    sFieldVal2 = oDRow("mstr_list_item_id").ToString()
                    sFldVal3 = ""
                    sFldName3 = ""
                    sFldName4 = ""
                    sFldVal4 = ""
                    sData = SrchDlgsAux.CreateItemData(sFldName2, sFieldVal2, sFldVal3, sFldName3, sFldName4, sFldVal4)
                End If

                LItem = pLst.Items.Add(sTxt, 0)
                LItem.Tag = sData
            Loop
        End Using

        GoTo Cleanup

' With a caller-supplied message the box is informational and prefixed by that message; without
' one it is critical. Either way execution falls into Cleanup.
OnError:
        If Len(sErrMsg) > 0 Then
            sCustMsg = sErrMsg & vbCrLf & "Error #" & Err.Number & " - " & Err.Description
            eBtnType = vbInformation
        Else
            sCustMsg = "Error #" & Err.Number & " - " & Err.Description
            eBtnType = vbCritical
        End If
        MsgBox(sCustMsg, eBtnType, "FetchData")
' Restores the cursor saved on entry, including after an error.
Cleanup:
        Me.Cursor = eOldCursor
        FetchData = True

    End Function

    Private Function OnUserSearch() As Boolean
        Dim sCountSQL As String = String.Empty

        Dim sOrderBy As String = GetSQLOrder()
        Dim sFiltr As String = GetDynamicFilter()
        ' Saved before the query is built, so "add all" repeats this search even if it finds
        ' nothing.
        msLastUsrSrchFilter = sFiltr
        Dim sSQL As String = SelectSQL(sCountSQL)
        ' For sex and zip the count query wraps the count in a derived table that exposes only
        ' rowsCount. The filter columns are not available there, so those counts stay unfiltered.
        If Len(sFiltr) > 0 Then
            concat3(sSQL, "WHERE ", sFiltr)
            If Not ((m_mstr_list_type = "sex") Or (m_mstr_list_type = "zip")) Then
                concat3(sCountSQL, "WHERE ", sFiltr)
            End If
        End If
        concat(sSQL, sOrderBy)

        ' Results replace the previous list, and duplicate-by-text checking also drops repeated
        ' texts within one result.
        lvwItems.Items.Clear()
        OnUserSearch = FetchData(sSQL, lvwItems, sCountSQL, True)
        ' Selecting the first row copies its text into txtName through ItemSelectionChanged.
        If lvwItems.Items.Count > 0 Then
            lvwItems.FocusedItem = lvwItems.Items(0)
            lvwItems.Items(0).Selected = True
        End If

        If lvwItems.Enabled Then
            lvwItems.Focus()
            ' FocusedItem is Nothing when the search found nothing, which lvwItems_ItemClick
            ' ignores.
            lvwItems_ItemClick(lvwItems.FocusedItem)
        End If

    End Function


    ''' <summary>
    ''' Each branch orders by the column that SelectSQL returns as the display text for the same
    ''' list type.
    ''' </summary>
    Private Function GetSQLOrder() As String
        If m_mstr_list_type = "sliding_fee_id" Then
            GetSQLOrder = " ORDER BY sliding_fee_sched_mstr.description "
        ElseIf m_mstr_list_type = "patient_pov_id" Then
            GetSQLOrder = " ORDER BY patient_pov_cat "
        ElseIf m_mstr_list_type = "dea_id" Then
            GetSQLOrder = " ORDER BY dea_classes.description "
        ElseIf m_mstr_list_type = "patient_status_id" Then
            GetSQLOrder = " ORDER BY patient_status_mstr.description  "
        ElseIf m_mstr_list_type = "sex" Then
            GetSQLOrder = " ORDER BY sextable.sex "
        ElseIf m_mstr_list_type = "zip" Then
            GetSQLOrder = " ORDER BY ziptable.zip "
        Else
            GetSQLOrder = " ORDER BY mstr_list_item_desc "
        End If
    End Function
    ''' <summary>
    ''' Returns the WHERE body without the keyword, or an empty string when there is neither name
    ''' text nor a scope clause.
    ''' </summary>
    Private Function GetDynamicFilter() As String
        Dim sTmpFltr As String = String.Empty
        Dim sFltr As String
        Dim sCertainFld As String

        If m_mstr_list_type = "sliding_fee_id" Then
            sCertainFld = "sliding_fee_sched_mstr.description "
        ElseIf m_mstr_list_type = "patient_pov_id" Then
            sCertainFld = "patient_poverty_det_cat.patient_pov_cat "
        ElseIf m_mstr_list_type = "dea_id" Then
            sCertainFld = " dea_classes.description "
        ElseIf m_mstr_list_type = "patient_status_id" Then
            sCertainFld = "patient_status_mstr.description "
        ElseIf m_mstr_list_type = "sex" Then
            sCertainFld = "sextable.sex"
        ElseIf m_mstr_list_type = "zip" Then
            sCertainFld = "ziptable.zip"
        Else
            sCertainFld = "mstr_lists.mstr_list_item_desc"
        End If

        Dim sName As String = txtName.Text
        ' The typed text is passed through LChangeFilterSpecialChars before it is placed inside
        ' the quoted LIKE pattern.
        sFltr = LChangeFilterSpecialChars(sName)
        ' Text already containing % is used as the whole pattern; otherwise % is appended for a
        ' prefix match. "ab" gives LIKE 'ab%', while "a%b" gives LIKE 'a%b'. The column is
        ' lower-cased through the ODBC {fn LCase()} escape.
        If Len(sFltr) > 0 Then
            sName = "%"
            If strfind(sFltr, sName, 1) <> -1 Then
                sName = "{fn LCase(" & sCertainFld & ")}  LIKE '" & sFltr & "'" & vbCrLf
            Else
                sName = "{fn LCase(" & sCertainFld & ")}  LIKE '" & sFltr & "%'" & vbCrLf
            End If
            If Len(sTmpFltr) = 0 Then
                sTmpFltr = sName
            Else
                concat3(sTmpFltr, "AND ", sName)
            End If
        End If


        ' Adds the scope clause. Patient status is limited to the practices, and mstr_lists to the
        ' current type with single quotes doubled. The sex and zip queries already restrict
        ' practice inside SelectSQL.
        If m_mstr_list_type = "sliding_fee_id" Then
            sName = ""
        ElseIf m_mstr_list_type = "patient_pov_id" Then
            sName = ""
        ElseIf m_mstr_list_type = "dea_id" Then
            sName = ""
        ElseIf m_mstr_list_type = "patient_status_id" Then
            sName = " practice_id in (" & m_PracticeID & ") "
        ElseIf (m_mstr_list_type = "sex") Or (m_mstr_list_type = "zip") Then
            sName = ""
        Else
            sName = " mstr_list_type = '" & Replace(m_mstr_list_type, "'", "''") & "' "
        End If


        ' The two parts are joined with AND only when both are non-empty.
        If Len(sTmpFltr) = 0 Then
            sTmpFltr = sName
        Else
            If sName <> "" Then
                concat3(sTmpFltr, "AND ", sName)
            End If
        End If

        GetDynamicFilter = sTmpFltr
    End Function
    ''' <summary>
    ''' Returns the main query and sets sCountSQL through its ByRef parameter. The main query names
    ''' the display column "data" and keeps the ID column under the list type's name, which
    ''' FetchData reads. Every string ends in a space or table alias so that WHERE and ORDER BY can
    ''' be appended. For sex and zip, distinct non-blank values are grouped in a derived table
    ''' aliased sextable or ziptable, which lets the filter and order use sextable.sex or
    ''' ziptable.zip.
    ''' </summary>
    Private Function SelectSQL(ByRef sCountSQL As String) As String

        If m_mstr_list_type = "sliding_fee_id" Then
            SelectSQL = "select sliding_fee_id,sliding_fee_sched_mstr.description data from sliding_fee_sched_mstr "
            sCountSQL = "select count(sliding_fee_sched_mstr.description) rowsCount from sliding_fee_sched_mstr "
        ElseIf m_mstr_list_type = "patient_pov_id" Then
            SelectSQL = "select patient_pov_id,patient_pov_cat data FROM patient_poverty_det_cat "
            sCountSQL = "select count(patient_pov_cat) rowsCount from patient_poverty_det_cat "
        ElseIf m_mstr_list_type = "dea_id" Then
            SelectSQL = "select dea_id,description data FROM dea_classes "
            sCountSQL = "select count(description) rowsCount from dea_classes "
        ElseIf m_mstr_list_type = "patient_status_id" Then
            SelectSQL = "select patient_status_id,patient_status_mstr.description data from patient_status_mstr "
            sCountSQL = "select count(patient_status_mstr.description) rowsCount from patient_status_mstr "
        ElseIf m_mstr_list_type = "sex" Then
            SelectSQL = "select sex, data from (select sex, sex data from person " & _
                   "where sex is not null and ltrim(rtrim(sex)) <> '' and practice_id in (" & m_PracticeID & ") " & _
                   "group by sex ) sextable "
            sCountSQL = "select rowsCount from (select count(distinct(sex)) rowsCount from person " & _
                  "where sex is not null and ltrim(rtrim(sex)) <> '' and practice_id in (" & m_PracticeID & ")) sextable "
        ElseIf m_mstr_list_type = "zip" Then
            SelectSQL = "select zip, data from (select zip, zip data from person " & _
                "where zip is not null and ltrim(rtrim(zip)) <> '' and practice_id in (" & m_PracticeID & ") " & _
                "group by zip) ziptable "
            sCountSQL = "select rowsCount from (select count(distinct(zip)) rowsCount from person " & _
                  "where zip is not null and ltrim(rtrim(zip)) <> '' and practice_id in (" & m_PracticeID & ")) ziptable "
        Else
            SelectSQL = "select mstr_list_item_id ,mstr_list_item_desc data from mstr_lists  "
            sCountSQL = "select count(mstr_list_item_desc) rowsCount  from mstr_lists "
        End If
    End Function

    ' Create XML 
    Private Function CreateUDSXML() As Boolean
        Dim sIDFldName As String, sSQL As String
        Dim eOldCursor As System.Windows.Forms.Cursor

        eOldCursor = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim sCountSQL As String = String.Empty
        CreateUDSXML = False
        ' The base query ends in a bare "WHERE "; it goes to CreateXML with the ID column name
        ' chosen below.
        sSQL = SelectSQL(sCountSQL) & "WHERE "

        If m_mstr_list_type = "sliding_fee_id" Then
            sIDFldName = "sliding_fee_id"
        ElseIf m_mstr_list_type = "dea_id" Then
            sIDFldName = "dea_id"
        ElseIf m_mstr_list_type = "patient_pov_id" Then
            sIDFldName = "patient_pov_id"
        ElseIf m_mstr_list_type = "patient_status_id" Then
            sIDFldName = "patient_status_id"
        ElseIf m_mstr_list_type = "sex" Then
            sIDFldName = "sex"
        ElseIf m_mstr_list_type = "zip" Then
            sIDFldName = "zip"
        Else
            sIDFldName = "mstr_list_item_id"
        End If

        CreateDBCient(msDSN)
        msXmlBuff = SrchDlgsAux.CreateXML(mcDBClient, lvwSelItems, sSQL, sIDFldName, mRetMode, "", "", True)
        ' Success means CreateXML produced a non-empty string.
        CreateUDSXML = Len(msXmlBuff) > 0

    End Function

    ''' <summary>
    ''' Disabling the whole form blocks clicks and keys while a long fetch pumps messages.
    ''' </summary>
    Private Sub SetLockFlag()
        mbLockFlag = True
        Me.Enabled = False
    End Sub

    Private Sub ReleaseLockFlag()
        Me.Enabled = True
        mbLockFlag = False
    End Sub

    ''' <summary>
    ''' Repeats the last search's query with its saved filter and order, adding rows to the selected
    ''' list. No count query is passed, so the large-result prompt never appears here.
    ''' </summary>
    Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean
        Dim sMainSQL As String, sCountSQL As String = String.Empty
        Dim sOrderBy As String

        sOrderBy = GetSQLOrder()
        sMainSQL = SelectSQL(sCountSQL)
        If msLastUsrSrchFilter.Length > 0 Then
            concat3(sMainSQL, "WHERE ", msLastUsrSrchFilter)
        End If
        concat(sMainSQL, sOrderBy)

        MoveAllToSelLst = FetchData(sMainSQL, lvwSelItems, , True)
        UpdateSelItemsCount()

    End Function

    ''' <summary>
    ''' Enter is routed by the active control: in txtName it searches (only if Search is enabled),
    ''' in the selected list it acts as OK, and in the results list it adds the focused row.
    ''' </summary>
    Private Sub frmUDS_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case System.Windows.Forms.Keys.Return
                Select Case Me.ActiveControl.Name
                    Case "txtName"
                        If cmdSearch.Enabled Then
                            cmdSearch_Click(cmdSearch, New System.EventArgs())
                        End If
                    Case "lvwSelItems"
                        cmdOK_Click(cmdOK, New System.EventArgs())
                    Case "lvwItems"
                        If Not lvwItems.FocusedItem Is Nothing Then
                            cmdToSelected_Click(cmdToSelected, New System.EventArgs())
                        End If
                End Select

        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub frmUDS_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Delete in the selected list removes its focused item, the same as the remove button.
        If KeyCode = System.Windows.Forms.Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then
            cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a result adds it, as the add button does.
    ''' </summary>
    Private Sub lvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick
        cmdToSelected_Click(cmdToSelected, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Tab runs from the label and search box through the results list and its buttons, the
    ''' selected list and its buttons, then OK and Cancel.
    ''' </summary>
    Private Sub SetTabOrder()
        cmdCancel.TabIndex = 10
        cmdOK.TabIndex = 9
        cmdAllFromSelected.TabIndex = 8
        cmdFromSelected.TabIndex = 7
        lvwSelItems.TabIndex = 6
        cmdAllToSelected.TabIndex = 5
        cmdToSelected.TabIndex = 4
        lvwItems.TabIndex = 3
        cmdSearch.TabIndex = 2
        txtName.TabIndex = 1
        lblName.TabIndex = 0
    End Sub

    ''' <summary>
    ''' Mirrors the clicked row's text into the search box; Nothing is ignored.
    ''' </summary>
    Private Sub lvwItems_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)
        If Not Item Is Nothing Then
            txtName.Text = Item.Text
        End If
    End Sub

    ''' <summary>
    ''' Every close path arrives here, including Cancel and the window's close box. The XML is
    ''' rebuilt only when mbCancel is False, which in this form only the OK button sets.
    ''' </summary>
    Private Sub frmUDS_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        If Not mbCancel Then
            ReturnData()
        End If
    End Sub

    Private Sub UpdateSelItemsCount()
        ' Produces text such as "Selected 3 items".
        Me.lblSelItmsNum.Text = "Selected " & lvwSelItems.Items.Count & " items"
    End Sub

    ''' <summary>
    ''' Setting the type also sets the caption and, for most types, the field label. "contact_pref"
    ''' and unrecognised types leave lblName unchanged. Types other than the six with their own
    ''' queries, including race and ethnicity, are read from mstr_lists.
    ''' </summary>
    Public Property MasterListType() As String
        Get
            MasterListType = m_mstr_list_type
        End Get
        Set(ByVal Value As String)
            m_mstr_list_type = Value
            If m_mstr_list_type = "sliding_fee_id" Then
                Me.Text = "Sliding Fee Items Search"
                Me.lblName.Text = "Sliding Fee:"
            ElseIf m_mstr_list_type = "dea_id" Then
                Me.Text = "DEA Level Search"
                Me.lblName.Text = "DEA Level:"
            ElseIf m_mstr_list_type = "patient_pov_id" Then
                Me.Text = "Poverty Category Search"
                Me.lblName.Text = "Category:"
            ElseIf m_mstr_list_type = "patient_status_id" Then
                Me.Text = "Patient Status Search"
                Me.lblName.Text = "Status:"
            ElseIf m_mstr_list_type = "sex" Then
                Me.Text = "Patient Gender Search"
                Me.lblName.Text = "Gender:"
            ElseIf m_mstr_list_type = "zip" Then
                Me.Text = "Patient Zip Code Search"
                Me.lblName.Text = "Zip Code:"
            ElseIf m_mstr_list_type = "contact_pref" Then
                Me.Text = "Preferred Contact Method Search"
            ElseIf m_mstr_list_type = "race" Then
                Me.Text = "Patient Race Search"
                Me.lblName.Text = "Race:"
            ElseIf m_mstr_list_type = "ethnicity" Then
                Me.Text = "Patient Ethnicity Search"
                Me.lblName.Text = "Ethnicity:"

            Else
                Me.Text = "User Defined Items Search"
            End If
        End Set
    End Property

    Private Sub lvwItems_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwItems.ItemSelectionChanged
        ' This event fires for deselection as well as selection. When cmdToSelected deselects one
        ' row and then selects the next, the box ends with the newly selected row's text.
        Me.txtName.Text = e.Item.Text
    End Sub

    ''' <summary>
    ''' Must be set before searching patient status, sex or zip, because SelectSQL and
    ''' GetDynamicFilter embed it in those queries.
    ''' </summary>
    Public Property PracticeID() As String
        Get
            PracticeID = m_PracticeID
        End Get
        Set(ByVal Value As String)
            m_PracticeID = Value
        End Set
    End Property

End Class
