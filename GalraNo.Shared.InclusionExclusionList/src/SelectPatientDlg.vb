' Lets a user search for persons and add them to, or remove them from, the inclusion or exclusion
' list that belongs to miListOwnerUserID, and mirrors each change into the ModifyListDlg passed to
' the constructor. A single button drives a three-state mode: in search mode GenerateSearchSQL
' picks one of four query builders by mbAdd and mbAdmin, and FillPatList shows the results.
' Checking rows switches the mode to add or delete. Add runs AddPatients, which executes the
' GenerateAddSQL statements in one serializable transaction and then logs. Delete runs
' DeletePatients, which executes the GenerateDelSQL batch. After either, UpdateExternalList
' updates the ModifyListDlg and drops the checked rows here. The query builders and
' GetInputSearchFilter share moSearchParams, so the parameters must be rebuilt in the same call
' that builds the SQL text.
Imports GalraNo.[Shared].InclusionExclusionList.InclListAux
Imports GalraNo.Data

Public Class SelectPatientDlg

    ''' <summary>
    ''' The mode decides what btnPerform_Click does. enSearch is the starting mode, and ClearAll and
    ''' UpdateExternalList return to it. lvwPatients_ItemChecked sets enAdd or enDelete, choosing by
    ''' mbAdd alone, so a dialog opened for adding never reaches enDelete.
    ''' </summary>
    Private Enum FDLG_MODE As Integer
        enSearch = 0
        enAdd = 1
        enDelete = 2
    End Enum

    ''' <summary>
    ''' miUserID is the acting user. Non-admin searches use it to limit results to persons on its
    ''' own inclusion-only rows, and LogUpdate records it. miListOwnerUserID is the user_id whose
    ''' user_person_filter rows are read, inserted, updated and deleted.
    ''' </summary>
    Private miUserID As Integer
    Private miListOwnerUserID As Integer
    ''' <summary>
    ''' The enterprise and practice IDs are placed directly into the SQL text as quoted literals.
    ''' Only the INSERT in GenerateAddSQL swaps in fixed defaults when they are empty.
    ''' </summary>
    Private msEnterpriseID As String = String.Empty
    Private msPracticeID As String = String.Empty
    Private mbInclLst As Boolean = True 'True-inc list,False-excl list
    ''' <summary>
    ''' Read only in UpdateExternalList. When True, an already existing filter row is updated in the
    ''' ModifyListDlg instead of being added to it as a new row.
    ''' </summary>
    Private mbBoth As Boolean = False
    ''' <summary>
    ''' When True, the admin query builders are used. They drop the join that limits results to the
    ''' acting user's own inclusion list.
    ''' </summary>
    Private mbAdmin As Boolean = False
    Private mbAdd As Boolean = True 'True = Include/exlcude patients, False = Delete
    Private moModifyListDlg As ModifyListDlg
    Private meDlgMode As FDLG_MODE = FDLG_MODE.enSearch
    ''' <summary>
    ''' GetInputSearchFilter clears and refills this list through AddSearchParam every time a search
    ''' query is built. FillPatList copies it only after GenerateSearchSQL returns, so the names in
    ''' the SQL text and the parameters match.
    ''' </summary>
    Private moSearchParams As New List(Of GalraNo.Data.SmartParam)

    ''' <summary>
    ''' Loaded lazily on the first FillPatList call. The query builders accept only 0, 1 or 2 and
    ''' throw ApplicationException for any other value.
    ''' </summary>
    Private miScopingLevel As Integer = SCOPING_LEVEL_UNKNOWN

    ''' <summary>
    ''' Scoping levels picked up by the Select Case blocks. Level 3 and above are rejected in
    ''' FillPatList before any query is built.
    ''' </summary>
    Private Const SCOPING_LEVEL_UNKNOWN As Integer = -1
    Private Const SCOPING_LEVEL_SYSTEM As Integer = 0
    Private Const SCOPING_LEVEL_ENTERPRISE As Integer = 1
    Private Const SCOPING_LEVEL_PRACTICE As Integer = 2
    Private Const SCOPING_LEVEL_MAX_LEVEL As Integer = 3

    ''' <summary>
    ''' The ModifyListDlg reference is only stored, never reassigned. The remaining arguments fix,
    ''' for the dialog's lifetime, which list is edited, whether rows are added or deleted, and
    ''' which query builders run.
    ''' </summary>
    Public Sub New(ByVal iUserID As Integer, _
                   ByVal iListOwnerUserID As Integer, _
                   ByVal sEnterpriseID As String, _
                   ByVal sPracticeID As String, _
                   ByVal bInclLst As Boolean, _
                   ByVal bBoth As Boolean, _
                   ByVal bAdmin As Boolean, _
                   ByVal bAdd As Boolean, _
                   ByRef oModifyListDlg As ModifyListDlg)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        miUserID = iUserID
        miListOwnerUserID = iListOwnerUserID
        msEnterpriseID = sEnterpriseID
        msPracticeID = sPracticeID
        mbInclLst = bInclLst
        mbBoth = bBoth
        mbAdmin = bAdmin
        mbAdd = bAdd
        moModifyListDlg = oModifyListDlg

        ' GenerateWndText reads mbAdd and mbInclLst, so it must run after the fields above are
        ' assigned.
        Call GenerateWndText()
        ' The 12-character limits match the length 12 tests in GetInputSearchFilter, where exactly
        ' 12 characters means a complete number compared with "=". The SSN box takes up to 4
        ' characters and is matched as a suffix.
        Me.txtL4DSSN.MaxLength = 4
        Me.txtPersonNumber.MaxLength = 12
        Me.txtMedRecNumber.MaxLength = 12

    End Sub

    Private Sub Search()
        FillPatList()
    End Sub

    ''' <summary>
    ''' Picks the builder from two flags: add with admin uses GetAdminSearchPatSQL, add without
    ''' admin uses GetSearchPatSQL, delete with admin uses GetAdminDelSearchSQL, and delete without
    ''' admin uses GetDelSearchPatSQL. Only the add builders can return an empty string, when the
    ''' user cancels the no-criteria warning.
    ''' </summary>
    Private Function GenerateSearchSQL() As String
        If mbAdd Then
            If mbAdmin Then
                Return GetAdminSearchPatSQL()
            Else
                Return GetSearchPatSQL()
            End If
        End If
        If mbAdmin Then
            Return GetAdminDelSearchSQL()
        Else
            Return GetDelSearchPatSQL()
        End If
    End Function

    ''' <summary>
    ''' Resolves the scoping level and row limit once, builds the query together with its
    ''' parameters, then refills lvwPatients. Each row gets the key person_id in upper case, the
    ''' text "last, first middle", and subitems person_nbr, med_rec_nbr and person_id. Its Tag comes
    ''' from GenerateListRecData, which GetSelPatIds and TestUserDeletion read later.
    ''' </summary>
    Private Sub FillPatList()
        ' A Static local in an instance method keeps its value between calls on the same dialog,
        ' so GetMaxRowsAllowed runs once. The value -1 means not loaded yet.
        Static miMaxPatListRows As Integer = -1
        Dim miCount As Integer
        Dim lviTemp As System.Windows.Forms.ListViewItem
        Dim sImageKey As String = String.Empty
        Dim sPersonID As String = String.Empty
        Dim sPersonName As String = String.Empty
        Dim sSQLSelect As String = String.Empty
        Dim oParams As New List(Of GalraNo.Data.SmartParam)

        Try
            If miScopingLevel = SCOPING_LEVEL_UNKNOWN Then
                miScopingLevel = InclListAux.GetScopingLevel
                ' The scoping level is checked only while it is still unknown. An invalid level
                ' shows a message and leaves the current list untouched, because the list is
                ' cleared further down.
                If (miScopingLevel = SCOPING_LEVEL_UNKNOWN) OrElse (miScopingLevel >= SCOPING_LEVEL_MAX_LEVEL) Then
                    MessageBox.Show("Error: Invalid or Undefined Scoping Level" & vbCrLf & vbCrLf & _
                                    "Please contact your GalraNo System Administrator", _
                                    "GalraNo", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
            If miMaxPatListRows = -1 Then
                miMaxPatListRows = InclListAux.GetMaxRowsAllowed()
            End If

            ' The SQL is built before the list is cleared, so a cancelled warning (empty SQL)
            ' keeps the previous results on screen. Parameters are copied only after this call,
            ' because building the filter repopulates moSearchParams.
            sSQLSelect = GenerateSearchSQL()
            If String.IsNullOrEmpty(sSQLSelect) Then Exit Sub
            oParams.AddRange(moSearchParams)

            Me.lvwPatients.Items.Clear()
            Me.lvwPatients.SuspendLayout()

            Using dbComm As New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)

                Using drPatList As New SmartDataReader(sSQLSelect, dbComm, oParams.ToArray)

                    miCount = 1
                    ' Read is called before the count test on every pass. With a limit of 500,
                    ' rows 1 to 500 are added and the loop stops when miCount reaches 501 or the
                    ' reader runs out. A limit of 0 or less adds nothing.
                    Do While drPatList.Read And miCount <= miMaxPatListRows
                        ' The person ID is upper-cased before it becomes the item key.
                        ' GetSelPatIds later sends lviPat.Name back to SQL, so those IDs arrive in
                        ' upper case.
                        sPersonID = (DirectCast(drPatList.Item("person_id"), GalraNo.Core.NGValue)).GetString.ToUpper
                        sPersonName = _
                        (DirectCast(drPatList.Item("last_name"), GalraNo.Core.NGValue)).GetString & ", " & _
                        (DirectCast(drPatList.Item("first_name"), GalraNo.Core.NGValue)).GetString & " " & _
                        (DirectCast(drPatList.Item("middle_name"), GalraNo.Core.NGValue)).GetString

                        ' Only the delete queries select incl_ind and excl_ind. The add queries
                        ' select exist_ind instead, so add-mode rows get no image.
                        If Not mbAdd Then
                            sImageKey = Me.GetPatListImageKey(If((DirectCast(drPatList.Item("incl_ind"), GalraNo.Core.NGValue)).GetString = "Y", True, False), _
                                                              If((DirectCast(drPatList.Item("excl_ind"), GalraNo.Core.NGValue)).GetString = "Y", True, False))
                        Else
                            sImageKey = String.Empty
                        End If

                        ' The subitem order (name, person_nbr, med_rec_nbr, person_id) is what the
                        ' InclListAux.LIST_COLUMNS_* indexes used elsewhere in this class read
                        ' back.
                        lviTemp = Me.lvwPatients.Items.Add(sPersonID, sPersonName, sImageKey)
                        lviTemp.SubItems.Add((DirectCast(drPatList.Item("person_nbr"), GalraNo.Core.NGValue)).GetString)
                        lviTemp.SubItems.Add((DirectCast(drPatList.Item("med_rec_nbr"), GalraNo.Core.NGValue)).GetString)
                        lviTemp.SubItems.Add(sPersonID)

                        If Not mbAdd Then
                            lviTemp.Tag = GenerateListRecData(CType(drPatList.Item("incl_ind"), GalraNo.Core.NGValue).GetString, _
                                                              CType(drPatList.Item("excl_ind"), GalraNo.Core.NGValue).GetString, _
                                                              CType(drPatList.Item("share_ind"), GalraNo.Core.NGValue).GetString)
                        Else
                            ' In add mode the flag passed is True only when exist_ind reads "N",
                            ' meaning the owner already has a filter row for this person with this
                            ' list's flag off. GetSelPatIds uses this to split rows into UPDATE
                            ' and INSERT targets.
                            lviTemp.Tag = GenerateListRecData(If(CType(drPatList.Item("exist_ind"), GalraNo.Core.NGValue).GetString = "N", True, False))
                        End If

                        miCount += 1
                    Loop
                End Using
            End Using
        Catch oExcept As Exception
            ' The error is shown and then rethrown, so the caller also sees it. The Finally still
            ' resumes layout.
            MessageBox.Show("Error occurred while populating Patients List." & vbCrLf & vbCrLf & _
                            oExcept.ToString, "GalraNo", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Throw
        Finally
            Me.lvwPatients.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Any check or uncheck switches the dialog out of search mode and locks the criteria boxes.
    ''' Unchecking the last row disables the button but keeps the add or delete mode, so only Clear,
    ''' or emptying the list, brings searching back.
    ''' </summary>
    Private Sub lvwPatients_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwPatients.ItemChecked
        If mbAdd Then
            meDlgMode = FDLG_MODE.enAdd
            Me.btnPerform.Text = "A&dd"
        Else
            meDlgMode = FDLG_MODE.enDelete
            Me.btnPerform.Text = "&Delete"
        End If

        If Me.lvwPatients.CheckedIndices.Count > 0 Then
            Me.btnPerform.Enabled = True
        Else
            Me.btnPerform.Enabled = False
        End If
        Call LockSearchCriteriaCtls()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ClearAll()
        ' Re-enables the button, which ItemChecked may have disabled after all rows were
        ' unchecked, now that the mode is search again.
        Me.btnPerform.Enabled = True
    End Sub

    ''' <summary>
    ''' UpdateExternalList calls this with False, so the rows still in the list survive while the
    ''' criteria boxes, button text and mode return to their search state.
    ''' </summary>
    Private Sub ClearAll(Optional ByVal bClearList As Boolean = True)
        If bClearList Then Me.lvwPatients.Items.Clear()
        Me.txtLastName.Text = String.Empty
        Me.txtFirstName.Text = String.Empty
        Me.txtMiddleName.Text = String.Empty
        Me.txtPersonNumber.Text = String.Empty
        Me.txtMedRecNumber.Text = String.Empty
        Me.txtL4DSSN.Text = String.Empty
        Me.btnPerform.Text = "&Search"
        Me.meDlgMode = FDLG_MODE.enSearch
        Me.UnlockSearchCriteriaCtls()
    End Sub

    ''' <summary>
    ''' GenerateAddSQL returns the statements and fills two lists through ByRef: quoted IDs of
    ''' existing records in sSQLLogUpd and quoted IDs of new ones in sSQLSharedLists. An empty
    ''' statement list exits at once, and the Finally still disposes the connection.
    ''' </summary>
    Private Sub AddPatients()
        Dim dbComm As DatabaseClient
        Dim oParams As List(Of GalraNo.Data.SmartParam)
        Dim iCount As Integer
        Dim asSQLList As List(Of String)
        Dim sSQLLogUpd As String = String.Empty
        Dim sSQLSharedLists As String = String.Empty
        Dim msg As String = String.Empty
        Dim title As String = String.Empty

        dbComm = New GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
        oParams = New List(Of GalraNo.Data.SmartParam)
        asSQLList = New List(Of String)

        Try
            asSQLList = GenerateAddSQL(sSQLLogUpd, sSQLSharedLists)
            If asSQLList.Count = 0 Then Exit Sub

            Try
                ' All statements, including the shared-list ones, commit or roll back together.
                dbComm.BeginSmartTransaction(IsolationLevel.Serializable)
                For iCount = 0 To asSQLList.Count - 1
                    ' Every value is already written into the statement text, so an empty
                    ' parameter array is passed.
                    dbComm.ExecuteNonQuery(asSQLList(iCount), _
                                           New GalraNo.Data.SmartParam() {})
                Next
                dbComm.CommitSmartTransaction()
            Catch oEx As Exception
                ' After the rollback the exception is rethrown to the outer Catch. Logging and
                ' UpdateExternalList are then skipped, so neither this dialog nor the
                ' ModifyListDlg changes.
                dbComm.RollbackSmartTransaction()
                Throw
            End Try

            'There is no point in logging update for someone else's 
            'list if it is not shared.  Also, if we add a patient to 
            'our own filter list, we need to log it as well, even if
            'the list is not shared.  This is what the condition below 
            'is about.
            If ((mbInclLst And miListOwnerUserID <> 0) Or _
                    (miUserID <> 0 And mbAdd)) Then _
            sSQLLogUpd = sSQLLogUpd & If(sSQLLogUpd <> "" AndAlso sSQLSharedLists <> "", ",", "") & sSQLSharedLists : If Not String.IsNullOrEmpty(sSQLLogUpd) Then LogUpdate(sSQLLogUpd)

            ' The log step above is a single-line If, so the concatenation and the LogUpdate call
            ' after the colon both run only when the condition holds. AddPatients runs only in add
            ' mode, so mbAdd is True here and the test reduces to (mbInclLst And owner <> 0) Or
            ' (miUserID <> 0). For example, an inclusion list with owner 7 and user 7 is logged,
            ' and so is an exclusion list with user 7.
            Call UpdateExternalList()

        Catch oExp As Exception
            ' Failures in logging or in UpdateExternalList also land here, after the transaction
            ' has committed. The message therefore asks the user to check whether the patients
            ' were added.
            title = "Error Updating List."
            msg = String.Format("Error occurred while updating {0} list. " & _
                                "Please check if all of the patients were added." & vbCrLf & vbCrLf & _
                                oExp.ToString, _
                                CStr(IIf(mbInclLst, "Inclusion", "Exclusion")))
            MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            dbComm.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Sorts the checked rows by InclListAux.ExistingRecord on their Tag. For example, checked A
    ''' (existing) and B and C (new) give "'A'" and "'B','C'". Both outputs start empty and stay
    ''' empty when nothing is checked.
    ''' </summary>
    Private Sub GetSelPatIds(ByRef sExistingPatIds As String, ByRef sNewPatIds As String)
        Dim lviPat As System.Windows.Forms.ListViewItem = Nothing
        Dim sPatID As String = String.Empty
        Dim sTag As String = String.Empty

        sExistingPatIds = String.Empty
        sNewPatIds = String.Empty

        For Each lviPat In Me.lvwPatients.CheckedItems
            sPatID = lviPat.Name
            sTag = CStr(lviPat.Tag)

            If InclListAux.ExistingRecord(sTag) Then
                If Not String.IsNullOrEmpty(sExistingPatIds) Then
                    sExistingPatIds = sExistingPatIds & ","
                End If
                sExistingPatIds = sExistingPatIds & "'" & sPatID & "'"
            Else
                If Not String.IsNullOrEmpty(sNewPatIds) Then
                    sNewPatIds = sNewPatIds & ","
                End If
                sNewPatIds = sNewPatIds & "'" & sPatID & "'"
            End If
        Next
        lviPat = Nothing
    End Sub

    ''' <summary>
    ''' Returns statements in run order: an UPDATE for existing rows, an INSERT for new persons,
    ''' then any shared-list statements. The ByRef ID lists are kept by AddPatients for logging.
    ''' </summary>
    Private Function GenerateAddSQL(ByRef sExistSelPatIds As String, _
                                    ByRef sNewSelPatIds As String) As List(Of String)
        Dim sSQLInclExcl As String = String.Empty
        Dim sSQLIns As String = String.Empty
        Dim sShareList As String = String.Empty
        Dim sSelPatIds As String = String.Empty
        Dim sEnterpriseID As String = String.Empty
        Dim sPracticeID As String = String.Empty
        Dim bOnlySharedListsNeedUpdate As Boolean = True
        Dim asSQLList As List(Of String) = New List(Of String)

        Call Me.GetSelPatIds(sExistSelPatIds, sNewSelPatIds)

        If Not String.IsNullOrEmpty(sExistSelPatIds) Then
            ' Sets only the flag for this list, on the owner's rows in the current enterprise and
            ' practice. The other flag is left as it is, so a person can end up with both flags
            ' 'Y' and show the BothLists image.
            sSQLInclExcl = String.Format("UPDATE user_person_filter " & _
                                                "SET {0} = 'Y' " & _
                                                "WHERE user_id = {1} AND " & _
                                                    "enterprise_id = '{2}' AND " & _
                                                    "practice_id = '{3}' AND " & _
                                                    "person_id IN ({4})", _
                                         CStr(IIf(mbInclLst, "incl_ind", "excl_ind")), _
                                         miListOwnerUserID, _
                                         msEnterpriseID, msPracticeID, sExistSelPatIds)
            asSQLList.Add(sSQLInclExcl)
            bOnlySharedListsNeedUpdate = False
        End If

        If Not String.IsNullOrEmpty(sNewSelPatIds) Then
            ' When the enterprise or practice field is empty, the INSERT and its NOT EXISTS check
            ' use fixed default IDs. The UPDATE above and the shared-list lookup use the fields as
            ' they are.
            sEnterpriseID = CStr(IIf(String.IsNullOrEmpty(msEnterpriseID), "00001", msEnterpriseID))
            sPracticeID = CStr(IIf(String.IsNullOrEmpty(msPracticeID), "0001", msPracticeID))

            'I realize this SQL is a little wierd. It would make more sense to load all the data
            'into a temp table and only then do inserts and updates. However our DBA told us NOT
            'to use temp tables. I don't know why and I don't have access to the DB, so I am 
            'guessing.
            sSQLIns = String.Format("INSERT INTO user_person_filter " & _
                                    "( enterprise_id, practice_id, user_id, person_id, incl_ind," & _
                                        " excl_ind, share_ind ) " & _
                                        "SELECT " & _
                                        "'{0}', " & _
                                        "'{1}', " & _
                                        "{2}, " & _
                                        "person_id, " & _
                                        "'{3}', " & _
                                        "'{4}', " & _
                                        "'N' " & _
                                        "FROM person " & _
                                        "WHERE person_id IN ({5}) " & _
                                        "AND NOT EXISTS ( " & _
                                        "SELECT person_id FROM user_person_filter " & _
                                        "WHERE user_id = {6} " & _
                                        "AND enterprise_id = '{7}' " & _
                                        "AND practice_id = '{8}'" & _
                                        "AND user_person_filter.person_id = person.person_id) ", _
                                    sEnterpriseID, _
                                    sPracticeID, _
                                    miListOwnerUserID, _
                                    CStr(IIf(mbInclLst, "Y", "N")), _
                                    CStr(IIf(mbInclLst, "N", "Y")), _
                                    sNewSelPatIds, _
                                    miListOwnerUserID, sEnterpriseID, sPracticeID, sNewSelPatIds)
            ' Selecting from person means only IDs present in person produce rows. NOT EXISTS
            ' skips persons who already have a filter row for this owner, enterprise and practice.
            ' A new row gets 'Y' for this list, 'N' for the other, and share_ind 'N'; for an
            ' exclusion list that is incl 'N', excl 'Y'.
            asSQLList.Add(sSQLIns)
            bOnlySharedListsNeedUpdate = False
        End If

        ' The flag stays True only when both ID lists are empty. The empty list is then returned
        ' without reading the share list.
        If bOnlySharedListsNeedUpdate Then Return asSQLList

        ' Existing and new IDs are merged for the shared-list statements. For example, "'A'" and
        ' "'B','C'" become "'A','B','C'".
        sShareList = InclListAux.GetShareList(msEnterpriseID, _
                                              msPracticeID, _
                                              miListOwnerUserID)

        If Not String.IsNullOrEmpty(sShareList) Then
            sSelPatIds = sExistSelPatIds
            If (Not String.IsNullOrEmpty(sSelPatIds)) AndAlso (Not String.IsNullOrEmpty(sNewSelPatIds)) Then
                sSelPatIds = sSelPatIds & ","
            End If
            sSelPatIds = sSelPatIds & sNewSelPatIds

            'In case any of the patients selected for new or existing lists also belong to
            'lists shared by the user, we need to take care of those also.
            asSQLList.AddRange(InclListAux.GetAddPatToSharedListsSQL(sShareList, _
                                                          miListOwnerUserID, _
                                                          msEnterpriseID, _
                                                          msPracticeID, _
                                                          sSelPatIds))
        End If

        Return asSQLList

    End Function

    ''' <summary>
    ''' Builds two statements and joins them into one batch. The DELETE removes rows that are on
    ''' this list only, and the UPDATE clears this list's flag on rows that are on both lists. For
    ''' an inclusion list, owner 7, and IDs A and B, both end with "AND user_id = 7 AND person_id IN
    ''' ('A','B')".
    ''' </summary>
    Private Function GenerateDelSQL() As String
        Dim sSQLInclExcl As String = String.Empty
        Dim sSQLShr As String = String.Empty
        Dim sPatList As String = String.Empty
        Dim sSQL As String = String.Empty
        Dim lviPat As System.Windows.Forms.ListViewItem = Nothing
        Dim sWhere As String = String.Empty
        Dim sERespVal As String = String.Empty
        Dim dlgResult As System.Windows.Forms.DialogResult
        Dim sMsg As String = String.Empty

        ' The same owner and person filter is appended to both statements, so each must end with a
        ' WHERE condition that the AND can extend.
        sWhere = String.Format("AND user_id = {0} AND person_id IN ", miListOwnerUserID)

        If mbInclLst Then
            sSQLInclExcl = "DELETE FROM user_person_filter " & _
                           "WHERE incl_ind = 'Y' AND excl_ind = 'N' "
            sSQLShr = "UPDATE user_person_filter SET incl_ind = 'N' " & _
                      "WHERE incl_ind = 'Y' AND excl_ind = 'Y' "
        Else
            sSQLInclExcl = "DELETE FROM user_person_filter " & _
                           "WHERE incl_ind = 'N' AND excl_ind = 'Y' "
            sSQLShr = "UPDATE user_person_filter SET excl_ind = 'N' " & _
                      "WHERE incl_ind = 'Y' AND excl_ind = 'Y' "
        End If

        For Each lviPat In Me.lvwPatients.Items
            If Not lviPat.Checked Then Continue For

            'We check that a patient on the list has not been shared with executive/secretary.
            sERespVal = String.Empty
            ' Shared rows need confirmation. No unchecks the row and skips it. Cancel returns the
            ' empty string and abandons the whole delete, including rows already accepted. Yes
            ' keeps the row in the batch.
            If Not TestUserDeletion(lviPat.Index, sERespVal) Then
                sMsg = String.Format("{0} is shared with other user(s):" & vbCrLf & "{1}" & vbCrLf & _
                                     vbTab & vbTab & vbTab & "Are you sure you want to delete this patient from the list?" & vbCrLf, lviPat.SubItems(InclListAux.LIST_COLUMNS_PERSON_NAME).Text, sERespVal)
                dlgResult = MessageBox.Show(sMsg, "GalraNo", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If dlgResult = DialogResult.No Then
                    lviPat.Checked = False
                    Continue For
                ElseIf dlgResult = DialogResult.Cancel Then
                    Return sSQL
                End If
            End If

            If String.IsNullOrEmpty(sPatList) Then
                sPatList = sPatList & "('"
            Else
                sPatList = sPatList & ",'"
            End If
            ' The ID comes from the person_id subitem rather than the item key; both hold the same
            ' upper-cased value.
            sPatList = sPatList & lviPat.SubItems(InclListAux.LIST_COLUMNS_PERSON_ID).Text
            sPatList = sPatList & "'"
        Next

        lviPat = Nothing
        ' When no checked row was accepted, the empty result tells DeletePatients there is nothing
        ' to run.
        If String.IsNullOrEmpty(sPatList) Then Return sSQL
        sWhere = sWhere & sPatList
        sWhere = sWhere & ")"
        sSQLInclExcl = sSQLInclExcl & sWhere
        sSQLShr = sSQLShr & sWhere

        sSQL = sSQLInclExcl & sSQLShr
        Return sSQL

    End Function

    ''' <summary>
    ''' Mirrors each checked row into the ModifyListDlg, then removes those rows from this list.
    ''' Afterwards ClearAll(False) leaves the dialog in search mode with empty criteria and the
    ''' unchecked rows still shown.
    ''' </summary>
    Private Sub UpdateExternalList()

        Dim iCount As Integer
        Dim lviPat As System.Windows.Forms.ListViewItem = Nothing
        Dim sPatId As String = String.Empty
        Dim sTag As String = String.Empty

        Try
            If Me.lvwPatients.CheckedIndices.Count > 0 Then
                Me.moModifyListDlg.SuspendLayout()
                For Each lviPat In Me.lvwPatients.CheckedItems
                    sPatId = lviPat.Name
                    ' In add mode, an existing record is updated in the ModifyListDlg only when
                    ' mbBoth is set; every other case adds a new row there. In delete mode the row
                    ' is removed there by its key.
                    If mbAdd Then
                        sTag = CStr(lviPat.Tag)
                        If mbBoth AndAlso _
                        InclListAux.ExistingRecord(sTag) Then
                            'Existing patient updated on Modify List UI 
                            Me.moModifyListDlg.UpdateListRec(sPatId, mbInclLst)
                        Else
                            'Patient added to Modify List UI
                            Me.moModifyListDlg.AddPatToList(lviPat.SubItems(InclListAux.LIST_COLUMNS_PERSON_ID).Text, _
                                                            lviPat.SubItems(InclListAux.LIST_COLUMNS_PERSON_NBR).Text, lviPat.SubItems(InclListAux.LIST_COLUMNS_MED_REC_NBR).Text, _
                                                            lviPat.SubItems(InclListAux.LIST_COLUMNS_PERSON_NAME).Text, mbInclLst)
                        End If
                    Else
                        'Patient is removed from Modify List UI
                        Me.moModifyListDlg.DeletePatFromList(sPatId)
                    End If

                Next

                lviPat = Nothing
                ' Rows are removed from the highest checked index down. For checked indexes 1 and
                ' 3, index 3 goes first; removing 1 first would shift the other row and make index
                ' 3 point at a different item.
                For iCount = Me.lvwPatients.CheckedIndices.Count - 1 To 0 Step -1
                    Me.lvwPatients.Items.RemoveAt(Me.lvwPatients.CheckedIndices(iCount))
                Next
                If Me.lvwPatients.Items.Count = 0 Then
                    Me.meDlgMode = FDLG_MODE.enSearch
                    Me.btnPerform.Text = "&Search"
                    Me.UnlockSearchCriteriaCtls()
                End If
                Call ClearAll(False)
            End If
        Finally
            Me.moModifyListDlg.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the first selected row to the ModifyListDlg with True for the list flag and removes it
    ''' here. No database statement runs, and neither the mode nor mbInclLst is consulted.
    ''' </summary>
    Private Sub lvwPatients_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPatients.DoubleClick
        Dim lvi As System.Windows.Forms.ListViewItem

        lvi = Me.lvwPatients.SelectedItems(0)
        Me.moModifyListDlg.AddPatToList(lvi.SubItems(InclListAux.LIST_COLUMNS_PERSON_ID).Text, lvi.SubItems(InclListAux.LIST_COLUMNS_PERSON_NBR).Text, lvi.SubItems(InclListAux.LIST_COLUMNS_MED_REC_NBR).Text, lvi.SubItems(InclListAux.LIST_COLUMNS_PERSON_NAME).Text, True)
        Me.lvwPatients.Items.Remove(lvi)
        lvi = Nothing
    End Sub

    Private Sub btnPerform_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerform.Click

        ' Only a search validates input first. Add and delete act on the checked rows from the
        ' last search.
        If Me.meDlgMode = FDLG_MODE.enSearch Then
            If Not Me.IsValidInput() Then
                Exit Sub
            End If
            Call Me.Search()
        ElseIf Me.meDlgMode = FDLG_MODE.enAdd Then
            Call Me.AddPatients()
        Else
            If Not Me.DeletePatients() Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' An empty batch means nothing to delete: rows are deselected (not unchecked) and False is
    ''' returned. Otherwise the batch runs without parameters on its own connection, and the
    ''' ModifyListDlg is updated. With no Catch here, exceptions reach btnPerform_Click.
    ''' </summary>
    Private Function DeletePatients() As Boolean
        Dim miCount As Integer
        Dim sSQL As String = String.Empty
        Dim oParams As New List(Of GalraNo.Data.SmartParam)

        Try
            sSQL = Me.GenerateDelSQL()
            If String.IsNullOrEmpty(sSQL) Then
                For miCount = 0 To Me.lvwPatients.Items.Count - 1
                    Me.lvwPatients.Items(miCount).Selected = False
                Next
                Return False
            Else
                Using dbComm As New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
                    Call dbComm.ExecuteNonQuery(sSQL, oParams.ToArray)
                End Using

                Call Me.UpdateExternalList()
                Return True
            End If
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Builds the title from the two flags. Add with the exclusion list gives "Add Patients to
    ''' Exclusion List", and delete with the inclusion list gives "Delete Patients from Inclusion
    ''' List".
    ''' </summary>
    Private Sub GenerateWndText()
        Dim sOp As String = String.Empty
        Dim sList As String = String.Empty
        Dim sBothKwd As String = String.Empty

        If mbAdd Then
            sOp = "Add"
            sBothKwd = "to"
        Else
            sOp = "Delete"
            sBothKwd = "from"
        End If

        If mbInclLst Then
            sList = "Inclusion"
        Else
            sList = "Exclusion"
        End If

        Me.Text = sOp & " Patients " & sBothKwd & " " & sList & " List"
    End Sub

    ''' <summary>
    ''' Returns True when GetSharedInd on the row's Tag gives "N". For a valid row with any other
    ''' value it queries user_patient_share for this owner and person, appends one "login: last,
    ''' first mi" entry per row, separated by a comma and a line break, and returns False whatever
    ''' the row count. A negative index returns False with the list untouched.
    ''' </summary>
    Private Function TestUserDeletion(ByVal iIndex As Integer, ByRef sUsersList As String) As Boolean
        Dim sSharedInd As String = String.Empty
        Dim sSQLSelect As New System.Text.StringBuilder
        Dim sSharedUserInfo As String = String.Empty
        Dim oParams As New List(Of GalraNo.Data.SmartParam)

        If iIndex < 0 Then Return False
        sSharedInd = CStr(Me.lvwPatients.Items.Item(iIndex).Tag)

        If InclListAux.GetSharedInd(sSharedInd) = "N" Then
            Return True
        End If

        Try
            ' Unlike the other queries in this class, this one passes the owner and the person ID
            ' as parameters.
            oParams.Add(New SmartParam("@ListOwnerUserID", Me.miListOwnerUserID, ParameterDirection.Input))
            oParams.Add(New SmartParam("@Patients", Me.lvwPatients.Items.Item(iIndex).SubItems(InclListAux.LIST_COLUMNS_PERSON_ID).Text, ParameterDirection.Input))

            sSQLSelect.Append("SELECT P.user_id, login_id, last_name, first_name, mi ")
            sSQLSelect.Append("FROM user_mstr P ")
            sSQLSelect.Append("INNER JOIN user_patient_share S ")
            sSQLSelect.Append("ON P.user_id = S.from_user_id ")
            sSQLSelect.Append("WHERE S.user_id = @ListOwnerUserID ")
            sSQLSelect.Append("AND S.person_id = @Patients")

            Using dbConn As New Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
                Using drPatList As New Data.SmartDataReader(sSQLSelect.ToString, _
                                                           dbConn, oParams.ToArray)
                    Do While drPatList.Read
                        sSharedUserInfo = String.Format("{0}: {1}, {2} {3}", _
                                                        CType(drPatList.Item("login_id"), GalraNo.Core.NGValue).GetString.Trim, _
                                                        CType(drPatList.Item("last_name"), GalraNo.Core.NGValue).GetString.Trim, _
                                                        CType(drPatList.Item("first_name"), GalraNo.Core.NGValue).GetString.Trim, _
                                                        CType(drPatList.Item("mi"), GalraNo.Core.NGValue).GetString.Trim)
                        If Not String.IsNullOrEmpty(sUsersList) Then _
                        sUsersList = sUsersList & "," & vbCrLf
                        sUsersList = sUsersList & sSharedUserInfo
                    Loop
                End Using
            End Using
            Return False

        Finally

        End Try
    End Function

    Private Function IsAbleAddToOwnList() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Admin add search over every person in scope, not limited to the acting user's list. patient
    ''' supplies med_rec_nbr for the current enterprise and practice, and the owner's filter row (if
    ''' any) supplies exist_ind. Persons whose flag for this list is already 'Y' are left out; a
    ''' missing row gives NULL and is kept.
    ''' </summary>
    Private Function GetAdminSearchPatSQL() As String
        Dim sWhere As String = String.Empty
        Dim sFilter As String = String.Empty
        Dim sSearchParams As String = String.Empty
        Dim sMsg As String = String.Empty
        Dim sTitle As String = String.Empty
        Dim sQty As String = String.Empty
        Dim sScopFilter As String = String.Empty

        ' Separate from FillPatList's Static, so the row limit can be fetched once per procedure.
        Static miMaxRowsAllowedWithNoSearchCriteria As Integer = -1

        sFilter = GetInputSearchFilter("P")

        ' System level adds no scope filter. Enterprise level filters on both enterprise and
        ' practice of the person. Practice level filters on practice only, for example " AND
        ' P.practice_id = 'X' ".
        Select Case miScopingLevel
            Case SCOPING_LEVEL_SYSTEM : sScopFilter = String.Empty
            Case SCOPING_LEVEL_ENTERPRISE : sScopFilter = _
                String.Format(" AND P.enterprise_id = '{0}' AND P.practice_id = '{1}' ", _
                              msEnterpriseID, msPracticeID)
            Case SCOPING_LEVEL_PRACTICE : sScopFilter = String.Format(" AND P.practice_id = '{0}' ", _
                                                                      msPracticeID)
            Case Else
                Throw New ApplicationException("Unexpected scoping level value of '" & miScopingLevel & "' " & _
                                               "encountered in InclusionExclusionList::SelectPatientDlg::GetAdminSearchPatSQL()")
        End Select

        sWhere = sScopFilter & sFilter

        ' Here the warning shows only when no box is filled. GetSearchPatSQL also warns when a
        ' criterion collapsed to the literal '%'. Cancel returns the empty string, which makes
        ' FillPatList stop before clearing the list.
        If String.IsNullOrEmpty(sFilter) Then
            If miMaxRowsAllowedWithNoSearchCriteria = -1 Then
                miMaxRowsAllowedWithNoSearchCriteria = InclListAux.GetMaxRowsAllowed()
            End If
            sQty = miMaxRowsAllowedWithNoSearchCriteria.ToString
            sMsg = String.Format("Warning: You did not specify any search criteria." & vbCrLf & _
                                 "Loading all patients may take a long time." & vbCrLf & vbCrLf & _
                                 "Number of returned records will be limited by {0}.", sQty)
            sTitle = "Search criteria warning"
            If MessageBox.Show(sMsg, sTitle, _
                               MessageBoxButtons.OKCancel, _
                               MessageBoxIcon.Information) = DialogResult.Cancel Then

                Return sSearchParams
            End If
        End If

        If mbInclLst Then
            sSearchParams = String.Format("SELECT P.person_id, P.person_nbr, T.med_rec_nbr, P.last_name, P.first_name, P.middle_name, X.incl_ind AS exist_ind " & _
                                          "FROM person P " & _
                                          "LEFT OUTER JOIN patient T " & _
                                          "ON T.person_id = P.person_id " & _
                                          "AND T.enterprise_id = '{0}' AND T.practice_id = '{1}' " & _
                                          "LEFT OUTER JOIN user_person_filter X " & _
                                          "ON X.person_id = P.person_id " & _
                                          "AND X.user_id = {2} " & _
                                          "AND X.enterprise_id = '{3}' " & _
                                          "AND X.practice_id = '{4}' " & _
                                          "WHERE (X.incl_ind = 'N' OR X.incl_ind IS NULL) " & _
                                          "{5} " & _
                                          "ORDER BY last_name, first_name, middle_name", _
                                          msEnterpriseID, msPracticeID, _
                                          miListOwnerUserID, _
                                          msEnterpriseID, msPracticeID, _
                                          sWhere)
        Else
            sSearchParams = String.Format("SELECT P.person_id, P.person_nbr, T.med_rec_nbr, P.last_name, P.first_name, P.middle_name, X.excl_ind AS exist_ind " & _
                                          "FROM person P " & _
                                          "LEFT OUTER JOIN patient T " & _
                                          "ON T.person_id = P.person_id " & _
                                          "AND T.enterprise_id = '{0}' AND T.practice_id = '{1}' " & _
                                          "LEFT OUTER JOIN user_person_filter X " & _
                                          "ON X.person_id = P.person_id " & _
                                          "AND X.user_id = {2} " & _
                                          "AND X.enterprise_id = '{3}' " & _
                                          "AND X.practice_id = '{4}' " & _
                                          "WHERE (X.excl_ind = 'N' OR X.excl_ind IS NULL) " & _
                                          "{5} " & _
                                          "ORDER BY last_name, first_name, middle_name", _
                                          msEnterpriseID, msPracticeID, _
                                          miListOwnerUserID, _
                                          msEnterpriseID, msPracticeID, _
                                          sWhere)
        End If

        Return sSearchParams
    End Function

    ''' <summary>
    ''' Non-admin add search. The inner join on U keeps only persons that miUserID holds with incl
    ''' 'Y' and excl 'N', even when the target is an exclusion list. Format slots: {2} owner, {3}
    ''' acting user, {4} and {5} the X enterprise and practice, {6} the scope and criteria.
    ''' </summary>
    Private Function GetSearchPatSQL() As String

        Dim sWhere As String = String.Empty
        Dim sFilter As String = String.Empty
        Dim sSearchParams As String = String.Empty
        Dim sMsg As String = String.Empty
        Dim sTitle As String = String.Empty
        Dim sQty As String = String.Empty
        Dim sScopFilter As String = String.Empty

        Static miMaxRowsAllowedWithNoSearchCriteria As Integer = -1

        ' Last-four-SSN input sends the search to the admin query only for an admin. Other users
        ' stay limited to their own inclusion list.
        If mbAdmin AndAlso Not String.IsNullOrEmpty(Me.txtL4DSSN.Text) Then
            Return GetAdminSearchPatSQL()
        End If

        sFilter = GetInputSearchFilter("P")

        ' A lone "*" becomes "%", and AddSearchParam writes it as the literal '%'. Person number
        ' "*" yields " AND UPPER(P.person_nbr) LIKE UPPER('%') ", which matches everything, so the
        ' warning is shown as if no criteria were given.
        If String.IsNullOrEmpty(sFilter) OrElse _
            (sFilter.IndexOf("'%'") <> -1) Then
            If miMaxRowsAllowedWithNoSearchCriteria = -1 Then
                miMaxRowsAllowedWithNoSearchCriteria = InclListAux.GetMaxRowsAllowed()
            End If
            sQty = miMaxRowsAllowedWithNoSearchCriteria.ToString
            sMsg = String.Format("Warning: You did not specify any search criteria." & vbCrLf & _
                                 "Loading all patients may take a long time." & vbCrLf & vbCrLf & _
                                 "Number of returned records will be limited by {0}.", sQty)
            sTitle = "Search criteria warning"
            If MessageBox.Show(sMsg, sTitle, _
                               MessageBoxButtons.OKCancel, _
                               MessageBoxIcon.Information) = DialogResult.Cancel Then

                Return sSearchParams
            End If
        End If

        Select Case miScopingLevel
            Case SCOPING_LEVEL_SYSTEM : sScopFilter = String.Empty
            Case SCOPING_LEVEL_ENTERPRISE : sScopFilter = _
                String.Format(" AND P.enterprise_id = '{0}' AND P.practice_id = '{1}' ", _
                              msEnterpriseID, msPracticeID)
            Case SCOPING_LEVEL_PRACTICE : sScopFilter = String.Format(" AND P.practice_id = '{0}' ", _
                                                                      msPracticeID)
            Case Else
                Throw New ApplicationException("Unexpected scoping level value of '" & miScopingLevel & "' " & _
                                               "encountered in InclusionExclusionList::SelectPatientDlg::GetSearchPatSQL()")
        End Select

        sWhere = sScopFilter & sFilter

        If mbInclLst Then
            sSearchParams = String.Format("SELECT P.person_id, P.person_nbr, med_rec_nbr, last_name, first_name, middle_name, X.incl_ind AS exist_ind " & _
                                          "FROM person P " & _
                                           "LEFT OUTER JOIN patient T " & _
                                           "ON T.person_id = P.person_id " & _
                                           "AND T.enterprise_id = '{0}' AND T.practice_id = '{1}' " & _
                                          "LEFT OUTER JOIN user_person_filter X " & _
                                          "ON X.person_id = P.person_id " & _
                                          "AND X.user_id = {2} " & _
                                          "AND X.enterprise_id = '{4}' " & _
                                          "AND X.practice_id = '{5}' " & _
                                          "JOIN user_person_filter U " & _
                                          "ON U.person_id = P.person_id " & _
                                          "AND U.user_id = {3} " & _
                                          "AND (U.incl_ind = 'Y' AND U.excl_ind = 'N') " & _
                                          "WHERE (X.incl_ind = 'N' OR X.incl_ind IS NULL) " & _
                                          "{6} " & _
                                          "ORDER BY last_name, first_name, middle_name", _
                                          msEnterpriseID, msPracticeID, _
                                          miListOwnerUserID, miUserID, _
                                          msEnterpriseID, msPracticeID, _
                                          sWhere)
        Else
            sSearchParams = String.Format("SELECT P.person_id, P.person_nbr, med_rec_nbr, last_name, first_name, middle_name, X.excl_ind AS exist_ind " & _
                                          "FROM person P " & _
                                          "LEFT OUTER JOIN patient T " & _
                                          "ON T.person_id = P.person_id " & _
                                          "AND T.enterprise_id = '{0}' AND T.practice_id = '{1}' " & _
                                          "LEFT OUTER JOIN user_person_filter X " & _
                                          "ON X.person_id = P.person_id " & _
                                          "AND X.user_id = {2} " & _
                                          "AND X.enterprise_id = '{4}' " & _
                                          "AND X.practice_id = '{5}' " & _
                                          "JOIN user_person_filter U " & _
                                          "ON U.person_id = P.person_id " & _
                                          "AND U.user_id = {3} " & _
                                          "AND U.incl_ind = 'Y' " & _
                                          "AND U.excl_ind = 'N' " & _
                                          "WHERE (X.excl_ind = 'N' OR X.excl_ind IS NULL) " & _
                                          "{6} " & _
                                          "ORDER BY last_name, first_name, middle_name", _
                                          msEnterpriseID, msPracticeID, _
                                          miListOwnerUserID, miUserID, _
                                          msEnterpriseID, msPracticeID, _
                                          sWhere)
        End If

        Return sSearchParams
    End Function

    ''' <summary>
    ''' Clears moSearchParams, then adds one condition and one parameter for each filled box, in the
    ''' order last name, person number, med rec number, SSN. A prefix "P" produces "P." before
    ''' column names, though the med rec conditions use the column name without a prefix. Empty
    ''' boxes return an empty string.
    ''' </summary>
    Private Function GetInputSearchFilter(ByVal sPrefix As String) As String

        Dim sFilter As String = String.Empty
        Dim sTemp As String = String.Empty
        Dim sLike As String = " AND UPPER({0}{1}) LIKE UPPER({2}) "
        Dim sEqWoWc As String = " AND UPPER({0}{1}) LIKE UPPER({2}) "
        Dim sQueryString As String = String.Empty
        Dim iWildIndex As Integer
        Dim sUpper As String = String.Empty
        Dim bLike As Boolean
        Dim sNamePart As String

        moSearchParams.Clear()

        sNamePart = sPrefix
        If Not String.IsNullOrEmpty(sPrefix) Then sNamePart = String.Format("{0}.", sPrefix)

        'Building where part of SQL for criteria that ARE provided
        If Not String.IsNullOrEmpty(Me.txtLastName.Text) Then
            sQueryString = Me.txtLastName.Text
            sQueryString = sQueryString.ToLower()

            ' Without "*" the name is a prefix match: "smi" becomes "smi%%". With "*" the stars
            ' become "%" and nothing is appended: "*son" matches names ending in son. UPPER on
            ' both sides makes the match ignore case.
            If Me.txtLastName.Text.IndexOf("*") = -1 Then
                sTemp = String.Format(sLike, sNamePart, "last_name", AddSearchParam("@LastName", sQueryString & "%%"))
            Else
                sQueryString = sQueryString.Replace("*", "%")
                sTemp = String.Format(sEqWoWc, sNamePart, "last_name", AddSearchParam("@LastName", sQueryString))
            End If
            sFilter = sTemp
        End If

        If Not String.IsNullOrEmpty(Me.txtPersonNumber.Text) Then
            sQueryString = Me.txtPersonNumber.Text
            ' The star position is taken before the replacement, so it tells whether the user
            ' typed a wildcard. The length check below counts spaces and wildcards.
            iWildIndex = sQueryString.IndexOf("*")
            sQueryString = sQueryString.Replace("*", "%")

            'If Account ID is not entered completely we treat is as wildcard
            If 12 <> sQueryString.Length Then
                If sQueryString.Trim.Equals("%") Then
                    sTemp = String.Format(" AND UPPER({0}person_nbr) LIKE UPPER({1}) ", _
                                          sNamePart, AddSearchParam("@PersonNbr", sQueryString))
                Else
                    ' A value shorter than 12 characters is a prefix match: "123" becomes "123%%".
                    ' Exactly 12 characters without "*" is an exact match, and 12 characters with
                    ' "*" is used as the LIKE pattern as typed.
                    sTemp = String.Format(" AND UPPER({0}person_nbr) LIKE UPPER({1}) ", sNamePart, AddSearchParam("@PersonNbr", sQueryString & "%%"))
                End If
            Else
                If iWildIndex = -1 Then
                    sTemp = String.Format(" AND {0}person_nbr = {1} ", _
                                         sNamePart, AddSearchParam("@PersonNbr", sQueryString))
                Else
                    sTemp = String.Format(" AND UPPER({0}person_nbr) LIKE UPPER({1}) ", _
                                          sNamePart, AddSearchParam("@PersonNbr", sQueryString))
                End If
            End If
            sFilter = sFilter & sTemp
        End If

        If Not String.IsNullOrEmpty(Me.txtMedRecNumber.Text) Then
            sQueryString = Me.txtMedRecNumber.Text
            iWildIndex = sQueryString.IndexOf("*")
            sQueryString = sQueryString.Replace("*", "%")

            'If Other Account ID is NOT entered completely we treat is as wildcard
            If 12 <> sQueryString.Length Then
                'We pad value entered with "0" where needed.
                sUpper = "000000000000" & sQueryString
                ' Short values without "*" are left-padded with zeros to 12 characters, and the
                ' column is padded the same way in SQL. For example, "4567" becomes "000000004567"
                ' and is compared with "=", while "45*" becomes "45%" and is compared with LIKE
                ' against the trimmed column.
                bLike = Not (sQueryString.IndexOf("%") = -1)
                ' A lone "%" here goes through AddSearchParam as the literal '%'. Since sUpper
                ' holds at least 12 characters, the Substring below cannot run past its start.
                If bLike Then
                    sTemp = String.Format(" AND LTRIM(RTRIM(med_rec_nbr)) LIKE {0} ", AddSearchParam("@MedRecNbr", sQueryString))
                Else
                    sQueryString = sUpper.Substring(sUpper.Length - 12)
                    sTemp = String.Format(" AND RIGHT(CONCAT('000000000000', LTRIM(RTRIM(med_rec_nbr))), 12) {0} {1} ", _
                                          CStr(IIf(bLike, "LIKE", "=")), AddSearchParam("@MedRecNbr", sQueryString))
                End If
            Else
                ' A full 12-character value is compared with the stored column as is, without the
                ' trimming and padding used for shorter values.
                If iWildIndex = -1 Then
                    sTemp = String.Format(" AND med_rec_nbr = {0} ", AddSearchParam("@MedRecNbr", sQueryString))
                Else
                    sTemp = String.Format(" AND med_rec_nbr LIKE {0} ", AddSearchParam("@MedRecNbr", sQueryString))
                End If
            End If
            sFilter = sFilter & sTemp
        End If

        If Not String.IsNullOrEmpty(Me.txtL4DSSN.Text) Then
            ' The typed digits become a suffix pattern: "1234" becomes "%%1234". No UPPER is
            ' applied because IsValidInput lets only digits through.
            sTemp = String.Format(" AND {0}ssn LIKE {1} ", sNamePart, AddSearchParam("@L4DSSN", "%%" & Me.txtL4DSSN.Text))
            sFilter = sFilter & sTemp
        End If

        Return sFilter
    End Function

    ''' <summary>
    ''' Returns the parameter name to place in the SQL text. Since the list is cleared at the start
    ''' of each filter build, each name is added at most once per query.
    ''' </summary>
    Private Function AddSearchParam(ByVal sName As String, ByVal sValue As String) As String
        'A lone wildcard stays literal so that searches without criteria are still recognised.
        If sValue = "%" Then Return "'%'"
        moSearchParams.Add(New SmartParam(sName, sValue, ParameterDirection.Input))
        Return sName
    End Function

    ''' <summary>
    ''' Admin delete search. The inner join keeps only the owner's rows in the current enterprise
    ''' and practice with this list's flag 'Y', and returns all three flags for the image and Tag.
    ''' There is no empty-criteria warning, so the result is never empty.
    ''' </summary>
    Private Function GetAdminDelSearchSQL() As String
        Dim sWhere As String = String.Empty
        Dim sFilter As String = String.Empty
        Dim sSearchParams As String = String.Empty
        Dim sMsg As String = String.Empty
        Dim sTitle As String = String.Empty
        Dim sQty As String = String.Empty
        Dim sScopFilter As String = String.Empty

        sFilter = GetInputSearchFilter("P")

        ' The error text below names GetAdminSearchPatSQL, not this method.
        Select Case miScopingLevel
            Case SCOPING_LEVEL_SYSTEM : sScopFilter = String.Empty
            Case SCOPING_LEVEL_ENTERPRISE : sScopFilter = _
                String.Format(" AND P.enterprise_id = '{0}' AND P.practice_id = '{1}' ", _
                              msEnterpriseID, msPracticeID)
            Case SCOPING_LEVEL_PRACTICE : sScopFilter = String.Format(" AND P.practice_id = '{0}' ", _
                                                                      msPracticeID)
            Case Else
                Throw New ApplicationException("Unexpected scoping level value of '" & miScopingLevel & "' " & _
                                               "encountered in InclusionExclusionList::SelectPatientDlg::GetAdminSearchPatSQL()")
        End Select

        sWhere = sScopFilter & sFilter

        If mbInclLst Then
            sSearchParams = String.Format("SELECT P.person_id, P.person_nbr, T.med_rec_nbr, P.last_name, P.first_name, P.middle_name, " & _
                                          "X.incl_ind, X.excl_ind, X.share_ind " & _
                                          "FROM person P " & _
                                          "LEFT OUTER JOIN patient T " & _
                                          "ON T.person_id = P.person_id " & _
                                          "AND T.enterprise_id = '{0}' AND T.practice_id = '{1}' " & _
                                          "INNER JOIN user_person_filter X " & _
                                          "ON X.person_id = P.person_id " & _
                                          "AND X.user_id = {2} " & _
                                          "AND X.enterprise_id = '{3}' " & _
                                          "AND X.practice_id = '{4}' " & _
                                          "WHERE X.incl_ind = 'Y' " & _
                                          "{5} " & _
                                          "ORDER BY last_name, first_name, middle_name", _
                                          msEnterpriseID, msPracticeID, _
                                          miListOwnerUserID, _
                                          msEnterpriseID, msPracticeID, _
                                          sWhere)
        Else
            sSearchParams = String.Format("SELECT P.person_id, P.person_nbr, T.med_rec_nbr, P.last_name, P.first_name, P.middle_name, " & _
                                          "X.incl_ind, X.excl_ind, X.share_ind " & _
                                          "FROM person P " & _
                                          "LEFT OUTER JOIN patient T " & _
                                          "ON T.person_id = P.person_id " & _
                                          "AND T.enterprise_id = '{0}' AND T.practice_id = '{1}' " & _
                                          "INNER JOIN user_person_filter X " & _
                                          "ON X.person_id = P.person_id " & _
                                          "AND X.user_id = {2} " & _
                                          "AND X.enterprise_id = '{3}' " & _
                                          "AND X.practice_id = '{4}' " & _
                                          "WHERE X.excl_ind = 'Y' " & _
                                          "{5} " & _
                                          "ORDER BY last_name, first_name, middle_name", _
                                          msEnterpriseID, msPracticeID, _
                                          miListOwnerUserID, _
                                          msEnterpriseID, msPracticeID, _
                                          sWhere)
        End If

        Return sSearchParams
    End Function


    ''' <summary>
    ''' Non-admin delete search. Like the admin version, but X is not limited to the current
    ''' enterprise or practice, and the U join keeps only persons on the acting user's
    ''' inclusion-only rows. Slot {4} takes the scope and criteria.
    ''' </summary>
    Private Function GetDelSearchPatSQL() As String

        Dim sWhere As String = String.Empty
        Dim sFilter As String = String.Empty
        Dim sSearchParams As String = String.Empty
        Dim sMsg As String = String.Empty
        Dim sTitle As String = String.Empty
        Dim sQty As String = String.Empty
        Dim sScopFilter As String = String.Empty

        sFilter = GetInputSearchFilter("P")

        Select Case miScopingLevel
            Case SCOPING_LEVEL_SYSTEM : sScopFilter = String.Empty
            Case SCOPING_LEVEL_ENTERPRISE : sScopFilter = _
                String.Format(" AND P.enterprise_id = '{0}' AND P.practice_id = '{1}' ", _
                              msEnterpriseID, msPracticeID)
            Case SCOPING_LEVEL_PRACTICE : sScopFilter = String.Format(" AND P.practice_id = '{0}' ", _
                                                                      msPracticeID)
            Case Else
                Throw New ApplicationException("Unexpected scoping level value of '" & miScopingLevel & "' " & _
                                               "encountered in InclusionExclusionList::SelectPatientDlg::GetAdminSearchPatSQL()")
        End Select

        sWhere = sScopFilter & sFilter

        If mbInclLst Then
            sSearchParams = String.Format("SELECT P.person_id, P.person_nbr, med_rec_nbr, last_name, first_name, middle_name, " & _
                                          "X.incl_ind, X.excl_ind, X.share_ind " & _
                                          "FROM person P " & _
                                          "LEFT OUTER JOIN patient T " & _
                                          "ON T.person_id = P.person_id " & _
                                          "AND T.enterprise_id = '{0}' AND T.practice_id = '{1}' " & _
                                          "INNER JOIN user_person_filter X " & _
                                          "ON X.person_id = P.person_id " & _
                                          "AND X.user_id = {2} " & _
                                          "JOIN user_person_filter U " & _
                                          "ON U.person_id = P.person_id " & _
                                          "AND U.user_id = {3} " & _
                                          "AND (U.incl_ind = 'Y' and U.excl_ind = 'N') " & _
                                          "WHERE X.incl_ind = 'Y' {4} " & _
                                          "ORDER BY last_name, first_name, middle_name", _
                                          msEnterpriseID, msPracticeID, _
                                          miListOwnerUserID, _
                                          miUserID, _
                                          sWhere)
        Else
            sSearchParams = String.Format("SELECT P.person_id, P.person_nbr, med_rec_nbr, last_name, first_name, middle_name, " & _
                                          "X.incl_ind, X.excl_ind, X.share_ind " & _
                                          "FROM person P " & _
                                          "LEFT OUTER JOIN patient T " & _
                                          "ON T.person_id = P.person_id " & _
                                          "AND T.enterprise_id = '{0}' AND T.practice_id = '{1}' " & _
                                          "INNER JOIN user_person_filter X " & _
                                          "ON X.person_id = P.person_id " & _
                                          "AND X.user_id = {2} " & _
                                          "JOIN user_person_filter U " & _
                                          "ON U.person_id = P.person_id " & _
                                          "AND U.user_id = {3} " & _
                                          "AND U.incl_ind = 'Y' and U.excl_ind = 'N' " & _
                                          "WHERE X.excl_ind = 'Y' {4} " & _
                                          "ORDER BY last_name, first_name, middle_name", _
                                          msEnterpriseID, msPracticeID, _
                                          miListOwnerUserID, _
                                          miUserID, _
                                          sWhere)
        End If

        Return sSearchParams
    End Function


    ''' <summary>
    ''' Called from ItemChecked, so the criteria cannot be edited while rows are checked. ClearAll
    ''' and UpdateExternalList unlock them again.
    ''' </summary>
    Private Sub LockSearchCriteriaCtls()
        Me.txtLastName.Enabled = False
        Me.txtPersonNumber.Enabled = False
        Me.txtMedRecNumber.Enabled = False
        Me.txtL4DSSN.Enabled = False
    End Sub

    Private Sub UnlockSearchCriteriaCtls()
        Me.txtLastName.Enabled = True
        Me.txtPersonNumber.Enabled = True
        Me.txtMedRecNumber.Enabled = True
        Me.txtL4DSSN.Enabled = True
    End Sub

    ''' <summary>
    ''' Setting Checked on each row raises ItemChecked for every row whose state changes. That
    ''' switches the mode and enables or disables the button according to the final count.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged

        Dim lviPat As System.Windows.Forms.ListViewItem = Nothing

        Me.lvwPatients.SuspendLayout()
        For Each lviPat In Me.lvwPatients.Items
            lviPat.Checked = Me.chkSelectAll.Checked
        Next
        lviPat = Nothing
        Me.lvwPatients.ResumeLayout()

    End Sub


    ''' <summary>
    ''' Passes the acting user rather than the list owner, along with the comma-separated quoted ID
    ''' list built in AddPatients.
    ''' </summary>
    Private Sub LogUpdate(ByVal sPersonIDList As String)
        InclListAux.LogUpdate("I", _
                              msEnterpriseID, _
                              msPracticeID, _
                              miUserID, _
                              sPersonIDList)
    End Sub

    ''' <summary>
    ''' Accepts a one-character string in the ranges 0 to 9, a to z, or A to Z, using the string
    ''' comparison in effect for this file.
    ''' </summary>
    Private Function IsAlphaNum(ByVal sChar As String) As Boolean
        If (sChar >= "0" AndAlso sChar <= "9") OrElse _
            (sChar >= "a" AndAlso sChar <= "z") OrElse _
            (sChar >= "A" AndAlso sChar <= "Z") Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Person number allows digits, spaces and "*". Med rec number allows letters, digits, spaces
    ''' and "*". SSN allows digits only. The last name is not checked. The first illegal character
    ''' shows a warning and returns False, so no search runs.
    ''' </summary>
    Private Function IsValidInput() As Boolean

        Dim iIndex As Integer = 0
        Dim sChar As String = String.Empty
        Dim sMsg As String = String.Empty
        Dim sTitle As String = String.Empty
        Dim sPerson As String = String.Empty
        Dim sMedRec As String = String.Empty
        Dim sL4DSSN As String = String.Empty

        sTitle = "Search criteria warning"
        'Special characters are allowed only for wildcard searches.
        sPerson = Me.txtPersonNumber.Text
        sMedRec = Me.txtMedRecNumber.Text
        sL4DSSN = Me.txtL4DSSN.Text

        'PERSON NUMBER
        For iIndex = 0 To sPerson.Length - 1
            sChar = sPerson.Substring(iIndex, 1)
            If IsDigit(sChar) Then Continue For
            'Special characters are allowed only for wildcard searches.
            If (sChar = " ") OrElse (sChar = "*") Then Continue For

            sMsg = "Illegal character in Account ID field." & vbCrLf & _
                   "Account ID can contain only digits or spaces."
            sTitle = "Search criteria warning"
            MessageBox.Show(sMsg, _
                            sTitle, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
            Return False
        Next

        'MED REC Number
        For iIndex = 0 To sMedRec.Length - 1
            sChar = sMedRec.Substring(iIndex, 1)
            If IsAlphaNum(sChar) Then Continue For
            'Special characters are allowed only for wildcard searches.
            If (sChar = " ") OrElse _
               (sChar = "*") Then Continue For
            sMsg = "Illegal character in Other Account ID field. " & vbCrLf & _
                   "Other Account ID can contain only text or spaces."
            MessageBox.Show(sMsg, _
                            sTitle, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
            Return False
        Next

        'SSN
        For iIndex = 0 To sL4DSSN.Length - 1
            sChar = sL4DSSN.Substring(iIndex, 1)
            If Not IsDigit(sChar) Then
                sMsg = "Illegal character in SSN field."
                MessageBox.Show(sMsg, _
                                sTitle, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Maps the two flags to a key in the list view's image list: both give "BothLists", include
    ''' only gives "InclListOnly", exclude only gives "ExclListOnly". Neither gives an empty key,
    ''' which means no image.
    ''' </summary>
    Private Function GetPatListImageKey(ByVal bInclList As Boolean, _
                                        ByVal bExclList As Boolean) As String

        If bInclList AndAlso bExclList Then
            Return "BothLists"
        End If

        If bInclList AndAlso Not bExclList Then
            Return "InclListOnly"
        End If

        If Not bInclList AndAlso bExclList Then
            Return "ExclListOnly"
        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' True only for a single character from "0" to "9". IsValidInput calls it one character at a
    ''' time.
    ''' </summary>
    Private Function IsDigit(ByVal sChar As String) As Boolean
        If (sChar >= "0" AndAlso sChar <= "9") Then
            Return True
        End If
        Return False
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
