Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Data
Imports GalraNo.Core


Friend Class frmUser
    Private msarrPractice() As String
    Private msarrEnterprice() As String
    Const MAIN_TOP_OFFSET As Short = 120
    Const MAIN_LEFT_OFFSET As Short = 120
    Const TOP_OFFSET As Short = 90
    Const LEFT_OFFSET As Short = 75
    Const MAIN_OFFSET As Short = 75
    Private mbLockFlag As Boolean 'used to prevent double events due to disabled form
    Private mInstanceMgr As New GalraNo.Core.InstanceMgr("NGCmnDlgs")
    'App Vars
    Private mcDBClient As DatabaseClient 'Application DB connection
    Private msDSN As String
    Private msLastUsrSrchFilter As String
    Private msXmlBuff As String
    Private msRestoreSQL As String
    Private mRetMode As NGSearchDialogs.RETURN_MODE  'determines what type of data should be returned by control
    Private mSelMode As NGSearchDialogs.SELECTION_MODE 'determines multiselect mode for the list
    Private mCurrSystem As SearchUsers.CURRENT_SYSTEM
    Private mbSrchByPractice As Boolean  'determines if practice filtering is used in this desktop
    Private mbSrchByEmploeeNum As Boolean  'determines if emploee number filtering is used in this desktop
    Private mbSrchByEnterprise As Boolean  'determines if enterprise filtering is used in this desktop
    Private mbSrchByLogin As Boolean
    Private mbExcludeExistingBRILELIXUsers As Boolean
    Private mcolPract As Practices 'optional collection of practices that dialog should search for
    Private mcolEnterpr As Enterprises 'optional collection of enterprises that dialog should search for
    Public ReadOnly Property ExcludeExistingBRILELIXUsers() As String
        Get
            ExcludeExistingBRILELIXUsers = CStr(mbExcludeExistingBRILELIXUsers)
        End Get

    End Property
    Public ReadOnly Property RetXML() As String
        Get
            RetXML = msXmlBuff
        End Get
    End Property
    Public Sub Init(ByRef cDBClient As DatabaseClient, ByRef sXML As String, Optional ByRef RetMode As NGSearchDialogs.RETURN_MODE = NGSearchDialogs.RETURN_MODE.ngReturnData, Optional ByRef SelMode As NGSearchDialogs.SELECTION_MODE = NGSearchDialogs.SELECTION_MODE.ngMultipleSelect, Optional ByRef CurrSystem As SearchUsers.CURRENT_SYSTEM = SearchUsers.CURRENT_SYSTEM.ngNG, Optional ByRef bSrchByPractice As Boolean = True, Optional ByRef bSrchByEnterprise As Boolean = True, Optional ByRef bSrchByLogin As Boolean = True, Optional ByRef bSrchByEmploeeNum As Boolean = True, Optional ByRef bExcludeExistingBRILELIXUsers As Boolean = False, Optional ByRef colPract As Practices = Nothing, Optional ByRef colEnterpr As Enterprises = Nothing, Optional ByRef bHideCancelBtn As Boolean = False)
        'Assign vars
        If Not cDBClient Is Nothing Then
            mcDBClient = cDBClient
        Else
            Err.Raise(2010, "frmUser.Init", "Connection was not initialized.")
        End If

        msXmlBuff = sXML
        mRetMode = RetMode
        mCurrSystem = CurrSystem
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngBRILELIX Then
            mSelMode = NGSearchDialogs.SELECTION_MODE.ngSingleSelect
        Else
            mSelMode = SelMode
        End If

        mbSrchByPractice = bSrchByPractice
        mbSrchByEnterprise = bSrchByEnterprise
        mbSrchByLogin = bSrchByLogin
        mbSrchByEmploeeNum = bSrchByEmploeeNum
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngBRILELIX Then
            chkExcludeExisting.Enabled = False
        Else
            If bExcludeExistingBRILELIXUsers Then
                chkExcludeExisting.CheckState = System.Windows.Forms.CheckState.Checked
            End If
        End If
        mcolPract = colPract
        mcolEnterpr = colEnterpr
        If bHideCancelBtn Then
            cmdCancel.Visible = False
            cmdOK.Left = cmdCancel.Left
        End If
    End Sub
    Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
        'clear selected list
        lvwSelItems.Items.Clear()
        UpdateSelItemsCount()
    End Sub
    Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
        Dim lItemCount As Integer
        Dim bCheckExisting As Boolean
        Dim lSelItemCount As Short
        lItemCount = lvwItems.Items.Count
        If lItemCount = 0 Then
            Exit Sub
        End If
        lSelItemCount = lvwSelItems.Items.Count
        If ExceedsSelectionLimit(lItemCount, lSelItemCount) Then
            Exit Sub
        End If
        SetLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        bCheckExisting = (lSelItemCount > 0)
        MoveAllToSelLst(bCheckExisting)
        ReleaseLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        'User does not want to return any data
        lvwSelItems.Items.Clear()
        Me.Close()

    End Sub
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        'clear search list
        lvwItems.Items.Clear()
        txtLogin.Text = ""
        txtFName.Text = ""
        txtLName.Text = ""
        txtEmplNum.Text = ""
        txtMI.Text = ""
        cboPract.SelectedIndex = -1
        cboEnterpr.SelectedIndex = -1
    End Sub
    Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
        Dim I As Short


        With lvwSelItems
            If Not (.FocusedItem Is Nothing) Then
                I = .FocusedItem.Index
                .Items.RemoveAt(I)
                I = I - 1
                If I >= 0 Then
                    .FocusedItem = .Items(I)
                    .FocusedItem.EnsureVisible()
                End If
            End If

            If .Enabled = True Then
                .Focus()
            End If
        End With

        RemoveItems(lvwSelItems)
        UpdateSelItemsCount()
    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        'all data will be returned by form dragging into custom control
        'Init "" result to be returned by Property 'ReturnData'
        If lvwSelItems.Items.Count = 0 Then
            msXmlBuff = ""
        End If
        Me.Close()
    End Sub
    Private Sub ReturnData()
        If lvwSelItems.Items.Count > 0 Then
            CreateUsrXML()
        End If
    End Sub
    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        OnUserSearch()
    End Sub
    Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
        Dim Item1 As System.Windows.Forms.ListViewItem
        Dim Item2 As System.Windows.Forms.ListViewItem
        Dim lSelNdx As Integer
        Dim lItemCnt As Short
        Dim lSelItemCount As Short
        lItemCnt = 1
        lSelItemCount = lvwSelItems.Items.Count
        If ExceedsSelectionLimit(lItemCnt, lSelItemCount) Then
            Exit Sub
        End If
        SetLockFlag()

        If lvwItems.Items.Count = 0 Then
            ReleaseLockFlag()
            Exit Sub
        End If

        If lvwItems.SelectedItems.Count = 0 Then
            Item1 = lvwItems.Items(0)
        Else
            Item1 = lvwItems.FocusedItem
        End If
        If Item1 Is Nothing Then
            ReleaseLockFlag()
            Exit Sub
        End If


        lSelNdx = Item1.Index


        'QCR 407261 If only one item selected to be moved
        If lvwItems.SelectedItems.Count < 2 Then

            '--- if item with current 'val' not in existing sel list - add to sel list

            'find whether item with current 'val' exists in selected list already
            If FindLstItem(lvwSelItems, Item1.Text, "", "") = -1 Then
                Item2 = lvwSelItems.Items.Add(Item1.Text, 0)
                Item2.Tag = Item1.Tag
            End If


            'set the current record number
            If lSelNdx < lvwItems.Items.Count - 1 Then
                lvwItems.FocusedItem = lvwItems.Items(lSelNdx + 1)
                lvwItems.Items(lSelNdx).Selected = False
                lvwItems.Items(lSelNdx + 1).Selected = True
                lvwItems.FocusedItem.EnsureVisible()
            End If
            'any other case
        Else
            'Move all selected items to Selected list
            MoveSelectedItems(lvwItems, lvwSelItems)
        End If


        UpdateSelItemsCount()

        ReleaseLockFlag()
        lvwItems.Focus()


    End Sub
    Private Sub frmUser_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        SetTabOrder()

        If mbLockFlag = True Then
            Exit Sub
        End If

        'assign same object to both list views
        lvwSelItems.LargeImageList = ImageList1
        lvwItems.LargeImageList = ImageList1

        'Restore caller's selected items
        If mSelMode = NGSearchDialogs.SELECTION_MODE.ngMultipleSelect Then
            Dim sSQL As String
            Dim sMsg As String
            sSQL = ExtractSQLFromXML(msXmlBuff, False)
            If Len(sSQL) Then
                sMsg = "Unable to load previous search result!"
                FetchData(sSQL, lvwSelItems, "", True, sMsg)
            End If
        End If

        'set initial count
        UpdateSelItemsCount()


        'Clear the m_sXMLOut only if single select
        If mSelMode = NGSearchDialogs.SELECTION_MODE.ngSingleSelect Then
            msXmlBuff = ""
        End If

        ResizeWindow()

        'causes a problem with focus set back in excel (list view control)
        lvwItems.FocusedItem = Nothing

        'causes a problem with focus set back in excel (list view control)
        lvwSelItems.FocusedItem = Nothing


        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngBRILELIX Then
            Me.Text = "Search NextMD Users"
        Else
            Me.Text = "Search Users"
        End If

        If mbSrchByPractice Then

            If Not PopulateCbx(mcDBClient, GetPracticeSQL, "practice_id", _
                                "practice_name", cboPract, msarrPractice, True) Then
                Exit Sub
            End If

            If cboPract.Items.Count > 0 Then
                cboPract.SelectedIndex = -1
            End If

            If Not mcolPract Is Nothing Then
                mcolPract.RemoveAll()
            End If

        End If

        If mbSrchByEnterprise Then

            If Not PopulateCbx(mcDBClient, GetEnterpriseSQL, "enterprise_id", _
                                "enterprise_name", cboEnterpr, msarrEnterprice, True) Then
                Exit Sub
            End If

            If cboEnterpr.Items.Count > 0 Then
                cboEnterpr.SelectedIndex = -1
            End If

            If Not mcolEnterpr Is Nothing Then
                mcolEnterpr.RemoveAll()
            End If

        End If

        CenterForm(Me)

        lvwSelItems.HideSelection = True

    End Sub
    Private Function FetchData(ByRef sSQL As String, ByRef pLst As System.Windows.Forms.ListView, Optional ByRef sCountSQL As String = "", Optional ByRef bCheckExisting As Boolean = False, Optional ByRef sErrMsg As String = "") As Boolean
        Dim sMsg As String
        Dim nStyle As MsgBoxStyle
        Dim oitem As System.Windows.Forms.ListViewItem
        Dim i As Integer
        Dim oCursor As System.Windows.Forms.Cursor
        Dim sMessage As String
        Dim sCaption As String = String.Empty
        Dim sKey As String
        Dim sClmnName As String
        Dim sID As String
        Dim rowsCount As Integer

        oCursor = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        On Error GoTo ErrHnd

        If Len(sCountSQL) > 0 Then
            Using oReader = New SmartDataReader(sCountSQL, mcDBClient)
                While oReader.Read()
                    rowsCount = CInt(oReader("rowsCount").GetString())
                End While
            End Using

            If rowsCount > 10000 Then
                sMessage = "There are " & CStr(rowsCount) & " results for specified search criteria." & vbCrLf & "Loading may take a long time." & vbCrLf & "Would you like to continue?"
                sCaption = "Search criteria"
                If MsgBox(sMessage, MsgBoxStyle.Question + MsgBoxStyle.YesNo, sCaption) = MsgBoxResult.No Then
                    FetchData = True
                    GoTo Cleanup
                End If
            End If
        End If
        i = 0
        Using oReader = New SmartDataReader(sSQL, mcDBClient)
            While oReader.Read
                i = i + 1
                If (i Mod 10000) = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                End If
                sMsg = oReader("user_data").ToString
                If Len(sMsg) Then
                    If bCheckExisting Then
                        If FindLstItem(pLst, sMsg, "", "") <> -1 Then
                            GoTo SkipLoad
                        End If
                    End If
                    sKey = oReader("user_id").ToString
                    sClmnName = "user_id"
                    sID = GetXMLToken(sKey, sClmnName)
                    oitem = pLst.Items.Add(sMsg, 0)
                    oitem.Tag = sID
                End If


SkipLoad:
            End While
        End Using
        FetchData = True
        GoTo Cleanup
ErrHnd:
        If Len(sErrMsg) > 0 Then
            sMsg = sErrMsg & vbCrLf & "Error #" & Err.Number & " - " & Err.Description
            nStyle = MsgBoxStyle.Information + MsgBoxStyle.OkOnly
        Else
            sMsg = "Error #" & Err.Number & " - " & Err.Description
            nStyle = MsgBoxStyle.Critical + MsgBoxStyle.OkOnly
        End If
        MsgBox(sMsg, nStyle, "FetchData")
Cleanup:
        Me.Cursor = oCursor

    End Function
    Public Sub ResizeWindow()
        Dim oTop, oLeft As Object
        Dim tmpHeight As Object
        Dim tmpLeft As Object
        Dim tmpTop As Object
        Dim dHeight As Short
        Dim ctrl As System.Windows.Forms.Control
        Dim nDiff As Short

        'Set initial coordinates and dimensions
        oTop = VB6.PixelsToTwipsX(lblLName.Left)
        oLeft = VB6.PixelsToTwipsX(txtLName.Left)
        tmpLeft = VB6.PixelsToTwipsX(lblPract.Left)
        tmpTop = VB6.PixelsToTwipsX(cboPract.Left)
        dHeight = VB6.PixelsToTwipsY(txtFName.Top) - (VB6.PixelsToTwipsY(txtLName.Top) + VB6.PixelsToTwipsY(txtLName.Height))
        tmpHeight = VB6.PixelsToTwipsY(txtFName.Top) + VB6.PixelsToTwipsY(txtFName.Height) + dHeight

        'login not always displayed

        If Not (mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngBRILELIX) And mbSrchByLogin Then
            lblLogin.SetBounds(CInt(VB6.TwipsToPixelsX(oTop)), CInt(VB6.TwipsToPixelsY(tmpHeight)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            txtLogin.SetBounds(CInt(VB6.TwipsToPixelsX(oLeft)), CInt(VB6.TwipsToPixelsY(tmpHeight)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            tmpHeight = VB6.PixelsToTwipsY(txtLogin.Top) + VB6.PixelsToTwipsY(txtLogin.Height) + dHeight

        Else
            lblLogin.Visible = False
            txtLogin.Visible = False
        End If

        'Exlude existing users will always be displayed
        chkExcludeExisting.SetBounds(CInt(VB6.TwipsToPixelsX(oLeft)), CInt(VB6.TwipsToPixelsY(tmpHeight)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        ctrl = chkExcludeExisting
        'Set initial coordinates and dimensions
        tmpHeight = VB6.PixelsToTwipsY(lblLName.Top)


        'Practice may optionally be displayed
        If mbSrchByPractice Then

            lblPract.SetBounds(CInt(VB6.TwipsToPixelsX(tmpLeft)), CInt(VB6.TwipsToPixelsY(tmpHeight)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            cboPract.SetBounds(CInt(VB6.TwipsToPixelsX(tmpTop)), CInt(VB6.TwipsToPixelsY(tmpHeight)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            tmpHeight = VB6.PixelsToTwipsY(cboPract.Top) + VB6.PixelsToTwipsY(cboPract.Height) + dHeight
            'identify the row with longest control to align objects between columns
            If CtrlBottom(lblPract) > CtrlBottom(ctrl) Then
                ctrl = lblPract
            End If
        Else
            lblPract.Visible = False
            cboPract.Visible = False
        End If

        'Enterpr may optionally be displayed
        If mbSrchByEnterprise Then


            'Set initial coordinates and dimensions
            lblEnterpr.SetBounds(CInt(VB6.TwipsToPixelsX(tmpLeft)), CInt(VB6.TwipsToPixelsY(tmpHeight)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            cboEnterpr.SetBounds(CInt(VB6.TwipsToPixelsX(tmpTop)), CInt(VB6.TwipsToPixelsY(tmpHeight)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            tmpHeight = VB6.PixelsToTwipsY(cboEnterpr.Top) + VB6.PixelsToTwipsY(cboEnterpr.Height) + dHeight

            'identify the row with longest control to align objects between columns
            If CtrlBottom(lblEnterpr) > CtrlBottom(ctrl) Then
                ctrl = lblEnterpr
            End If

        Else
            lblEnterpr.Visible = False
            cboEnterpr.Visible = False

        End If
        'Emploee number may optionally be displayed
        If mbSrchByEmploeeNum Then


            'Set initial coordinates and dimensions
            lblEmplNum.SetBounds(CInt(VB6.TwipsToPixelsX(tmpLeft)), CInt(VB6.TwipsToPixelsY(tmpHeight)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            txtEmplNum.SetBounds(CInt(VB6.TwipsToPixelsX(tmpTop)), CInt(VB6.TwipsToPixelsY(tmpHeight)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            tmpHeight = VB6.PixelsToTwipsY(txtEmplNum.Top) + VB6.PixelsToTwipsY(txtEmplNum.Height) + dHeight

            'identify the row with longest control to align objects between columns
            If CtrlBottom(lblEmplNum) > CtrlBottom(ctrl) Then
                ctrl = lblEmplNum
            End If

        Else

            lblEmplNum.Visible = False
            txtEmplNum.Visible = False

        End If

        'if no additional filtering specified widden Enterprise controls
        If Not (mbSrchByEmploeeNum Or mbSrchByPractice Or mbSrchByEnterprise) Then
            nDiff = VB6.PixelsToTwipsX(cmdSearch.Left) - (CtrlRight(txtLName) + (VB6.PixelsToTwipsX(txtLName.Left) - CtrlRight(lblLName)))
            txtLName.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtLName.Width) + nDiff)
            lblMI.SetBounds(CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lblMI.Left) + nDiff)), 0, 0, 0, Windows.Forms.BoundsSpecified.X)
            txtMI.SetBounds(CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtMI.Left) + nDiff)), 0, 0, 0, Windows.Forms.BoundsSpecified.X)
            txtFName.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtFName.Width) + nDiff)
            txtLogin.Width = txtLName.Width
            tmpHeight = VB6.PixelsToTwipsY(chkExcludeExisting.Top)
        End If

        If CtrlBottom(cmdClear) > CtrlBottom(ctrl) Then
            ctrl = cmdClear
        End If
        tmpHeight = CtrlBottom(ctrl) + 2 * dHeight
        With fraSrch
            .SetBounds(.Left, .Top, .Width, CInt(VB6.TwipsToPixelsY(tmpHeight - VB6.PixelsToTwipsY(.Top))))
        End With
        tmpHeight = tmpHeight + dHeight
        With lvwItems
            .SetBounds(.Left, CInt(VB6.TwipsToPixelsY(tmpHeight)), .Width, CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(.Height) + VB6.PixelsToTwipsY(.Top) - tmpHeight)))
        End With

        'Dock lvwSelItems
        With lvwSelItems
            .SetBounds(.Left, CInt(VB6.TwipsToPixelsY(tmpHeight)), .Width, CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(.Height) + VB6.PixelsToTwipsY(.Top) - tmpHeight)))
        End With
        If mSelMode = NGSearchDialogs.SELECTION_MODE.ngMultipleSelect Then
            'this is all for us
            Exit Sub
        End If

        'simulate single select appearance
        With lvwItems
            .SetBounds(.Left, .Top, fraSrch.Width, .Height)
            .Columns.Item(0).Width = .Width
        End With

        lvwSelItems.Visible = False
        lblSelItmsNum.Visible = False
        cmdAllToSelected.Visible = False
        cmdToSelected.Visible = False
        cmdFromSelected.Visible = False
        cmdAllFromSelected.Visible = False
    End Sub
    Private Function GetPracticeSQL() As String

        Dim sSQL As String
        sSQL = "SELECT practice_name,practice_id FROM practice " & vbCrLf & _
        "WHERE delete_ind <> 'Y' "
        GetPracticeSQL = sSQL

    End Function

    Private Function GetEnterpriseSQL() As String
        Dim sSQL As String
        sSQL = "SELECT enterprise_name,enterprise_id FROM enterprise " & vbCrLf & _
        "WHERE delete_ind <> 'Y' "
        GetEnterpriseSQL = sSQL

    End Function
    Private Function OnUserSearch() As Boolean
        Dim oPract As NGPractice
        Dim oEnterpr As NGEnterprise

        Dim sOrder As String
        Dim sWhere As String
        Dim sCountSQL As String = String.Empty
        Dim sKey As String
        Dim sSQL As String
        If mcDBClient Is Nothing Then
            Exit Function
        End If
        sOrder = GetSQLOrder()
        sWhere = GetDynamicFilter()
        msLastUsrSrchFilter = sWhere
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
            sSQL = SelectNGUsrSQL(sCountSQL)
        Else
            sSQL = SelectBRILELIXUsrSQL(sCountSQL)
        End If

        If Len(sWhere) > 0 Then

            concat3(sSQL, "WHERE ", sWhere)
            If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
                concat3(sCountSQL, "WHERE ", sWhere)
            Else
                sCountSQL = "SELECT COUNT(*) rowsCount FROM ( " & vbCrLf & sSQL & ") Temp"
            End If
            If mbSrchByPractice And Len(cboPract.Text) And Not mcolPract Is Nothing Then
                oPract = New NGPractice
                oPract.ID = GetSelCbxItemData(cboPract, msarrPractice)
                oPract.PractName = cboPract.Text
                'Pass oPract by R/W value
                sKey = oPract.ID
                If Not mcolPract.ExistingKey(sKey) Then
                    mcolPract.Add(oPract)
                End If
                oPract = Nothing
            End If

            If mbSrchByEnterprise And Len(cboEnterpr.Text) > 0 And Not mcolEnterpr Is Nothing Then
                oEnterpr = New NGEnterprise
                oEnterpr.ID = GetSelCbxItemData(cboEnterpr, msarrEnterprice)
                oEnterpr.EnterprName = cboEnterpr.Text
                'Pass oEnterer by R/W value
                sKey = oEnterpr.ID
                If Not mcolEnterpr.ExistingKey(sKey) Then
                    mcolEnterpr.Add(oEnterpr)
                End If
                oEnterpr = Nothing
            End If
        End If

        'add order by
        concat(sSQL, sOrder)
        lvwItems.Items.Clear()
        OnUserSearch = FetchData(sSQL, lvwItems, sCountSQL)
        If lvwItems.Items.Count > 0 Then
            lvwItems.FocusedItem = lvwItems.Items.Item(0)
            lvwItems.Items.Item(0).Selected = True
        End If
        If lvwItems.Enabled = True Then
            lvwItems.Focus()
        End If

    End Function
    Private Function GetSQLOrder() As String
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
            GetSQLOrder = " ORDER BY user_data"
        Else
            GetSQLOrder = " ORDER BY last_name"
        End If

    End Function
    Private Function GetDynamicFilter() As String
        Dim sFilter As String
        Dim sTbl As String
        Dim sCriteria As String
        Dim sVal As String


        sFilter = String.Empty
        sTbl = IIf(mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngBRILELIX, "Pv", "user_mstr")

        sCriteria = LChangeFilterSpecialChars((txtLName.Text))
        If Len(sCriteria) > 0 Then
            If strfind(sCriteria, "%", 1) <> -1 Then
                sVal = "{fn LCase(" & sTbl & ".last_name)}  LIKE '" & sCriteria & "'" & vbCrLf
            Else
                sVal = "{fn LCase(" & sTbl & ".last_name)}  LIKE '" & sCriteria & "%'" & vbCrLf
            End If
            If Len(sFilter) = 0 Then
                sFilter = sVal
            Else
                concat3(sFilter, "AND ", sVal)
            End If
        End If
        sCriteria = LChangeFilterSpecialChars((txtFName.Text))
        If Len(sCriteria) > 0 Then
            If strfind(sCriteria, "%", 1) <> -1 Then
                sVal = "{fn LCase(" & sTbl & ".first_name)}  LIKE '" & sCriteria & "'" & vbCrLf
            Else
                sVal = "{fn LCase(" & sTbl & ".first_name)}  LIKE '" & sCriteria & "%'" & vbCrLf
            End If
            If Len(sFilter) = 0 Then
                sFilter = sVal
            Else
                concat3(sFilter, "AND ", sVal)
            End If
        End If
        'MI is exact
        sCriteria = LChangeFilterSpecialChars((txtMI.Text))
        If Len(sCriteria) > 0 Then
            sVal = "{fn LCase(" & sTbl & ".mi)}  LIKE '" & sCriteria & "'" & vbCrLf
            If Len(sFilter) = 0 Then
                sFilter = sVal
            Else
                concat3(sFilter, "AND ", sVal)
            End If
        End If

        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
            sCriteria = LChangeFilterSpecialChars((txtLogin.Text))
            If Len(sCriteria) > 0 Then
                If strfind(sCriteria, "%", 1) <> -1 Then
                    sVal = "{fn LCase(" & sTbl & ".login_id)}  LIKE '" & sCriteria & "'" & vbCrLf
                Else
                    sVal = "{fn LCase(" & sTbl & ".login_id)}  LIKE '" & sCriteria & "%'" & vbCrLf
                End If
                If Len(sFilter) = 0 Then
                    sFilter = sVal
                Else
                    concat3(sFilter, "AND ", sVal)
                End If
            End If
            sVal = GetPracticeFilter
            If Len(sVal) > 0 Then
                If Len(sFilter) = 0 Then
                    sFilter = sVal
                Else
                    concat3(sFilter, "AND ", sVal)
                End If
            End If
            sVal = GetEntrprFilter
            If Len(sVal) > 0 Then
                If Len(sFilter) = 0 Then
                    sFilter = sVal
                Else
                    concat3(sFilter, "AND ", sVal)
                End If
            End If
        End If

        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG And chkExcludeExisting.CheckState = System.Windows.Forms.CheckState.Checked Then

            sVal = " NOT EXISTS (SELECT CAST(brilelix_prv_systemxref.provider_id AS VARCHAR(36)) " & vbCrLf & _
" FROM brilelix_prv_systemxref " & vbCrLf & _
" WHERE ID_TYPE = 'U' " & vbCrLf & _
" AND (brilelix_prv_systemxref.delete_ind = 'N' OR brilelix_prv_systemxref.delete_ind IS NULL)" & vbCrLf & _
" AND {FN REPLACE( {FN REPLACE( {FN REPLACE(CAST(" & sTbl & ".user_id AS CHAR(50)),'-','')},'{','')},'}','')} = {FN REPLACE( {FN REPLACE( {FN REPLACE(CAST(brilelix_prv_systemxref.provider_id AS CHAR(50)),'-','')},'{','')},'}','')} ) "

            If Len(sFilter) = 0 Then
                sFilter = sVal
            Else
                concat3(sFilter, "AND ", sVal)
            End If
            mbExcludeExistingBRILELIXUsers = True
        Else
            mbExcludeExistingBRILELIXUsers = False
        End If

        GetDynamicFilter = sFilter

    End Function
    Private Function GetPracticeFilter() As String
        GetPracticeFilter = GetCbxFilter(cboPract, mbSrchByPractice, mcolPract, msarrPractice, "security_groups.practice_id")
    End Function
    Private Function GetEntrprFilter() As String
        GetEntrprFilter = GetCbxFilter(cboEnterpr, mbSrchByEnterprise, mcolEnterpr, msarrEnterprice, "security_groups.enterprise_id")
    End Function
    Private Function GetCbxFilter(ByRef cbx As System.Windows.Forms.ComboBox, ByRef bUseUsrSelection As Boolean, ByRef col As Object, ByRef sArr() As String, ByVal sClmnName As String) As String
        On Error GoTo ErrHnd
        GetCbxFilter = ""

        Dim sVal As String
        Dim ndx1 As Short
        Dim oSLst As sItemsList
        Dim sIDs As String

        If bUseUsrSelection Then
            sVal = GetSelCbxItemData(cbx, sArr)
            If Len(sVal) > 0 Then
                GetCbxFilter = sClmnName & " = '" & sVal & "'" & vbCrLf
            End If
            Exit Function
        Else
            If (col Is Nothing) Then
                Exit Function
            End If
            oSLst = New sItemsList
            oSLst.Init(False, True)
            For ndx1 = 1 To col.Count
                sVal = "'" & col.Item(ndx1).ID & "'"
                oSLst.Add(sVal)
            Next ndx1
        End If
        sIDs = oSLst.GetString
        If Len(sIDs) > 0 Then
            GetCbxFilter = sClmnName & " IN (" & sIDs & ")"
        End If
        oSLst = Nothing
        Exit Function


ErrHnd:
        MsgBox("Error #" & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "GetCbxFilter()")
    End Function

    Private Function SelectNGUsrSQL(ByRef sCountSQL As String) As String
        Dim sSQL As String
        Dim bEntrprFltr, bPractFltr As Boolean
        sSQL = "SELECT DISTINCT " & vbCrLf & _
        "user_mstr.user_id user_id," & _
        "{fn Concat( " & vbCrLf & _
        "                             {fn Concat( " & vbCrLf & _
        "                         {fn Concat( " & vbCrLf & _
        "                                {fn IfNull({fn rtrim(user_mstr.last_name)}, ' ')}, " & vbCrLf & _
        "                                ', ' " & vbCrLf & _
        "                                )}, " & vbCrLf & _
        "                         {fn Concat( " & vbCrLf & _
        "                               {fn IfNull({fn rtrim(user_mstr.first_name)},' ')}, " & vbCrLf & _
        "                                ' ' " & vbCrLf & _
        "                           )} " & vbCrLf & _
        "                      )}, " & vbCrLf & _
        "                       {fn Concat( " & vbCrLf & _
        "                           {fn IfNull(user_mstr.mi, ' ')}, " & vbCrLf & _
        "                           ' ' " & vbCrLf & _
        "                       )} " & vbCrLf & _
        "          )} user_data " & vbCrLf & _
        "FROM user_mstr" & vbCrLf
        sCountSQL = "SELECT count(DISTINCT user_mstr.user_id) rowsCount" & vbCrLf & _
        "FROM user_mstr " & vbCrLf


        bPractFltr = UsePracticeFilter()
        bEntrprFltr = UseEnterpriseFilter()
        If bPractFltr Or bEntrprFltr Then
            concat(sSQL, "INNER JOIN user_group_xref ON user_group_xref.user_id = user_mstr.user_id" & vbCrLf & _
             "INNER JOIN security_groups ON user_group_xref.group_id = security_groups.group_id " & vbCrLf)
            concat(sCountSQL, "INNER JOIN user_group_xref ON user_group_xref.user_id = user_mstr.user_id" & vbCrLf & _
             "INNER JOIN security_groups ON user_group_xref.group_id = security_groups.group_id " & vbCrLf)
        End If
        SelectNGUsrSQL = sSQL

    End Function

    Private Function SelectBRILELIXUsrSQL(ByRef sCountSQL As String) As String
        Dim sSQL As String
        sSQL = "SELECT DISTINCT" & vbCrLf & _
     "last_name, {fn Concat({fn rtrim(last_name)}, {fn Concat(', ',{fn IfNull({fn rtrim(first_name)}, ' ')} )} )} user_data, pv.nx_provider_id user_id " & vbCrLf & _
    "FROM " & vbCrLf & _
    " brilelix_provider Pv INNER JOIN brilelix_prv_systemxref PSx " & vbCrLf & _
    " ON ( Pv.nx_provider_id = PSx.nx_provider_id AND (Pv.delete_ind is NULL or Pv.delete_ind = 'N') ) " & vbCrLf & _
    " INNER JOIN brilelix_enterprise_system_xref ESx " & vbCrLf & _
    " ON ( PSx.nx_system_id = ESx.nx_system_id AND (ESx.delete_ind is NULL or ESx.delete_ind = 'N')) " & vbCrLf & _
    " INNER JOIN brilelix_practice_systemxref NPs  " & vbCrLf & _
    " on PSx.nx_system_id = NPs.nx_system_id " & vbCrLf
        sCountSQL = "SELECT " & vbCrLf & _
        "COUNT(*) rowsCount " & vbCrLf & _
        "  FROM ( " & vbCrLf & _
        "SELECT DISTINCT" & vbCrLf & _
        " {fn Concat({fn rtrim(last_name)}, {fn Concat(', ',{fn IfNull({fn rtrim(first_name)}, ' ')} )} )} user_data, pv.nx_provider_id user_id " & vbCrLf & _
                " FROM " & vbCrLf & _
    "brilelix_provider Pv INNER JOIN brilelix_prv_systemxref PSx " & vbCrLf & _
    "       ON ( Pv.nx_provider_id = PSx.nx_provider_id AND (Pv.delete_ind is NULL or Pv.delete_ind = 'N') ) " & vbCrLf & _
    "INNER JOIN brilelix_enterprise_system_xref ESx " & vbCrLf & _
    "      ON ( PSx.nx_system_id = ESx.nx_system_id AND (ESx.delete_ind is NULL or ESx.delete_ind = 'N')) " & vbCrLf & _
    "INNER JOIN brilelix_practice_systemxref NPs " & vbCrLf & _
    "      on PSx.nx_system_id = NPs.nx_system_id " & vbCrLf & _
        ") Temp"
        SelectBRILELIXUsrSQL = sSQL

    End Function
    '(OnUserSearch)
    'Purpose - Generate XML output based on current selection
    '
    Private Function CreateUsrXML() As Boolean

        Dim sSQL As String
        Dim sClmnName As String
        Dim oCursor As System.Windows.Forms.Cursor
        oCursor = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        CreateUsrXML = False

        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
            sSQL = "SELECT {fn Concat( " & vbCrLf & _
            "                             {fn Concat( " & vbCrLf & _
            "                         {fn Concat( " & vbCrLf & _
            "                                {fn IfNull({fn rtrim(user_mstr.last_name)}, ' ')}, " & vbCrLf & _
            "                                ', ' " & vbCrLf & _
            "                                )}, " & vbCrLf & _
            "                         {fn Concat( " & vbCrLf & _
            "                               {fn IfNull({fn rtrim(user_mstr.first_name)},' ')}, " & vbCrLf & _
            "                                ' ' " & vbCrLf & _
            "                           )} " & vbCrLf & _
            "                      )}, " & vbCrLf & _
            "                       {fn Concat( " & vbCrLf & _
            "                           {fn IfNull({fn rtrim(user_mstr.mi)}, ' ')}, " & vbCrLf & _
            "                           ' ' " & vbCrLf & _
            "                       )} " & vbCrLf & _
            "          )} user_data , " & vbCrLf & _
            "last_name, first_name, mi, user_id user_id " & vbCrLf & _
            "FROM user_mstr " & vbCrLf & _
            "WHERE "
            sClmnName = "user_id"
        Else
            sSQL = "SELECT last_name prov_data, nx_provider_id prov_id " & vbCrLf & _
            "FROM brilelix_provider prov_id " & vbCrLf & _
            "WHERE "
            sClmnName = "nx_provider_id"
        End If
        msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, "user_id", mRetMode, "", "", False)

        CreateUsrXML = (Len(msXmlBuff) > 0)
    End Function
    Private Sub SetLockFlag()
        mbLockFlag = True
        Me.Enabled = False
    End Sub
    Private Sub ReleaseLockFlag()
        Me.Enabled = True
        mbLockFlag = False
    End Sub
    Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean

        Dim sSQL As String
        Dim sOrder As String
        Dim sCountSQL As String = String.Empty

        If mcDBClient Is Nothing Then
            Exit Function
        End If
        sOrder = GetSQLOrder()
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
            sSQL = SelectNGUsrSQL(sCountSQL)
        Else
            sSQL = SelectBRILELIXUsrSQL(sCountSQL)
        End If
        If Len(msLastUsrSrchFilter) > 0 Then
            concat3(sSQL, "WHERE ", msLastUsrSrchFilter)
        End If
        concat(sSQL, sOrder)
        MoveAllToSelLst = FetchData(sSQL, lvwSelItems, , True)
        UpdateSelItemsCount()

    End Function
    Private Function UsePracticeFilter() As Boolean
        UsePracticeFilter = False
        If mbSrchByPractice Then
            UsePracticeFilter = True
            Exit Function
        End If

        If mcolPract Is Nothing Then
            Exit Function
        End If
        If mcolPract.Count > 0 Then
            UsePracticeFilter = True
            Exit Function
        End If
    End Function
    Private Function UseEnterpriseFilter() As Boolean
        UseEnterpriseFilter = False
        If mbSrchByEnterprise Then
            UseEnterpriseFilter = True
            Exit Function
        End If
        If mcolEnterpr Is Nothing Then
            Exit Function
        End If
        If mcolEnterpr.Count > 0 Then
            UseEnterpriseFilter = True
            Exit Function
        End If
    End Function
    Private Sub lvwItems_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick

        If mSelMode = NGSearchDialogs.SELECTION_MODE.ngSingleSelect Then
            cmdOK_Click(cmdOK, New System.EventArgs())
            Exit Sub

        End If
        cmdToSelected_Click(cmdToSelected, New System.EventArgs())

    End Sub
    Private Sub SetTabOrder()
        cmdCancel.TabIndex = 0
        cmdOK.TabIndex = 0
        cmdAllFromSelected.TabIndex = 0
        cmdFromSelected.TabIndex = 0
        lvwSelItems.TabIndex = 0
        cmdAllToSelected.TabIndex = 0
        cmdToSelected.TabIndex = 0
        lvwItems.TabIndex = 0
        cmdClear.TabIndex = 0
        cmdSearch.TabIndex = 0
        cboEnterpr.TabIndex = 0
        lblEnterpr.TabIndex = 0
        cboPract.TabIndex = 0
        lblPract.TabIndex = 0
        txtEmplNum.TabIndex = 0
        lblEmplNum.TabIndex = 0
        txtLogin.TabIndex = 0
        lblLogin.TabIndex = 0
        txtMI.TabIndex = 0
        lblMI.TabIndex = 0
        txtFName.TabIndex = 0
        lblFName.TabIndex = 0
        txtLName.TabIndex = 0
        lblLName.TabIndex = 0

    End Sub
    Private Sub frmUser_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Return Then
            Select Case ActiveControl.Name
                Case "txtLName", "txtFName", "txtMI", "txtLogin", "cboEnterpr", "cboPract", "txtEmplNum", "chkExcludeExisting"
                    If cmdSearch.Enabled Then
                        cmdSearch_Click(cmdSearch, New System.EventArgs())
                    End If

                Case "lvwSelItems"
                    cmdOK_Click(cmdOK, New System.EventArgs())
                Case "lvwItems"
                    If lvwItems.FocusedItem Is Nothing Then
                    Else
                        'double click to move cond code from lvwitems to lvwSelItems
                        If mSelMode = NGSearchDialogs.SELECTION_MODE.ngMultipleSelect Then
                            cmdToSelected_Click(cmdToSelected, New System.EventArgs())
                            'single select mode - enter to OK
                        Else
                            cmdOK_Click(cmdOK, New System.EventArgs())
                        End If
                    End If
            End Select
        End If
        'KeyAscii = 0 - do not process
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub frmUser_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then
            cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
        End If
    End Sub

    Private Sub frmUser_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        ReturnData()
    End Sub

    Private Sub UpdateSelItemsCount()
        lblSelItmsNum.Text = "Selected " & lvwSelItems.Items.Count & " items"
    End Sub
End Class
