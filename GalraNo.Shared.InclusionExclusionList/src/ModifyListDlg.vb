Imports System.Data.SqlClient
Imports System.Text
Imports GalraNo.Core
Imports GalraNo.Data

Partial Public Class ModifyListDlg

#Region " Enums "
    Private Enum DELTYPE
        enCancel = 0
        enDelInclOnly = 1
        enDelExclOnly = 2
        enDelBoth = 3
    End Enum

    Private Enum DELVERIFY
        enInit = -1
        enCancel = 0
        enDeleteRec
        enSetInclIconOnly
        enSetExclIconOnly
    End Enum
#End Region

#Region " Class-Level Variables "
    Private miUserID As Integer

    Private msEnterpriseID As String = String.Empty
    Private msPracticeID As String = String.Empty

    '** Permissions **
    Private mbAdmin As Boolean					'User is Admin
    Private mbInclList As Boolean				'Inclusion List
    Private mbExclList As Boolean				'Exclusion List
    Private mbBothLists As Boolean			'User can modify both lists
    Private mbPermModifyOthers As Boolean		'Modify other Users Pat Lists
    Private mbPermModifyOwnList As Boolean		'Modify own Patient List (that has access to)
    Private mbPermModifyGroup As Boolean		'Modify other Users' Patients Lists in the same group
    Private miFirstSelectedUserID As Integer

    Private msUser As String = String.Empty
    Private msStatus As String = String.Empty

    Private Const enInclOnly As Integer = 1
    Private Const enExclOnly As Integer = 2
    Private Const enBoth As Integer = 3

#End Region

#Region " Public Methods "
    '************************************************************************************
    ' Description:  This is the CONSTRUCTOR for this dialog.
    '************************************************************************************
    Public Sub New(ByVal iUserID As Integer, ByVal sEnterpriseID As String, ByVal sPracticeID As String, ByVal bAdmin As Boolean, ByVal bInclList As Boolean, ByVal bExclList As Boolean, ByVal bPermModifyOthers As Boolean, ByVal bPermModifyOwnList As Boolean, ByVal bPermModifyGroup As Boolean)
        InitializeComponent()
        Initialize(iUserID, sEnterpriseID, sPracticeID, bAdmin, bInclList, bExclList, bPermModifyOthers, bPermModifyOwnList, bPermModifyGroup)
    End Sub
    Public Sub New(ByVal iUserID As Integer, ByVal iListOwnerUserID As Integer, ByVal sEnterpriseID As String, ByVal sPracticeID As String, ByVal bAdmin As Boolean, ByVal bInclList As Boolean, ByVal bExclList As Boolean, ByVal bPermModifyOthers As Boolean, ByVal bPermModifyOwnList As Boolean, ByVal bPermModifyGroup As Boolean)
        InitializeComponent()
        Initialize(iUserID, sEnterpriseID, sPracticeID, bAdmin, bInclList, bExclList, bPermModifyOthers, bPermModifyOwnList, bPermModifyGroup)
        miFirstSelectedUserID = iListOwnerUserID
    End Sub

    ''' <summary>
    ''' Provide for the constructor's initialization.
    ''' </summary>
    ''' <param name="iUserID">The ID of the current user </param>
    ''' <param name="sEnterpriseID">The Enterprise the use is logged in </param>
    ''' <param name="sPracticeID">The Practice the use is logged in </param>
    ''' <param name="bAdmin">Is Administrator</param>
    ''' <param name="bInclList">Incl Ind</param>
    ''' <remarks>***ownership changes must be made to both CTOR***</remarks>
    Private Sub Initialize(ByVal iUserID As Integer, ByVal sEnterpriseID As String, ByVal sPracticeID As String, ByVal bAdmin As Boolean, ByVal bInclList As Boolean, ByVal bExclList As Boolean, ByVal bPermModifyOthers As Boolean, ByVal bPermModifyOwnList As Boolean, ByVal bPermModifyGroup As Boolean)
        miUserID = iUserID
        msEnterpriseID = sEnterpriseID
        msPracticeID = sPracticeID
        mbAdmin = bAdmin
        mbInclList = bInclList
        mbExclList = bExclList
        mbPermModifyOthers = bPermModifyOthers
        mbPermModifyOwnList = bPermModifyOwnList
        mbPermModifyGroup = bPermModifyGroup

        '** If User Admin Is True, Give All Permissions **
        If bAdmin Then
            mbPermModifyOthers = True
            mbPermModifyOwnList = True
            mbPermModifyGroup = True
        End If

        '** Both Lists **
        mbBothLists = bInclList And bExclList

        '** No List (For Now - Code for Default Later) **
        If bInclList = False AndAlso bExclList = False Then
            mbInclList = True
        End If

        '** Set First Selected User with Current User **
        miFirstSelectedUserID = miUserID

        msUser = String.Empty
        msStatus = String.Empty
    End Sub

    ''' <summary>
    ''' The Begining of Form Processing.
    ''' at least one list must be present 
    ''' </summary>
    ''' <param name="sender">.Net Boilerplate</param>
    ''' <param name="e">.Net Boilerplate</param>
    ''' <remarks></remarks>
    Private Sub ModifyListDlg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim iUserID As Integer
        Dim sErrorMsg As String = String.Empty

        GenerateWndText()

        '** Fill Users List **
        FillUsersList()

        '** Multiple Users or Multiple User Lists **
        '*************************************************
        '** 9999 - 6.8.2: CHG For Verify Transaction Bug **
        '*************************************************
        If cboUsers.Items.Count <> 0 Then
            If SetDlgType() = False Then
                '***************************************************************
                '**	Currently is codeset to exit App if none of the 3 perms **
                '**	are set.												 **
                '***************************************************************
                If Not mbPermModifyOthers AndAlso Not mbPermModifyGroup AndAlso Not mbAdmin Then
                    If mbPermModifyOwnList = False Then
                        sErrorMsg = "You don't have proper Permissions to modify Inclusion/Exclusion Lists."
                    Else
                        sErrorMsg = "You do not have an Inclusion/Exclusion List set up for you."
                    End If
                    MessageBox.Show(sErrorMsg, "GalraNo")
                    Me.Close()
                    Exit Sub
                End If
                '*************************************************
                '** 9999 - 6.8.2: CHG For Verify Transaction Bug **
                '*************************************************
                If cboUsers.Items.Count <> 0 Then
                    cboUsers.Visible = True
                End If
            End If
        End If

        '*************************************************
        '** 9999 - 6.8.2: CHG For Verify Transaction Bug **
        '*************************************************
        If cboUsers.Items.Count <> 0 Then
            If (cboUsers.SelectedIndex > -1) Then iUserID = System.Convert.ToInt32(CType(cboUsers.SelectedItem, ListItem).Key)
        End If

        '** Disable Delete Button **
        btnDelete.Enabled = False

        '** Both Lists Flag Is Not Set - Disable Button in question **
        If Not mbBothLists Then
            If mbInclList Then
                btnExclude.Enabled = False
            Else
                btnInclude.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fill Users List
    ''' from Soln Details:
    ''' ***************(removed 6.6.2)
    ''' Option User (U) Module Access permission for User is
    ''' checked - and.
    ''' Option Advanced Filter Access permission for Other users is 
    ''' selected in User Access (U) module - and.
    ''' Advanced Filter Access permission for Group members is 
    ''' selected but not for Other users in User Access (U) module.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillUsersList()
        Dim iIndex As Integer
        Dim iUserID As Integer
        Dim iUserIDIndex As Integer
        Dim sSQL As String = String.Empty
        Dim sName As String = String.Empty
        Dim colSearchParams As New List(Of SmartParam)

        Try
            iIndex = 0
            iUserIDIndex = -1
            cboUsers.Items.Clear()

            sSQL = GetUsersListSQL()
            colSearchParams.Add(New SmartParam("@EnterpriseID", If(msEnterpriseID, String.Empty), ParameterDirection.Input))
            colSearchParams.Add(New SmartParam("@PracticeID", If(msPracticeID, String.Empty), ParameterDirection.Input))

            Using oClient As New DatabaseClient(InstanceMgr.ProcessInstance)
                Using dr As New SmartDataReader(sSQL, oClient, colSearchParams.ToArray)
                    Do While dr.Read
                        '** Get First Name, Last Name and Initials from the Query **
                        iUserID = CType(dr("user_id"), NGValue).GetInt32

                        sName = CType(dr("last_name"), NGValue).GetString & ", " & CType(dr("first_name"), NGValue).GetString & " " & CType(dr("mi"), NGValue).GetString
                        cboUsers.Items.Add(New ListItem(iUserID.ToString, sName))

                        '** Keep track of First Selected User **
                        If miFirstSelectedUserID = iUserID Then
                            msUser = sName
                            iUserIDIndex = iIndex
                        End If

                        iIndex += 1
                    Loop
                End Using
            End Using

            '********************************
            '**** Select Current User Now ***
            '** Above

            '** Set the Selected Item **
            If cboUsers.Items.Count > 0 Then
                cboUsers.SelectedIndex = iUserIDIndex
                '** If Only One User, Set the combo to Disabled **
                If cboUsers.Items.Count = 1 Then
                    cboUsers.Enabled = False
                End If
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Fill Patients List
    ''' *****************************************
    '''   12.13.2016 (5.9.4):
    '''   Removed icon choice role for Admin
    '''   ONLY the instance functional role
    '''   of lists defines 
    '''     - Inclusion only
    '''     - Exclusion only
    '''     - Both Lists
    '''   Both lists in the user list user 
    '''   interface
    ''' ****************************************
    ''' *** 5.8.2: for Verify Transaction Bug ***
    ''' ****************************************
    ''' 
    ''' </summary>
    ''' <param name="iListOwnerUserID">The of the Patient List Owner</param>
    ''' <remarks></remarks>
    Private Sub FillPatList(ByVal iListOwnerUserID As Integer)
        Dim sIconKey As String = String.Empty
        Dim bInclList As Boolean
        Dim bExclList As Boolean
        Dim iLastName As Integer, iFirstName As Integer
        Dim oLi As ListViewItem
        Dim sName As String = String.Empty
        Dim sPersonID As String = String.Empty
        Dim sSQL As String = String.Empty
        Dim sb As New System.Text.StringBuilder
        Dim colSearchParams As New List(Of SmartParam)

        Try
            lvwPatList.Items.Clear()

            colSearchParams.Add(New SmartParam("@EnterpriseID1", msEnterpriseID, ParameterDirection.Input))
            colSearchParams.Add(New SmartParam("@PracticeID1", msPracticeID, ParameterDirection.Input))
            colSearchParams.Add(New SmartParam("@ListOwnerUserID", iListOwnerUserID.ToString, ParameterDirection.Input))
            colSearchParams.Add(New SmartParam("@EnterpriseID2", msEnterpriseID, ParameterDirection.Input))
            colSearchParams.Add(New SmartParam("@PracticeID2", msPracticeID, ParameterDirection.Input))

            '*****************************
            '** For Admin, Select Both **
            '** Currently Just Set All **
            '** To be done thru dialog **
            '** on selection.          **
            '*****************************
            If mbAdmin Then
                If mbBothLists Then
                    '*** 5.8.2: for Verify Transaction Bug ***
                    sb.Append("SELECT ")
                    sb.Append("P.person_id, ")
                    sb.Append("P.person_nbr, ")
                    sb.Append("T.med_rec_nbr, ")
                    sb.Append("P.last_name, ")
                    sb.Append("P.first_name, ")
                    sb.Append("P.middle_name, ")
                    sb.Append("X.incl_ind, ")
                    sb.Append("X.excl_ind, ")
                    sb.Append("X.share_ind ")
                    sb.Append("FROM person P ")
                    sb.Append("LEFT OUTER JOIN patient T ")
                    sb.Append("ON T.person_id = P.person_id ")
                    sb.Append("AND T.enterprise_id = @EnterpriseID1 ")
                    sb.Append("AND T.practice_id = @PracticeID1 ")
                    sb.Append("INNER JOIN user_person_filter X ")
                    sb.Append("ON X.person_id = P.person_id ")
                    sb.Append("WHERE user_id = @ListOwnerUserID ")
                    sb.Append("AND X.enterprise_id = @EnterpriseID2 ")
                    sb.Append("AND X.practice_id = @PracticeID2 ")
                    sb.Append("ORDER BY last_name, first_name, middle_name")
                Else
                    '*** 5.8.2: for Verify Transaction Bug ***
                    sb.Append("SELECT ")
                    sb.Append("P.person_id, ")
                    sb.Append("P.person_nbr, ")
                    sb.Append("T.med_rec_nbr, ")
                    sb.Append("P.last_name, ")
                    sb.Append("P.first_name, ")
                    sb.Append("P.middle_name, ")
                    sb.Append("X.incl_ind, ")
                    sb.Append("X.excl_ind, ")
                    sb.Append("X.share_ind ")
                    sb.Append("FROM person P ")
                    sb.Append("LEFT OUTER JOIN patient T ")
                    sb.Append("ON T.person_id = P.person_id ")
                    sb.Append("AND T.enterprise_id = @EnterpriseID1 ")
                    sb.Append("AND T.practice_id = @PracticeID1 ")
                    sb.Append("INNER JOIN user_person_filter X ")
                    sb.Append("ON X.person_id = P.person_id ")
                    If mbInclList Then
                        sb.Append("WHERE X.incl_ind = 'Y' ")
                    Else
                        sb.Append("WHERE X.excl_ind = 'Y' ")
                    End If
                    sb.Append("AND X.enterprise_id = @EnterpriseID2 ")
                    sb.Append("AND X.practice_id = @PracticeID2 ")
                    sb.Append("AND user_id = @ListOwnerUserID ")
                    sb.Append("ORDER BY last_name, first_name, middle_name")
                End If

                '** Get Patients List **
                '*** 5.8.2: for Verify Transaction Bug ***
                Using oClient As New DatabaseClient(InstanceMgr.ProcessInstance)
                    Using dr As New SmartDataReader(sb.ToString, oClient, colSearchParams.ToArray)
                        Do While dr.Read
                            sPersonID = CType(dr("person_id"), NGValue).GetString.ToUpper
                            sName = CType(dr("last_name"), NGValue).GetString & ", " & CType(dr("first_name"), NGValue).GetString & " " & CType(dr("middle_name"), NGValue).GetString

                            '** Get Image Key **
                            sIconKey = GetPatListImageKey((CType(dr("incl_ind"), NGValue).GetString = "Y"), (CType(dr("excl_ind"), NGValue).GetString = "Y"))

                            '** Add Row **
                            oLi = lvwPatList.Items.Add(sPersonID, sName, sIconKey)
                            oLi.SubItems.Add(CType(dr("person_nbr"), NGValue).GetString)
                            oLi.SubItems.Add(CType(dr("med_rec_nbr"), NGValue).GetString)
                            oLi.SubItems.Add(sPersonID)
                            oLi.Tag = InclListAux.GenerateListRecData(CType(dr("incl_ind"), NGValue).GetString, CType(dr("excl_ind"), NGValue).GetString, CType(dr("share_ind"), NGValue).GetString)
                        Loop
                    End Using
                End Using
            End If

            '** Update Status With Patient Count **
            UpdateStatusWithPatientCount(lvwPatList.Items.Count)

            '** List Is Empty **
            If lvwPatList.Items.Count = 0 Then btnDelete.Enabled = False

        Finally
        End Try
    End Sub

    '=====================================================================================================
    '** People Dialog Use **
    '=====================================================================================================
    ''' <summary>
    ''' Add Item to List Using Name and Icon Key
    ''' </summary>
    ''' <param name="sPersonID">The PersonID</param>
    ''' <param name="sPersonNbr">The external PersonNumber</param>
    ''' <param name="sMedRecNbr">The MedRecNumber</param>
    ''' <param name="sPersonFullName">The PersonFullName</param>
    ''' <param name="bInclusion">An optional Inclusion or Exclusion</param>
    ''' <remarks>Called from People Dialog/Screen</remarks>
    Friend Sub AddPatToList(ByVal sPersonID As String, ByVal sPersonNbr As String, ByVal sMedRecNbr As String, ByVal sPersonFullName As String, Optional ByVal bInclusion As Boolean = True)
        Dim oLi As ListViewItem
        Dim sIconKey As String = String.Empty

        '** Get Image Key **
        If bInclusion Then
            sIconKey = "InclListOnly"
        Else
            sIconKey = "ExclListOnly"
        End If

        '** For Sorting **
        oLi = lvwPatList.Items.Add(sPersonID, sPersonFullName, sIconKey)

        oLi.SubItems.Add(sPersonNbr)
        oLi.SubItems.Add(sMedRecNbr)
        '** For Sorting on Person ID **
        oLi.SubItems.Add(sPersonID)

        If bInclusion Then
            oLi.Tag = InclListAux.GenerateListRecData("Y", "N", "N")
        Else
            oLi.Tag = InclListAux.GenerateListRecData("N", "Y", "N")
        End If
    End Sub
    Public Sub UpdateListRec(ByVal sPersonID As String, ByVal bAddToInclList As Boolean)
        Dim i As Integer
        Dim sTag As String = String.Empty
        Dim sSharedInd As String = String.Empty

        For i = 0 To lvwPatList.Items.Count - 1
            If lvwPatList.Items(i).Name.Trim.ToUpper = sPersonID.Trim.ToUpper Then
                sTag = DirectCast(lvwPatList.Items(i).Tag, String)
                sSharedInd = InclListAux.GetSharedInd(sTag)
                lvwPatList.Items(i).Tag = InclListAux.GenerateListRecData("Y", "Y", sSharedInd)
                Exit For
            End If
        Next
    End Sub
    Public Sub DeletePatFromList(ByVal sPersonID As String)
        Dim i As Integer

        For i = 0 To lvwPatList.Items.Count - 1
            If lvwPatList.Items(i).Name.Trim.ToUpper = sPersonID.Trim.ToUpper Then
                lvwPatList.Items(i).Remove()
                Exit For
            End If
        Next
    End Sub

    Private Sub cboUsers_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboUsers.SelectedIndexChanged
        Dim sMsg As String = String.Empty

        msUser = GetSelUserName()

        If SetDlgType() Then
            FillPatList(GetSelUserID())
        Else
            lvwPatList.Items.Clear()
            sMsg = String.Format("There is no existing list set for" & vbNewLine & "{0}" & vbNewLine & vbNewLine & "Please use the GalraNo System Administrator" & vbNewLine & "to set an Inclusion or an Exclusion list for this user.", msUser)
            MessageBox.Show(sMsg, "No existing List.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.Text = "Modify Inclusion/Exclusion List"
        End If
    End Sub

    Private Sub btnInclude_Click(sender As System.Object, e As System.EventArgs) Handles btnInclude.Click
        ShowSelectDlg(True, True)
    End Sub

    Private Sub btnExclude_Click(sender As System.Object, e As System.EventArgs) Handles btnExclude.Click
        ShowSelectDlg(True, False)
    End Sub

    Private Sub ShowSelectDlg(ByVal bAdd As Boolean, ByVal bInclList As Boolean)
        Dim iListOwnerID As Integer
        Dim oDlg As SelectPatientDlg

        iListOwnerID = GetSelUserID()

        oDlg = New SelectPatientDlg(miUserID, iListOwnerID, msEnterpriseID, msPracticeID, bInclList, mbBothLists, True, bAdd, Me)
        oDlg.ShowDialog(Me)

        '** Refresh Patient List **
        FillPatList(GetSelUserID())
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Dim oClient As New DatabaseClient(InstanceMgr.ProcessInstance)
        Dim colSearchParams As New List(Of SmartParam)
        Dim bApplyToAll As Boolean = False
        Dim iDefaultValue As Integer
        Dim iCount As Integer
        Dim i As Integer, iTotalSelections As Integer, iSelectedIndex As Integer
        Dim oDelVerify As DELVERIFY = DELVERIFY.enInit
        Dim sDeletedPatientList As String = String.Empty
        Dim sDeletedPerson As String = String.Empty
        Dim sTagString As String = String.Empty
        Dim oSQLStringList As List(Of String)

        Try
            iTotalSelections = lvwPatList.SelectedItems.Count

            If iTotalSelections = 0 Then Exit Sub

            If iTotalSelections = 1 Then
                iSelectedIndex = lvwPatList.SelectedIndices(0)

                oDelVerify = DeletePatientFromList(iSelectedIndex)

                '** Not Deleted - Return **
                If oDelVerify = DELVERIFY.enCancel Then Exit Sub

                '** For Both Complete Delete and Delete From Include List **
                If oDelVerify = DELVERIFY.enDeleteRec Then
                    '** Remove Deleted Items from List **
                    sDeletedPerson = lvwPatList.Items(iSelectedIndex).Name
                    LogUpdate("'" & sDeletedPerson & "'")
                    lvwPatList.Items.RemoveAt(iSelectedIndex)
                Else
                    sTagString = DirectCast(lvwPatList.Items(iSelectedIndex).Tag, String)
                    If oDelVerify = DELVERIFY.enSetInclIconOnly Then
                        lvwPatList.Items(iSelectedIndex).Tag = InclListAux.SetExclInd(sTagString, False)
                    Else
                        lvwPatList.Items(iSelectedIndex).Tag = InclListAux.SetInclInd(sTagString, False)
                        '** Log Update **
                        '** Removed from Exclusion List - Not Removed From List. Not an Update **
                        sDeletedPerson = lvwPatList.Items(iSelectedIndex).Name
                        LogUpdate("'" & sDeletedPerson & "'")
                    End If
                End If

                '** Set Current Index to First Item ***
                iCount = lvwPatList.Items.Count

                If iSelectedIndex = iCount Then iSelectedIndex = iCount - 1

                If iSelectedIndex >= 0 Then
                    lvwPatList.Items(iSelectedIndex).Selected = True
                    lvwPatList.EnsureVisible(iSelectedIndex)
                End If
            Else  '** More Than One Selection **
                '************************************************
                '** For Letting the System Do a Transaction    **
                '** Collect Statements and Then Pass           **
                '** Rather than doing individual transactions, **
                '** do a single transaction with all SQL       **
                '************************************************
                oSQLStringList = New List(Of String)
                '************************************************
                '** Prep - At This Time Does Nothing, But      **
                '** if Items Needed, Can Be Put Here           **
                DletePatients()
                '** Process All Verifications And "Apply To All" **
                '** if Requested **
                lvwPatList.SuspendLayout()
                For i = iTotalSelections - 1 To 0 Step -1
                    '** Get Selected Index **
                    iSelectedIndex = lvwPatList.SelectedIndices(i)
                    If iSelectedIndex <> -1 Then
                        '** Determine and process Verification ** 
                        oDelVerify = DeletePatientFromList(iSelectedIndex, oSQLStringList, bApplyToAll, iDefaultValue)

                        '** Not Deleted - Return **
                        If oDelVerify = DELVERIFY.enCancel Then
                            FillPatList(GetSelUserID())
                            Exit Sub
                        End If

                        '** For Both Complete Delete and Delete From Include List **
                        If oDelVerify = DELVERIFY.enDeleteRec Then
                            '** Prep For Logging **
                            If String.IsNullOrEmpty(sDeletedPatientList) = False Then sDeletedPatientList &= ","
                            sDeletedPerson = "'" & lvwPatList.Items(iSelectedIndex).Name & "'"
                            sDeletedPatientList &= sDeletedPerson

                            '** Remove Deleted Items from List **
                            lvwPatList.Items.RemoveAt(iSelectedIndex)
                        Else
                            sTagString = DirectCast(lvwPatList.Items(iSelectedIndex).Tag, String)
                            If oDelVerify = DELVERIFY.enSetInclIconOnly Then
                                lvwPatList.Items(iSelectedIndex).Tag = InclListAux.SetExclInd(sTagString, False)
                            Else
                                lvwPatList.Items(iSelectedIndex).Tag = InclListAux.SetInclInd(sTagString, False)

                                '** Prep for Logging ** Removed from Exclusion List - Not Removed From List. Not an Update **
                                If String.IsNullOrEmpty(sDeletedPatientList) = False Then sDeletedPatientList &= ","
                                sDeletedPerson = "'" & lvwPatList.Items(iSelectedIndex).Name & "'"
                                sDeletedPatientList &= sDeletedPerson
                            End If

                            '** Select Patient as Loop Evaluates **
                            lvwPatList.Items(iSelectedIndex).Selected = True
                        End If


                    End If
                Next
                lvwPatList.ResumeLayout()

                '******************************************************************
                '** For Doing SQL by Transaction. Execute All After Processing   **
                oClient.BeginSmartTransaction(IsolationLevel.Serializable)
                For i = 0 To oSQLStringList.Count - 1
                    oClient.ExecuteNonQuery(oSQLStringList(i), colSearchParams.ToArray)
                Next
                oClient.CommitSmartTransaction()

                '** Log Updates **
                LogUpdate(sDeletedPatientList)
                '******************************************************************
            End If

            '** Return Focus to List, Add for Deleting All **
            lvwPatList.Focus()

            '** Update Patient Count **
            UpdateStatusWithPatientCount(lvwPatList.Items.Count)

        Catch ex As Exception
            oClient.RollbackSmartTransaction()
            FillPatList(GetSelUserID())
            Throw
        Finally
            oClient.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a Patient From the List.
    ''' This method is for Single Selection Delete
    ''' </summary>
    ''' <param name="iSelectedIndex">The Index of the Selected List Item to be deleted</param>
    ''' <returns>A value indicating whether the delete occurred.</returns>
    ''' <remarks>
    ''' The Selected Patient is Deleted From the Inclusion List, Exclusion List, or Both
    ''' This method is called within a Begin/CommitTransaction block.
    ''' </remarks>
    Private Function DeletePatientFromList(ByVal iSelectedIndex As Integer) As DELVERIFY
        Dim oClient As New DatabaseClient(InstanceMgr.ProcessInstance)
        Dim colSearchParams As New List(Of SmartParam)
        Dim oDelVerify As DELVERIFY
        Dim sInclExclFlag As String = String.Empty
        Dim iListType As Integer
        Dim iCount As Integer
        Dim sbUserXSQL As New StringBuilder
        Dim selPersonID As Guid
        Dim SQLStrings As List(Of String)

        Try
            '** Set Verify as Cancel, In Case of Rollback **
            oDelVerify = DELVERIFY.enInit

            SQLStrings = New List(Of String)

            '** Get Row Type **
            sInclExclFlag = DirectCast(lvwPatList.Items(iSelectedIndex).Tag, String)
            iListType = InclListAux.GetPatListType(sInclExclFlag)

            '** Both Lists **
            If mbBothLists Then
                '** Exclusion List **
                Select Case iListType
                    Case DELTYPE.enDelInclOnly
                        oDelVerify = DeleteFromInclList(iSelectedIndex, SQLStrings)

                    Case DELTYPE.enDelExclOnly
                        oDelVerify = PermDelete(iSelectedIndex, SQLStrings)

                    Case DELTYPE.enDelBoth
                        oDelVerify = DeleteFromBothLists(iSelectedIndex, SQLStrings)
                End Select

                '** Process According On Results **
                If oDelVerify = DELVERIFY.enCancel Then
                    '** Cancel Transaction, Listed Patients Remain Unchanged **
                    Return DELVERIFY.enCancel
                End If

                oClient.BeginSmartTransaction(IsolationLevel.Serializable)
                For iCount = 0 To SQLStrings.Count - 1
                    oClient.ExecuteNonQuery(SQLStrings(iCount), colSearchParams.ToArray)
                Next
                oClient.CommitSmartTransaction()

            Else '** Only Inclusion or Exclusion List **
                selPersonID = New Guid(lvwPatList.Items(iSelectedIndex).Name)
                '** Inclusion List **
                If iListType = CInt(IIf(mbInclList, DELTYPE.enDelInclOnly, DELTYPE.enDelExclOnly)) Then
                    colSearchParams.Clear()
                    colSearchParams.Add(New SmartParam("@person_id", selPersonID, ParameterDirection.Input))
                    colSearchParams.Add(New SmartParam("@user_id", GetSelUserID(), ParameterDirection.Input))
                    colSearchParams.Add(New SmartParam("@enterprise_id", msEnterpriseID, ParameterDirection.Input))
                    colSearchParams.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))

                    sbUserXSQL.Append("DELETE FROM user_person_filter ")
                    sbUserXSQL.Append("WHERE person_id = @person_id ")
                    sbUserXSQL.Append("AND user_id = @user_id ")
                    sbUserXSQL.Append("AND enterprise_id = @enterprise_id ")
                    sbUserXSQL.Append("AND practice_id = @practice_id ")

                    oClient.ExecuteNonQuery(sbUserXSQL.ToString, colSearchParams.ToArray)
                Else
                    colSearchParams.Clear()
                    colSearchParams.Add(New SmartParam("@person_id", selPersonID, ParameterDirection.Input))
                    colSearchParams.Add(New SmartParam("@user_id", GetSelUserID(), ParameterDirection.Input))
                    colSearchParams.Add(New SmartParam("@enterprise_id", msEnterpriseID, ParameterDirection.Input))
                    colSearchParams.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))

                    sbUserXSQL = sbUserXSQL.Clear()
                    sbUserXSQL.Append("UPDATE user_person_filter ")
                    If mbInclList Then
                        sbUserXSQL.Append("SET incl_ind = 'N', ")
                    Else
                        sbUserXSQL.Append("SET excl_ind = 'N', ")
                    End If
                    sbUserXSQL.Append("share_ind = 'N' ")
                    sbUserXSQL.Append("WHERE person_id = @person_id ")
                    sbUserXSQL.Append("AND user_id = @user_id ")
                    sbUserXSQL.Append("AND enterprise_id = @enterprise_id ")
                    sbUserXSQL.Append("AND practice_id = @practice_id ")

                    oClient.ExecuteNonQuery(sbUserXSQL.ToString, colSearchParams.ToArray)
                End If

                oDelVerify = DELVERIFY.enDeleteRec
            End If

            Return oDelVerify

        Catch ex As Exception
            oClient.RollbackSmartTransaction()
            Throw
        Finally
            oClient.Dispose()
        End Try
    End Function

    Private Sub DletePatients()
    End Sub

    ''' <summary>
    ''' Deletes a Patient From the List
    ''' This method is for Delete All
    ''' </summary>
    ''' <param name="iSelectedIndex">The ID of the Selected List Item to be deleted</param>
    ''' <param name="oSQLStringList">The list of sql statements to be executed in a transaction</param>
    ''' <param name="bApplyToAll">A boolean to indicate whether to apply the same logic to all applicable selections in the list</param>
    ''' <param name="iDefaultValue">A default value to be applied to all applicable selections, if requested</param>
    ''' <returns>A value indicating whether or not the delete succeeded.</returns>
    ''' <remarks>
    ''' The Selected Patient is Deleted From the Inclusion List, Exclusion List or Both.
    ''' This method is called within a Begin/CommitTransaction block.
    ''' </remarks>
    Private Function DeletePatientFromList(ByVal iSelectedIndex As Integer, ByRef oSQLStringList As List(Of String), ByRef bApplyToAll As Boolean, ByRef iDefaultValue As Integer) As DELVERIFY
        Dim oDelVerify As DELVERIFY
        Dim sInclExclFlag As String = String.Empty
        Dim oSQLList As List(Of String)
        Dim iListType As Integer
        Dim sSQL As String = String.Empty
        Dim sPersonID As String = String.Empty

        '** Set Verify as Cancel, In Case of Rollback **
        oDelVerify = DELVERIFY.enInit

        '** Get Row Type (Incl Ind, Excl Ind, Shared Ind) **
        sInclExclFlag = DirectCast(lvwPatList.Items(iSelectedIndex).Tag, String)
        iListType = InclListAux.GetPatListType(sInclExclFlag)

        '** Both Lists **
        If mbBothLists Then
            '** Exclusion List **
            Select Case iListType
                Case DELTYPE.enDelInclOnly
                    oDelVerify = DeleteFromInclList(iSelectedIndex, oSQLStringList)

                Case DELTYPE.enDelExclOnly
                    oDelVerify = PermDelete(iSelectedIndex, oSQLStringList)

                Case DELTYPE.enDelBoth
                    oDelVerify = DeleteFromBothLists(iSelectedIndex, oSQLStringList, bApplyToAll, iDefaultValue)
            End Select

            '** Process According On Results **
            If oDelVerify = DELVERIFY.enCancel Then
                '** Cancel Transaction, Listed Patients Remain Unchanged **
                Return DELVERIFY.enCancel
            End If

        Else '** Only Inclusion or Exclusion List **
            '** Prepare ListView Item Key (Person ID) **
            sPersonID = lvwPatList.Items(iSelectedIndex).Name
            '** Inclusion List **
            If iListType = CInt(IIf(mbInclList, DELTYPE.enDelInclOnly, DELTYPE.enDelExclOnly)) Then
                sSQL = "DELETE FROM user_person_filter " &
                    "WHERE person_id = '{0}' " &
                    "AND user_id = {1} " &
                    "AND enterprise_id = '{2}' " &
                    "AND practice_id = '{3}' "
                sSQL = String.Format(sSQL, EscapeSqlLiteral(sPersonID),
                                     GetSelUserID(),
                                     EscapeSqlLiteral(msEnterpriseID),
                                     EscapeSqlLiteral(msPracticeID))
            Else  '** Exclusion List **
                sSQL = "UPDATE user_person_filter "

                If mbInclList Then
                    sSQL &= "SET incl_ind = 'N', "
                Else
                    sSQL &= "SET excl_ind = 'N', "
                End If

                sSQL &= "share_ind = 'N' "
                sSQL &= "WHERE person_id = '{0}' "
                sSQL &= "AND user_id = {1} "
                sSQL &= "AND enterprise_id = '{2}' "
                sSQL &= "AND practice_id = '{3}' "

                sSQL = String.Format(sSQL, EscapeSqlLiteral(sPersonID),
                                        GetSelUserID(),
                                        EscapeSqlLiteral(msEnterpriseID),
                                        EscapeSqlLiteral(msPracticeID))
            End If

            oSQLStringList.Add(sSQL)
            oDelVerify = DELVERIFY.enDeleteRec
        End If

        Return oDelVerify
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value can be placed inside a quoted SQL literal.
    ''' </summary>
    Private Function EscapeSqlLiteral(ByVal sValue As String) As String
        If sValue Is Nothing Then Return sValue
        Return sValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' At This Time, Returns True if Prep Is Ok
    ''' Does Nothing.
    ''' </summary>
    ''' <param name="iSelectedIndex">The ID of the Seleted Index</param>
    ''' <returns>A Boolean Indicating if Prep was successful</returns>
    ''' <remarks>Built to support potential changes</remarks>
    Private Function TestUserDeletion(ByVal iSelectedIndex As Integer) As Boolean
        '**
        '**	Do what we need to prep for delete here
        TestUserDeletion = True                  '*** to be tested***
    End Function

    ''' <summary>
    ''' Delete From Inclusion List
    ''' Now Permanent Delete (Out of all lists)
    ''' </summary>
    ''' <param name="iSelectedIndex">The ID of the Seleted Index</param>
    ''' <param name="oSQLStringList">A List Of SQL Statements for the delete of the record(s) from the list.</param>
    ''' <returns>A boolean indicating if the operation was successful</returns>
    ''' <remarks></remarks>
    Private Function DeleteFromInclList(ByVal iSelectedIndex As Integer, ByRef oSQLStringList As List(Of String)) As DELVERIFY
        '** Test If User Deletion Is Ok **
        If TestUserDeletion(iSelectedIndex) = False Then Return DELVERIFY.enCancel

        '** Can no longer do this - Must perm delete 12.14.2016 5.9.4
        '** do perm delete to include exclusion list 12.13.2016 5.9.4
        '** may not want to test for individual delete permission here
        '** to save the administrator time.
        '** anyway, they can delete as well and delete from lists 12.13.2016
        Return PermDelete(iSelectedIndex, oSQLStringList)
    End Function

    ''' <summary>
    ''' 12.13.2016 5.9.4: No delayed list cleanup
    ''' Deletes patient into from user list for given user in GalraNo.
    ''' This will delete an existing user preference from the user that is 
    ''' selected. When deleting, the system will create a log update prior to the 
    ''' actual delete. 
    ''' </summary>
    ''' <param name="iSelectedIndex">The ID of the Seleted Index</param>
    ''' <param name="oSQLStringList">A List Of SQL Statements for the delete of the record(s) from the list.</param>
    ''' <returns>A boolean indicating if the operation was successful</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function PermDelete(ByVal iSelectedIndex As Integer, ByRef oSQLStringList As List(Of String)) As DELVERIFY
        Dim iCount As Integer
        Dim sSQLList As New List(Of String)

        sSQLList = InclListAux.GetDestroyPatRecSQL(lvwPatList.Items(iSelectedIndex).Name, GetSelUserID(), msEnterpriseID, msPracticeID, True)

        For iCount = 0 To sSQLList.Count - 1
            oSQLStringList.Add(sSQLList(iCount))
        Next

        Return DELVERIFY.enDeleteRec

    End Function

    ''' <summary>
    ''' Delete From Both Lists
    ''' This method is called from a Begin/CommitTransaction block
    ''' </summary>
    ''' <param name="iSelectedIndex">The ID of the Selected List Item to be deleted</param>
    ''' <param name="oSQLStringList">A List Of SQL Statements for the delete of the record(s) from the list.</param>
    ''' <returns>A value indicating Success =  True</returns>
    ''' <remarks></remarks>
    Private Function DeleteFromBothLists(ByVal iSelectedIndex As Integer, ByRef oSQLStringList As List(Of String)) As DELVERIFY
        Dim bApplyToAll As Boolean = False
        Dim iDefault As Integer = -1

        Return DeleteFromBothLists(iSelectedIndex, oSQLStringList, bApplyToAll, iDefault)
    End Function

    ''' <summary>
    ''' Delete From Both Lists
    ''' This method is for Delete All
    ''' </summary>
    ''' <returns>
    ''' The Selected Patient Is Deleted From the Inclusion List, Exclusion List or Both
    ''' </returns>
    Private Function DeleteFromBothLists(ByVal iSelectedIndex As Integer, ByRef oSQLStringList As List(Of String), ByRef bApplyToAll As Boolean, ByRef iDefaultValue As Integer) As DELVERIFY
        Dim bDeleted As Boolean = False
        Dim oDelVerify As DELVERIFY
        Dim iCount As Integer
        Dim iRetVal As Integer
        Dim oDlg As DelPatVerifyDlg
        Dim sPatientName As String = String.Empty
        Dim sMsg As String = String.Empty
        Dim oSQLList As List(Of String)

        If bApplyToAll Then
            iRetVal = iDefaultValue
        Else
            '** Get Patient Name **
            sPatientName = lvwPatList.Items(iSelectedIndex).Text
            sMsg = String.Format("Patient '{0}'" & vbNewLine & "exists in Inclusion and Exclusion Lists", sPatientName)

            oDlg = New DelPatVerifyDlg(sMsg)
            oDlg.ShowDialog(Me)
            iRetVal = oDlg.DialogReturnValue
            oDlg = Nothing
        End If

        Select Case iRetVal Mod 10
            Case DELTYPE.enCancel
                oDelVerify = DELVERIFY.enCancel

            Case DELTYPE.enDelBoth
                If TestUserDeletion(iSelectedIndex) Then
                    oSQLList = New List(Of String)
                    oDelVerify = PermDelete(iSelectedIndex, oSQLList)
                    '** Add To SQL List **
                    For iCount = 0 To oSQLList.Count - 1
                        oSQLStringList.Add(oSQLList(iCount))
                    Next
                End If

            Case DELTYPE.enDelExclOnly
                oSQLList = InclListAux.GetDelPatFromExclListSQL(lvwPatList.Items(iSelectedIndex).Name, GetSelUserID(), msEnterpriseID, msPracticeID, True)
                '** Add To Current List **
                For iCount = 0 To oSQLList.Count - 1
                    oSQLStringList.Add(oSQLList(iCount))
                Next

                oDelVerify = DELVERIFY.enSetInclIconOnly

            Case DELTYPE.enDelInclOnly
                If TestUserDeletion(iSelectedIndex) Then
                    oSQLList = InclListAux.GetDelPatFromInclListSQL(lvwPatList.Items(iSelectedIndex).Name, GetSelUserID(), msEnterpriseID, msPracticeID, True)
                    '** Add To Current List **
                    For iCount = 0 To oSQLList.Count - 1
                        oSQLStringList.Add(oSQLList(iCount))
                    Next
                    oDelVerify = DELVERIFY.enSetExclIconOnly
                Else
                    oDelVerify = DELVERIFY.enCancel
                End If
        End Select


        '** Set Apply to All If Requested **
        If iRetVal > 10 Then
            bApplyToAll = True
            iDefaultValue = iRetVal Mod 10
        End If

        Return oDelVerify
    End Function
#End Region

#Region " List Events "
    Private Sub lvwPatList_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lvwPatList.KeyDown
        If e.KeyCode = Keys.Delete Then
            If btnDelete.Enabled Then btnDelete_Click(sender, New System.EventArgs)
        End If
    End Sub

    Private Sub lvwPatList_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvwPatList.SelectedIndexChanged
        btnDelete.Enabled = (lvwPatList.SelectedIndices.Count > 0)
    End Sub
#End Region

#Region "Private methods "
    Private Function GetUsersListSQL() As String
        Dim sSQL As String = String.Empty
        Dim sMRMExcludeSQL As String = String.Empty

        If mbPermModifyOwnList = False Then
            sMRMExcludeSQL = " AND P.user_id <> " & miUserID.ToString & " "
        End If

        sSQL = "SELECT user_id, last_name, first_name, mi "
        sSQL &= "FROM user_mstr "
        sSQL &= "WHERE user_id = " & miUserID.ToString & " "
        sSQL &= "AND delete_ind = 'N' "
        sSQL &= "ORDER BY last_name, first_name"

        If mbPermModifyOthers OrElse mbAdmin Then
            sSQL = "SELECT DISTINCT x.user_id, p.last_name, p.first_name, p.mi "
            sSQL &= "FROM security_groups G, user_group_xref X, user_mstr P "
            sSQL &= "WHERE G.group_id = X.group_id "
            sSQL &= "AND X.user_id = P.user_id "
            sSQL &= "AND P.delete_ind = 'N' "
            sSQL &= "AND G.enterprise_id = @EnterpriseID "
            sSQL &= "AND G.practice_id = @PracticeID "
            If mbAdmin = False Then sSQL &= sMRMExcludeSQL
            sSQL &= "ORDER BY p.last_name, p.first_name"
        ElseIf mbPermModifyGroup Then
            sSQL = "SELECT M.user_id, last_name, first_name, mi "
            sSQL &= "FROM user_group_members M "
            sSQL &= "INNER JOIN user_mstr P "
            sSQL &= "ON M.user_id = P.user_id "
            sSQL &= "WHERE EXISTS "
            sSQL &= "( "
            sSQL &= "SELECT user_id "
            sSQL &= "FROM user_group_members "
            sSQL &= "WHERE M.group_id = group_id "
            sSQL &= "AND user_id = " & miUserID.ToString & " "
            sSQL &= ") "
            sSQL &= sMRMExcludeSQL
            sSQL &= "ORDER BY last_name, first_name"
        End If

        Return sSQL
    End Function

    ''' <summary>
    ''' Change the Wnd text line to reflect the type of activity. Both, Incl or Excl
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GenerateWndText()
        If mbBothLists Then
            Me.Text = "Modify Inclusion/Exclusion List"
        Else
            If mbInclList Then
                Me.Text = "Modify Inclusion List"
            Else
                Me.Text = "Modify Exclusion List"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Set the Dialog Type and Return True If The Dialog List Type Is Supported.
    ''' </summary>
    ''' <returns>A Boolean Indicating If The Dlg Has A Supported List Type</returns>
    ''' <remarks></remarks>
    Private Function SetDlgType() As Boolean
        Dim bInclList As Boolean = False
        Dim bExclList As Boolean = False
        Dim iSelectedUserID As Integer

        iSelectedUserID = GetSelUserID()

        '** Get List Flags **
        InclListAux.GetUsrPatShareFlag(iSelectedUserID, msEnterpriseID, msPracticeID, bInclList, bExclList)

        '** Set Flags **
        If bInclList Then
            mbInclList = True
            btnInclude.Enabled = True

            If bExclList Then
                mbBothLists = True
                btnExclude.Enabled = True
            Else
                mbBothLists = False
                btnExclude.Enabled = False
            End If
        Else
            mbInclList = False
            mbBothLists = False
            btnInclude.Enabled = False

            If bExclList Then
                btnExclude.Enabled = True
            Else
                btnExclude.Enabled = False
            End If
        End If

        If mbAdmin = False AndAlso iSelectedUserID = miUserID Then
            mbBothLists = False
            btnExclude.Enabled = False
        End If

        '** Return Status Flag **
        SetDlgType = bInclList Or bExclList
    End Function

    Private Sub LogUpdate(ByVal sPersonIDList As String)
        InclListAux.LogUpdate("D", msEnterpriseID, msPracticeID, miUserID, sPersonIDList)
    End Sub

    Private Function GetSelUserName() As String
        If cboUsers.SelectedIndex > -1 Then
            Return System.Convert.ToString(CType(cboUsers.SelectedItem, ListItem).Value)
        Else
            Return String.Empty
        End If
    End Function

    Private Function GetSelUserID() As Integer
        If cboUsers.SelectedIndex > -1 Then
            Return System.Convert.ToInt32(CType(cboUsers.SelectedItem, ListItem).Key)
        Else
            Return -9999
        End If
    End Function

    Private Function GetPatListImageKey(ByVal bInclList As Boolean, ByVal bExclList As Boolean) As String
        If mbBothLists Then
            If bInclList AndAlso bExclList Then Return "BothLists"
            If bInclList AndAlso bExclList = False Then Return "InclListOnly"
            If bInclList = False AndAlso bExclList Then Return "ExclListOnly"

            Return String.Empty
        Else
            If bInclList Then Return "InclListOnly"

            Return "ExclListOnly"
        End If
    End Function

    ''' <summary>
    ''' Update Status With Patient Count
    ''' </summary>
    ''' <param name="iPatientCount">The number of patients in list</param>
    ''' <remarks></remarks>
    Private Sub UpdateStatusWithPatientCount(ByVal iPatientCount As Integer)
        If iPatientCount = 1 Then
            tslStatusLabel.Text = "Total: 1 Patient"
        Else
            tslStatusLabel.Text = "Total: " & iPatientCount.ToString & " Patients"
        End If
    End Sub
#End Region

#Region "Form Events "
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#End Region

End Class
