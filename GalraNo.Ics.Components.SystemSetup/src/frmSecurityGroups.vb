' Edits which document types each security group may use, and with which permissions. Go loads the
' full document-type catalog, sets up the group tree and the permission grid, builds an enterprise
' > practice > group tree from the database, and shows the form modally. Clicking a group loads
' its security_dynamic rows into a cache keyed by group id and draws one check picture per granted
' permission. Clicking a cell toggles that permission and saves the new bit mask at once. Drill
' edits the group's document-type set through an add/remove dialog, and the context menu copies
' one group's permission rows onto another; the selected group id travels in txtGroupName.Tag, and
' the cache, msGroupDTs and the grid must stay in step.
Option Compare Text
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI

Friend Class frmSecurityGroups
    Inherits NGEPMBaseHelpForm

    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mclstGroups As MITAREXListBox
    Private mclstDocTypes As MITAREXListBox

    ''' <summary>
    ''' Cache of document-type sets keyed by group id. GetGroupDocTypes replaces it on every group
    ''' load with rows for that one group, and cmdDrill adds that group when it had no rows, so it
    ''' holds at most the selected group's set.
    ''' </summary>
    Private mcolGroupDTs As Collection
    ''' <summary>
    ''' Holds group ids, not names: in LoadGroups, sGroupName receives column 5, the id.
    ''' PopulateDocTypeList loads only ids found here.
    ''' </summary>
    Private mlsGroups As New List(Of String)  'Tracking groups that have been added already consistent w/ PB
    ''' <summary>
    ''' Pipe-terminated list of the keys in mcolGroupDTs, for example "42|". cmdDrill splits it to
    ''' test membership without reading the collection.
    ''' </summary>
    Private msGroupDTs As String = String.Empty
    Private moDocTypes As ZENRERODocTypes
    Private mcTrans As New MITAREXTransType

    ''' <summary>
    ''' Row index in lstGroups of the last clicked group, kept as text and converted with CInt
    ''' wherever it is used.
    ''' </summary>
    Private sSelectedGroupIndex As String
    ''' <summary>
    ''' Row index recorded by the Copy Permissions menu item. While it is empty, the Apply menu item
    ''' is not offered.
    ''' </summary>
    Private sCopyGroupIndexId As String

    Private frmAR As frmAddRemove

    Private pFolder As Image
    Private pGroups As Image
    Private pComps As Image
    Private pCheck As Image

    ''' <summary>
    ''' Column positions in lstDocTypes. VIEW through PRINT each hold a check picture for one
    ''' permission, and lstDocTypes_ItemClick maps each one to a bit.
    ''' </summary>
    Const ngCol_DT_GUID As Short = 0
    Const ngCol_DT_STORED As Short = 1
    Const ngCol_DT_DESC As Short = 2
    Const ngCol_DT_VIEW As Short = 3
    Const ngCol_DT_ADD As Short = 4
    Const ngCol_DT_UPDATE As Short = 5
    Const ngCol_DT_DELETE As Short = 6
    Const ngCol_DT_PRINT As Short = 7

    ''' <summary>
    ''' State carried between AddTreeItem calls: the last id added, its level, the current parent
    ''' key, and m_htKeys, which maps each level (as text) to the key of the latest item added at
    ''' that level.
    ''' </summary>
    Private sItemID As String = String.Empty
    Private iLevel As Short = 0
    Private iParent As Integer = -1

    Private m_htKeys As Hashtable = New Hashtable

    ''' <summary>
    ''' Keeps the shared helper and database objects for every later query. Each image field gets a
    ''' 1x1 bitmap so none is Nothing before InitializeControls passes it to SetupImage.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mcMisc = oMisc
        mcODBC = oODBC

        pFolder = New Bitmap(1, 1)
        pGroups = New Bitmap(1, 1)
        pComps = New Bitmap(1, 1)
        pCheck = New Bitmap(1, 1)

    End Sub

    ''' <summary>
    ''' Order matters: the catalog must exist before cmdDrill hands it to frmAddRemove, and the
    ''' controls must be set up before LoadGroups fills them. The cursor is restored before
    ''' ShowDialog so the wait cursor does not stay up while the form is open.
    ''' </summary>
    Public Sub Go()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        HelpFile = HelpFileEnum.SystemAdmin
        HelpTopic = HelpTopicEnum.SecurityGroupsRef

        moDocTypes = New ZENRERODocTypes(mcMisc, mcODBC)

        ' Both flags are set before the catalog's Go so that they apply when the catalog loads.
        moDocTypes.SecurityBypass = True
        moDocTypes.AdminMode = True
        moDocTypes.Go()

        InitializeControls()

        LoadGroups()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' txtGroupName is display-only. Its Tag holds the selected group id, which every permission
    ''' save and cache lookup uses.
    ''' </summary>
    Private Sub InitializeControls()
        Me.Text = "Security Groups"

        MITAREXImages.SetupCommandButton(Me.cmdDrill, "Drill")
        MITAREXImages.SetupImage(pCheck, "CHECK")

        MITAREXImages.SetupImage(pGroups, "PEOPLEPIC")
        MITAREXImages.SetupImage(pComps, "PRACTICES")
        MITAREXImages.SetupImage(pFolder, "LISTFOLDER")

        With txtGroupName
            .Enabled = False
            .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            .ForeColor = Color.FromName(mcMisc.mmDisabledText)
        End With

        mclstGroups = lstGroups
        With mclstGroups
            .SetDefault(lstGroups)

            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .ButtonStyle = ListboxButtonStyle.ShowButtons
            .TreeLineStyle = ListboxTreeLineStyle.TreeLines

            .SelectStyle = ListboxSelectStyle.FullRowHilight
            .NoFocusStyle = ListboxNoFocusStyle.ShowInvisible
            .Columns = 1

            .ColumnWidth(0) = 100

            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
            .ColHeaderAppearance = ListBoxHeaderAppearance.No3D
            .Clear()

            lstGroups.ItemStyle = ListBoxItemStyles.Row
        End With

        mclstDocTypes = lstDocTypes
        With mclstDocTypes
            .Init(mcMisc, mcODBC)
            .SetDefault(lstDocTypes)

            ' The column count must reach ngCol_DT_PRINT (7), the highest index that the other
            ' methods write to.
            .Columns = 8

            ' HIDE FIRST 2 COLUMNS GUID & STORED
            .ColumnWidth(ngCol_DT_GUID) = 0
            .ColumnWidth(ngCol_DT_STORED) = 0

            .ColumnWidth(ngCol_DT_DESC) = 147
            .ColumnText(ngCol_DT_DESC) = "Document Type"
            .ColumnWidth(ngCol_DT_VIEW) = 60
            .ColumnText(ngCol_DT_VIEW) = "View"

            ' HIDE CREATE,DELETE, UPDATE COLUMNS.
            .ColumnWidth(ngCol_DT_ADD) = 0
            ' Add, Update and Delete stay zero width but still receive check pictures. Their bits
            ' therefore still enter the mask saved by lstDocTypes_ItemClick, and cmdDrill grants
            ' them to new rows.
            .ColumnText(ngCol_DT_ADD) = "Add"
            .ColumnStyle(ngCol_DT_ADD) = 256

            .ColumnWidth(ngCol_DT_UPDATE) = 0
            .ColumnText(ngCol_DT_UPDATE) = "Update"
            .ColumnStyle(ngCol_DT_UPDATE) = 256

            .ColumnWidth(ngCol_DT_DELETE) = 0
            .ColumnText(ngCol_DT_DELETE) = "Delete"
            .ColumnStyle(ngCol_DT_DELETE) = 256

            .ColumnWidth(ngCol_DT_PRINT) = 60
            .ColumnText(ngCol_DT_PRINT) = "Print"

            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
            .ColHeaderAppearance = ListBoxHeaderAppearance.Etched
            .Clear()
            lstDocTypes.ItemStyle = ListBoxItemStyles.Row
            .SelectStyle = ListboxSelectStyle.FullRowHilight

        End With
    End Sub

    ''' <summary>
    ''' Builds the group tree with three nested scans of one result set: enterprises at level 0,
    ''' their practices at level 1, and each practice's groups at level 2.
    ''' </summary>
    Private Sub LoadGroups()
        Dim sGroupArray(,) As String
        Dim sPracId As String = String.Empty
        Dim sGroupId As String = String.Empty
        Dim sEntId As String = String.Empty
        Dim sGroupName As String = String.Empty
        Dim sSQL As String = String.Empty
        Dim dError As Short
        Dim iRows As Integer
        Dim i As Short
        Dim j As Integer
        Dim k As Integer

        sSQL = "SELECT e.enterprise_name,sg.enterprise_id, p.practice_name,sg.practice_id, sg.group_id,sg.group_name "
        sSQL = sSQL & "FROM security_groups sg,enterprise e,practice p "
        sSQL = sSQL & "WHERE sg.enterprise_id = e.enterprise_id "
        sSQL = sSQL & "AND sg.practice_id = p.practice_id "
        sSQL = sSQL & "ORDER BY e.enterprise_name, e.enterprise_id, p.practice_name, p.practice_id, sg.group_name"

        ' The result is read with 1-based column indexes: 1 enterprise name, 2 enterprise id, 3
        ' practice name, 4 practice id, 5 group id, 6 group name. iRows is the row count.
        sGroupArray = modFunctions.GetDataArray_(mcMisc, mcODBC, sSQL, dError, iRows, Nothing)

        mlsGroups.Clear()

        With mclstGroups
            ' BulkUpdate brackets the adds. Afterwards, Expand(0, ...) opens the first top-level
            ' item.
            .BulkUpdate = True
            For i = 1 To iRows
                'ngPractice
                If sPracId <> sGroupArray(2, i) Then
                    sPracId = sGroupArray(2, i)
                    sEntId = sGroupArray(1, i)
                    AddTreeItem(sEntId, sPracId, 0, pComps)
                    'ngSecurity
                    For j = 1 To iRows
                        If sGroupId <> sGroupArray(4, j) Then
                            sGroupId = sGroupArray(4, j)
                            If sGroupArray(2, j) = sPracId Then
                                AddTreeItem(sGroupArray(3, j), sGroupId, 1, pFolder)
                                'ADD
                                For k = 1 To iRows
                                    If sGroupArray(4, k) = sGroupArray(4, j) Then
                                        If sGroupName <> sGroupArray(5, k) Then
                                            sGroupName = sGroupArray(5, k)
                                            'HACK CONSISTENT APPROACH W/ PB
                                            mlsGroups.Add(sGroupName)
                                            AddTreeItem(sGroupArray(6, k), sGroupName, 2, pGroups)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Next
            .BulkUpdate = False
            .Expand(0, True, True)
        End With

    End Sub

    ''' <summary>
    ''' Adds one row to lstGroups under the latest item one level up. It relies on items arriving in
    ''' tree order, parents before children.
    ''' </summary>
    Sub AddTreeItem(ByVal sName As String, ByVal sID As String, ByVal iItemLevel As Integer, Optional ByVal pImage As Image = Nothing)
        Dim bAddLevel As Boolean = False
        Dim sKey As String = String.Empty

        ' A level change clears sItemID so the first item at the new level is never taken for a
        ' duplicate. It also marks that the parent must be recomputed.
        If iLevel <> iItemLevel Then
            bAddLevel = True
            iLevel = iItemLevel
            sItemID = String.Empty
        End If

        With mclstGroups
            ' Consecutive calls with the same id at the same level are ignored.
            If sItemID <> sID Then
                sItemID = sID
                'ngCheckAddLevel
                If bAddLevel Then
                    ' The parent is the latest key at the level above; level 0 has none (-1).
                    ' Siblings reuse iParent because it is only recomputed on a level change. For
                    ' example, after a group at level 2, the next practice (level 1) takes the key
                    ' stored under m_htKeys("0") as its parent.
                    iParent = If(iLevel = 0, -1, CInt(m_htKeys(CStr(iLevel - 1))))
                End If

                sKey = CStr(.AddTreeItem(sName, iParent, iLevel))
                m_htKeys(CStr(iLevel)) = sKey
                ' Stores the id on the row. lstGroups_MouseUp and CopyGroupPermissions read it
                ' back with ItemDataString.
                .ItemDataString(-1, sKey) = sItemID
                'ngSetImage
                If pImage IsNot Nothing Then
                    .CellPictureAlign(-1, 0, sKey) = PictureHAlignments.ccHLeft
                    .CellPicture(-1, 0, sKey) = pImage
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds mcolGroupDTs and msGroupDTs from the database for one group, one document-type
    ''' object per permission row.
    ''' </summary>
    Private Sub GetGroupDocTypes(ByVal sGroupID As String)
        Dim sGroupDTsArray(,) As String
        Dim dblError As Short
        Dim iRows As Integer
        Dim lErr As Short
        Dim i As Integer
        Dim sCurGroupGUID As String = String.Empty

        Dim DTs As ZENRERODocTypes = Nothing
        Dim DT As ZENRERODocType = Nothing

        ' SHOULD ALSO CONTAIN OBJECTS & ITS PERMISSIONS.
        Try
            sGroupDTsArray = Nothing
            mcolGroupDTs = New Collection
            msGroupDTs = String.Empty

            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "security_dynamic sd INNER JOIN doc_type_mstr dtm ON dtm.doc_type_id = sd.doc_type_id "


                'ngGroupSecurities
                .Columns = "sd.group_id,sd.doc_type_id, dtm.description, dtm.doc_type_id, sd.perm_value "
                ' Limits the rows to the given group and to document types not flagged deleted.
                ' Ordering by description fixes the grid order.
                .Where = "where sd.group_id = " & sGroupID & " and dtm.delete_ind = 'N'"
                .OrderBy = "ORDER BY dtm.description"
            End With
            ' The array is read 1-based: 1 group id, 2 doc type id, 3 description, 5 permission
            ' value.
            lErr = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sGroupDTsArray, dblError, iRows, Nothing))
            If iRows > 0 Then
                'ngGroupDocTypes
                For i = 1 To iRows
                    'ngNewGroup
                    If sCurGroupGUID <> sGroupDTsArray(1, i) Then
                        If DTs IsNot Nothing Then
                            mcolGroupDTs.Add(DTs, sCurGroupGUID)
                            msGroupDTs = msGroupDTs & sCurGroupGUID & "|"
                            DTs = Nothing
                        End If
                        DTs = New ZENRERODocTypes(mcMisc, mcODBC)
                    End If
                    sCurGroupGUID = sGroupDTsArray(1, i)
                    DT = New ZENRERODocType(mcMisc, mcODBC)
                    ' ColKey and GUID both take the doc type id, so later DTs.Item(guid) and
                    ' DTs.Remove(guid) find this entry.
                    DT.ColKey = sGroupDTsArray(2, i)
                    DT.GUID = sGroupDTsArray(2, i)
                    DT.Description = sGroupDTsArray(3, i)
                    ' perm_value is the same bit mask that lstDocTypes_ItemClick builds.
                    DT.Security.SetPermission(CInt(sGroupDTsArray(5, i)))
                    DTs.Add(DT)
                    DT = Nothing
                Next i
                ' Flushes the last set. Inside the loop, a set is added only when the next id
                ' differs.
                If DTs IsNot Nothing Then
                    mcolGroupDTs.Add(DTs, sCurGroupGUID)
                    msGroupDTs = msGroupDTs & sCurGroupGUID & "|"
                    DTs = Nothing
                End If
            End If
        Finally
            DT = Nothing
            DTs = Nothing
            sGroupDTsArray = Nothing
        End Try
    End Sub


    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Lets the user change which document types the selected group has. Types added are saved with
    ''' every permission, and types removed are saved with none and dropped from the grid and the
    ''' cache.
    ''' </summary>
    Private Sub cmdDrill_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDrill.Click
        Dim iCount As Short
        Dim sDocTypes As String = String.Empty
        Dim aGroupLookup() As String
        Dim sCurGroupGUID As String = String.Empty
        Dim sLookupGroup As String = String.Empty
        Dim DTs As ZENRERODocTypes
        Dim DT As ZENRERODocType
        Dim DTNew As ZENRERODocType

        On Error GoTo Err_Renamed
        ' Tag is set only when a level-2 group row is clicked.
        If String.IsNullOrEmpty(txtGroupName.Tag) Then
            mcMisc.ShowMessageBox("Please select a group", MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, "GalraNo")
            GoTo Exit_Renamed
        End If
        frmAR = New frmAddRemove(mcMisc, mcODBC)
        sDocTypes = String.Empty
        ' The current GUIDs are joined without separators. frmAddRemove receives them and returns
        ' the edited selection in the same property.
        If mclstDocTypes.ListCount > 0 Then
            For Each DT In mcolGroupDTs.Item(txtGroupName.Tag)
                sDocTypes = sDocTypes & DT.GUID
            Next DT
            DT = Nothing
        End If
        With frmAR
            .DocTypes = moDocTypes
            .GroupDocTypeGUIDS = sDocTypes
            .Go()
            If .Cancelled Then
                GoTo Exit_Renamed
            Else
                sDocTypes = .GroupDocTypeGUIDS
            End If
        End With
        'BusinessProcess: DELTE/ADD AMONG LIST NOT COLLECTION
        sCurGroupGUID = txtGroupName.Tag
        'BusinessProcess: LOOK UP TO SEE IF ITS LOADED IN COLLECTION.COLLECT IN TEMP NOT TO MODY OBJECT
        aGroupLookup = Split(msGroupDTs, "|")

        'ngAryntoCol
        For iCount = 0 To UBound(aGroupLookup) - 1
            If sCurGroupGUID = aGroupLookup(iCount) Then
                sLookupGroup = aGroupLookup(iCount)
            End If
        Next iCount

        ' A group found in the list reuses its cached set. Otherwise a new set is built here and
        ' registered after the loop.
        If Not String.IsNullOrEmpty(sLookupGroup) Then
            DTs = CType(mcolGroupDTs.Item(txtGroupName.Tag), ZENRERODocTypes)
        Else
            'ngNewGroup
            DTs = New ZENRERODocTypes(mcMisc, mcODBC)
        End If

        With mclstDocTypes
            .BulkUpdate = True
            'ngObjsChecked
            For Each DT In moDocTypes
                ' Membership is a case-insensitive substring test on the joined GUID string.
                If InStr(1, sDocTypes, DT.GUID, CompareMethod.Text) > 0 Then
                    If Not DocTypeExists(DT.GUID) Then
                        ' A newly chosen type gets a row with all five checks and is saved with
                        ' 31, the sum of bits 1+2+4+8+16 used in lstDocTypes_ItemClick.
                        DTNew = New ZENRERODocType(mcMisc, mcODBC)
                        DTNew.GUID = DT.GUID
                        DTNew.Description = DT.Description
                        .AddItem(String.Empty, -333)

                        ' The "Y" in STORED is what DocTypeExists looks for.
                        .CellText((.ListCount) - 1, ngCol_DT_STORED) = "Y"
                        .CellText((.ListCount) - 1, ngCol_DT_GUID) = DTNew.GUID
                        .CellText((.ListCount) - 1, ngCol_DT_DESC) = DTNew.Description

                        .CellPicture((.ListCount) - 1, ngCol_DT_VIEW, Nothing) = pCheck
                        .CellPictureAlign((.ListCount) - 1, ngCol_DT_VIEW, Nothing) = PictureHAlignments.ccHRight

                        .CellPicture((.ListCount) - 1, ngCol_DT_ADD, Nothing) = pCheck
                        .CellPictureAlign((.ListCount) - 1, ngCol_DT_ADD, Nothing) = PictureHAlignments.ccHRight

                        .CellPicture((.ListCount) - 1, ngCol_DT_DELETE, Nothing) = pCheck
                        .CellPictureAlign((.ListCount) - 1, ngCol_DT_DELETE, Nothing) = PictureHAlignments.ccHRight

                        .CellPicture((.ListCount) - 1, ngCol_DT_PRINT, Nothing) = pCheck
                        .CellPictureAlign((.ListCount) - 1, ngCol_DT_PRINT, Nothing) = PictureHAlignments.ccHRight


                        .CellPicture((.ListCount) - 1, ngCol_DT_UPDATE, Nothing) = pCheck
                        .CellPictureAlign((.ListCount) - 1, ngCol_DT_UPDATE, Nothing) = PictureHAlignments.ccHRight

                        DTNew.Security.Save(31, txtGroupName.Tag, .TextMatrix((.ListCount) - 1, ngCol_DT_GUID, Nothing), False)
                        DTs.Add(DTNew)
                    End If
                Else
                    'ngNotInList
                    If DocTypeExists(DT.GUID) Then
                        For iCount = .ListCount - 1 To 0 Step -1
                            If .TextMatrix(iCount, ngCol_DT_GUID, Nothing) = DT.GUID Then
                                DTs = CType(mcolGroupDTs.Item(txtGroupName.Tag), ZENRERODocTypes)
                                DTs.Item(DT.GUID).Security.Save(0, txtGroupName.Tag, .TextMatrix(iCount, ngCol_DT_GUID, Nothing), True)

                                DTs.Remove(DT.GUID)
                                .RemoveItem(iCount, Nothing, False)
                                Exit For
                            End If
                        Next iCount
                    End If
                End If
            Next DT
            .BulkUpdate = False
            DT = Nothing

            ' Re-sorts by description, because new rows were appended at the end.
            .SortDependents(-1, ngCol_DT_DESC, 0, False, "")

            'ngNewGroup
            If String.IsNullOrEmpty(sLookupGroup) Then
                'ngAddCollection
                mcolGroupDTs.Add(DTs, txtGroupName.Tag)
                ' Keeps msGroupDTs matching the collection keys.
                msGroupDTs = msGroupDTs & txtGroupName.Tag & "|"
            End If
            DTs = Nothing
        End With
Exit_Renamed:
        DTs = Nothing
        DTNew = Nothing
        Exit Sub
' Any runtime error above is reported through MMErrorMsg, and then the common exit path runs.
Err_Renamed:
        mcMisc.MMErrorMsg(Err, "cmdDrill", "frmSecurityGroups")
        GoTo Exit_Renamed
    End Sub

    ''' <summary>
    ''' Linear scan of the grid. Only rows marked "Y" in STORED count, and a GUID match returns
    ''' True.
    ''' </summary>
    Private Function DocTypeExists(ByVal sDTGuid As String) As Boolean
        Dim bFound As Boolean = False
        Dim i As Integer

        With mclstDocTypes
            For i = 0 To (.ListCount - 1)
                If .TextMatrix(i, ngCol_DT_STORED, Nothing) = "Y" Then
                    If .TextMatrix(i, ngCol_DT_GUID, Nothing) = sDTGuid Then
                        bFound = True
                        Exit For
                    End If
                End If
            Next
        End With
        DocTypeExists = bFound
    End Function

    ''' <summary>
    ''' Drops the cached collection and the check picture.
    ''' </summary>
    Private Sub Form_Terminate_Renamed()
        mcolGroupDTs = Nothing
        pCheck = Nothing
    End Sub

    ''' <summary>
    ''' Clears per-session state and image references when the form closes.
    ''' </summary>
    Private Sub frmSecurityGroups_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        msGroupDTs = String.Empty

        pCheck = Nothing
        pFolder = Nothing
        pGroups = Nothing
        pComps = Nothing
        mcTrans = Nothing
    End Sub

    ''' <summary>
    ''' Toggles one permission cell, then recomputes the row's whole mask from its pictures and
    ''' saves it for the selected group.
    ''' </summary>
    Private Sub lstDocTypes_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstDocTypes.ItemClick
        Static fIsLstDoctypesItemClicked As Boolean
        Dim oDTs As ZENRERODocTypes
        Dim lCellPermVal As Short
        Dim i As Short
        Dim lRPermValue As Short
        On Error GoTo ErrorHandler
        'ngEventHandled
        If fIsLstDoctypesItemClicked = True Then
            fIsLstDoctypesItemClicked = False
            Exit Sub
        End If

        fIsLstDoctypesItemClicked = True


        ' Index -1 is not a row. It still uses up the alternate-call flag set just above.
        If Index = -1 Then 'DWS-22 Logic change to toggle checkbox.
            Exit Sub
        End If
        With mclstDocTypes
            i = CShort(Index)
            'ngOnOff
            If ColNum <> ngCol_DT_DESC Then
                ' An MITAREXNullImage in a cell is treated as unchecked. Any other picture counts
                ' as checked.
                If TypeOf .CellPicture((i), (ColNum), Nothing) Is MITAREXListBox.MITAREXNullImage Then
                    .CellPicture((i), (ColNum), Nothing) = pCheck
                    .CellPictureAlign((i), (ColNum), Nothing) = PictureHAlignments.ccHRight
                Else
                    .CellPicture((i), (ColNum), Nothing) = Nothing
                    ' Turning View off also clears Print. Turning View back on does not restore
                    ' Print.
                    If ColNum = ngCol_DT_VIEW Then
                        .CellPicture((i), ngCol_DT_PRINT, Nothing) = Nothing
                    End If
                End If
            End If
            'ngSetPermV
            For j As Short = ngCol_DT_VIEW To ngCol_DT_PRINT
                If Not TypeOf .CellPicture((i), (j), Nothing) Is MITAREXListBox.MITAREXNullImage Then
                    Select Case j
                        Case ngCol_DT_ADD
                            lRPermValue = 1
                        Case ngCol_DT_VIEW
                            lRPermValue = 2
                        Case ngCol_DT_UPDATE
                            lRPermValue = 4
                        Case ngCol_DT_DELETE
                            lRPermValue = 8
                        Case ngCol_DT_PRINT
                            lRPermValue = 16

                    End Select
                    lCellPermVal = lCellPermVal + lRPermValue
                End If
            Next j
            ' Looks up the cached set by the group id in Tag and saves the mask for the row's doc
            ' type GUID.
            oDTs = CType(mcolGroupDTs.Item(txtGroupName.Tag), ZENRERODocTypes)
            'ngSaveChange
            oDTs.Item(.TextMatrix((i), ngCol_DT_GUID, Nothing)).Security.Save((lCellPermVal), txtGroupName.Tag, .TextMatrix((i), ngCol_DT_GUID, Nothing), False)

        End With
Exit_Renamed:
        Exit Sub
ErrorHandler:
        mcMisc.ShowMessageBox(Err.Description & " ZENREROSystem:frmSecurityGroups:ItemClick.", MsgBoxStyle.Critical, "")
        GoTo Exit_Renamed


    End Sub

    ''' <summary>
    ''' Group ids not in mlsGroups are ignored, and the grid is left unchanged.
    ''' </summary>
    Private Sub PopulateDocTypeList(ByVal sGroupId As String)
        'BusinessProcess: GET ALL OBJECTS FOR A PERTICULAR SELECTED GROUP,SORT BY DT DESC
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim DT As ZENRERODocType
        Try
            If mlsGroups.Contains(sGroupId) Then

                GetGroupDocTypes(sGroupId)
                With mclstDocTypes
                    .Clear()
                    ' The Count check guards Item(sGroupId), which throws on a missing key when
                    ' the group had no rows. In that case the grid stays empty.
                    If mcolGroupDTs.Count > 0 Then
                        For Each DT In mcolGroupDTs.Item(sGroupId)
                            .AddItem(String.Empty, -333)

                            .CellText((.ListCount) - 1, ngCol_DT_GUID) = DT.GUID
                            .CellText((.ListCount) - 1, ngCol_DT_STORED) = "Y"
                            .CellText((.ListCount) - 1, ngCol_DT_DESC) = DT.Description
                            ' Each permission flag decides whether its column gets a check
                            ' picture. A cell without one reads as unchecked in
                            ' lstDocTypes_ItemClick.
                            If DT.Security.View Then
                                .CellPicture((.ListCount) - 1, ngCol_DT_VIEW, Nothing) = pCheck
                                .CellPictureAlign((.ListCount) - 1, ngCol_DT_VIEW, Nothing) = PictureHAlignments.ccHRight
                            End If
                            If DT.Security.Create Then
                                .CellPicture((.ListCount) - 1, ngCol_DT_ADD, Nothing) = pCheck
                                .CellPictureAlign((.ListCount) - 1, ngCol_DT_ADD, Nothing) = PictureHAlignments.ccHRight
                            End If
                            If DT.Security.Delete Then
                                .CellPicture((.ListCount) - 1, ngCol_DT_DELETE, Nothing) = pCheck
                                .CellPictureAlign((.ListCount) - 1, ngCol_DT_DELETE, Nothing) = PictureHAlignments.ccHRight
                            End If
                            If DT.Security.AllowPrint Then
                                .CellPicture((.ListCount) - 1, ngCol_DT_PRINT, Nothing) = pCheck
                                .CellPictureAlign((.ListCount) - 1, ngCol_DT_PRINT, Nothing) = PictureHAlignments.ccHRight
                            End If
                            If DT.Security.Udpate Then
                                .CellPicture((.ListCount) - 1, ngCol_DT_UPDATE, Nothing) = pCheck
                                .CellPictureAlign((.ListCount) - 1, ngCol_DT_UPDATE, Nothing) = PictureHAlignments.ccHRight
                            End If
                        Next
                    End If
                    .SortDependents(-1, ngCol_DT_DESC, 0, False, "")
                End With

            End If
        Catch ex As Exception
            Throw
        Finally
            ' Restores the cursor even when the load throws.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Handles clicks on group rows: loads the clicked group and, on a right click, offers the copy
    ''' and apply menu items.
    ''' </summary>
    Private Sub lstGroups_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstGroups.MouseUp
        Static fLstGroupsMouseUp As Boolean
        ' Finally clears the flag at the end of every pass. The guard therefore drops only a call
        ' that arrives while a previous pass is still running.
        If fLstGroupsMouseUp = True Then
            fLstGroupsMouseUp = False
            Exit Sub
        End If

        fLstGroupsMouseUp = True
        Try
            Dim ListClick As Integer
            Dim strId As String
            Dim context As ContextMenu
            Dim menuItem As String
            Dim sourceGroupEnt As String
            Try
                'ngHitTest
                ListClick = lstGroups.HitTest(CInt(X), CInt(Y))
                With mclstGroups
                    'ngLevel2
                    If .ItemLevel(ListClick, (ListClick)) = 2 Then
                        strId = Trim(.ItemDataString(ListClick, (ListClick)))
                        ' Compares the integer row with the stored text index. A different row
                        ' reloads txtGroupName, its Tag and the document types.
                        If ListClick <> sSelectedGroupIndex Then
                            txtGroupName.Text = .TextMatrix(ListClick, 0, ListClick)
                            txtGroupName.Tag = strId
                            PopulateDocTypeList(strId)
                        End If
                        'DWS-22
                        If Button = 2 Then
                            context = New ContextMenu()
                            ' Copy is offered only when the group shows at least one document
                            ' type.
                            If mclstDocTypes.Items.Count > 0 Then
                                context.MenuItems.Add("Copy Permissions", AddressOf SetupCopyGroupPermissions)
                            End If

                            ' Apply is offered once a source has been recorded and the clicked row
                            ' is a different row. The label shows the source's parent row text and
                            ' group name.
                            If Not String.IsNullOrEmpty(sCopyGroupIndexId) AndAlso ListClick <> sCopyGroupIndexId Then
                                sourceGroupEnt = mclstGroups.TextMatrix(mclstGroups.GetParentRowIndex(CInt(sCopyGroupIndexId)), 0, mclstGroups.GetParentRowIndex(CInt(sCopyGroupIndexId)))
                                menuItem = String.Format("Apply Permissions from '{0}\{1}'", sourceGroupEnt, mclstGroups.TextMatrix(CInt(sCopyGroupIndexId), 0, sCopyGroupIndexId))
                                context.MenuItems.Add(menuItem, AddressOf CopyGroupPermissions)
                            End If

                            context.Show(lstGroups, New Point(CInt(X), CInt(Y)))
                        End If

                        ' Kept for the next click's comparison and for the two copy handlers.
                        sSelectedGroupIndex = CStr(ListClick)
                    End If
                    'DWS-22
                End With
            Catch ex As Exception
                mcMisc.MMErrorMsg(ex, "lstGroups_MouseUp", "frmSecurityGroups")
            End Try
        Finally
            fLstGroupsMouseUp = False
        End Try
    End Sub

    ''' <summary>
    ''' Records the selected group's row index as the copy source. Nothing is read from the database
    ''' until Apply.
    ''' </summary>
    Private Sub SetupCopyGroupPermissions(ByVal sender As Object, ByVal e As System.EventArgs)
        sCopyGroupIndexId = sSelectedGroupIndex
    End Sub

    ''' <summary>
    ''' Builds source and target labels from each row and its parent row, asks for confirmation, and
    ''' on Yes copies using the group ids stored on the rows.
    ''' </summary>
    Private Sub CopyGroupPermissions(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim intResult As Integer
        Dim message As String
        Dim sourceGroupName As String
        Dim sourceGroupEnt As String
        Dim targetGroupName As String
        Dim targetGroupEnt As String

        Try
            sourceGroupEnt = mclstGroups.TextMatrix(mclstGroups.GetParentRowIndex(CInt(sCopyGroupIndexId)), 0, mclstGroups.GetParentRowIndex(CInt(sCopyGroupIndexId)))
            sourceGroupName = mclstGroups.TextMatrix(CInt(sCopyGroupIndexId), 0, sCopyGroupIndexId)

            targetGroupEnt = mclstGroups.TextMatrix(mclstGroups.GetParentRowIndex(CInt(sSelectedGroupIndex)), 0, mclstGroups.GetParentRowIndex(CInt(sSelectedGroupIndex)))
            targetGroupName = mclstGroups.TextMatrix(CInt(sSelectedGroupIndex), 0, sSelectedGroupIndex)

            message = String.Format("Do you want to copy document type permissions from '{0}\{1}' to group '{2}\{3}'? All existing permissions in '{2}\{3}' will be replaced.", sourceGroupEnt, sourceGroupName, targetGroupEnt, targetGroupName)
            intResult = mcMisc.ShowMessageBox(message, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "GalraNo")
            If intResult = MsgBoxResult.Yes Then
                DuplicateGroupPermission(Trim(mclstGroups.ItemDataString(CInt(sCopyGroupIndexId), sCopyGroupIndexId)), Trim(mclstGroups.ItemDataString(CInt(sSelectedGroupIndex), sSelectedGroupIndex)))
            End If
        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, "ApplyPermissions", "frmSecurityGroups")
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the target's permission rows with copies of the source's. push(1) deletes the
    ''' target rows. push(2) inserts the source rows under the target id with newid() keys,
    ''' GETDATE() timestamps and the current user as creator and modifier. Index 0 of push is left
    ''' empty.
    ''' </summary>
    Private Sub DuplicateGroupPermission(ByVal sSourceGroupID As String, ByVal sTargetGroupID As String)
        Dim transType As New MITAREXTransType
        Dim push(2) As MITAREXTransTSType
        Dim lErr As Short
        Dim sSQL As String

        Try
            push(1) = New MITAREXTransTSType
            push(1).SQL = String.Format("delete from security_dynamic where group_id = {0}", sTargetGroupID)

            sSQL = String.Format("insert into security_dynamic(security_id,group_id,doc_type_id,perm_value,create_timestamp,created_by,modify_timestamp,modified_by) select newid(), {0}, doc_type_id, perm_value, GETDATE(), {1}, GETDATE(), {1} " _
                                 & "from security_dynamic where group_id = {2}", sTargetGroupID, mcMisc.User, sSourceGroupID)
            push(2) = New MITAREXTransTSType
            push(2).SQL = sSQL

            ' Both statements go to DBExecManyTS in one call, and its result passes through
            ' mcMisc.Process.
            lErr = mcMisc.Process(mcODBC.DBExecManyTS(push, False, False))

            ' Reloads the grid from the database for the target group.
            PopulateDocTypeList(sTargetGroupID)

        Catch ex As Exception
            Throw
        End Try

    End Sub

End Class
