' Helpers for a per-user patient inclusion and exclusion list, scoped by enterprise and practice.
' A compact flag string records each list item's state, and the Get and Set helpers read or
' rewrite its positions. Most database work is built as lists of SQL statements. ExportList and
' SetUsrPatShareFlag gather those statements and run them in one serializable transaction. Sharing
' links one user to another through user_patient_share rows keyed by from_user_id and user_id, and
' GetAddPatToSharedListsSQL copies the sharing user's included persons into the receiving users'
' user_person_filter rows. The list mode each user has switched on is held in
' user_filter.patient_share_type as I, E or B.
Imports GalraNo.Core
Imports GalraNo.Data

Public Class InclListAux
    Public Const MAX_ROWS_INIT_VAL As Integer = -1
    Public Const MAX_ROWS_DEFAULT As Integer = 200

    Public Const LIST_COLUMNS_PERSON_NAME As Integer = 0
    Public Const LIST_COLUMNS_PERSON_NBR As Integer = 1
    Public Const LIST_COLUMNS_MED_REC_NBR As Integer = 2
    Public Const LIST_COLUMNS_PERSON_ID As Integer = 3

    ''' <summary>
    ''' SetUsrPatShareFlag builds a value of this type from the lists being switched off, and both
    ''' AddClearListSQL and ConfirmUsrListDeletion branch on it; enNone means nothing is to be
    ''' cleared.
    ''' </summary>
    Public Enum LISTTYPE
        enNone = -1
        enInclusion = 0
        enExclusion = 1
        enInclusionAndExclusion = 2
    End Enum


    ''' <summary>
    ''' Each indicator is trimmed and upper-cased, so only a "Y" in any case with any padding counts
    ''' as set, and every other value becomes "N". For example, ("y", " ", "Y") returns "YNY". A
    ''' Nothing argument throws on Trim.
    ''' </summary>
    Public Shared Function GenerateListRecData(sInclInd As String, sExclInd As String, sSharedInd As String) As String
        Dim sInclReturn As String = String.Empty
        Dim sExclReturn As String = String.Empty
        Dim sSharedReturn As String = String.Empty

        sInclReturn = IIf(sInclInd.Trim.ToUpper = "Y", "Y", "N")
        sExclReturn = IIf(sExclInd.Trim.ToUpper = "Y", "Y", "N")
        sSharedReturn = IIf(sSharedInd.Trim.ToUpper = "Y", "Y", "N")

        Return sInclReturn & sExclReturn & sSharedReturn
    End Function

    '''''' <summary>
    '''''' Main item data is presented as follows: (6 bytes)
    '''''' Position 1 - Member of Inclusion List                (Y/N)
    '''''' Position 2 - Member of Exclusion list                (Y/N)
    '''''' Position 3 - Share patient with users in other lists (Y/N)
    '''''' Position 4 - Existing List Record                    (1/0)
    '''''' This function is responsible for generating this string
    '''''' when an item is being added to the listbox control.
    '''''' </summary>
    '''''' <param name="bExistingRecord">Determines if the list record already exists/existed; 1 = exists, 0 = doesn't exist</param>
    '''''' <returns>String - record data presentation</returns>
    Public Shared Function GenerateListRecData(bExistingRecord As Boolean) As String
        ' Returns only the one-character existence flag; the Y/N triple comes from the
        ' three-argument overload.
        Return IIf(bExistingRecord = True, "1", "0")
    End Function

    ''' <summary>
    ''' The three getters read fixed positions 0, 1 and 2, so the string must be at least that long
    ''' or Substring throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function GetInclInd(ByVal sItemData As String) As String
        Return sItemData.Substring(0, 1)
    End Function

    Public Shared Function GetExclInd(ByVal sItemData As String) As String
        Return sItemData.Substring(1, 1)
    End Function

    Public Shared Function GetSharedInd(ByVal sItemData As String) As String
        Return sItemData.Substring(2, 1)
    End Function

    ''' <summary>
    ''' The three setters each rebuild only the first three characters with one position replaced,
    ''' so anything after index 2 is dropped. For example, SetExclInd("YNY") returns "YYY", and
    ''' SetExclInd("YYY", False) returns "YNY".
    ''' </summary>
    Public Shared Function SetInclInd(ByVal sItemData As String, Optional ByVal bSet As Boolean = True) As String
        Return IIf(bSet = True, "Y", "N") & sItemData.Substring(1, 1) & sItemData.Substring(2, 1)
    End Function

    Public Shared Function SetExclInd(ByVal sItemData As String, Optional ByVal bSet As Boolean = True) As String
        Return sItemData.Substring(0, 1) & IIf(bSet = True, "Y", "N") & sItemData.Substring(2, 1)
    End Function

    Public Shared Function SetSharedInd(ByVal sItemData As String, Optional ByVal bSet As Boolean = True) As String
        Return sItemData.Substring(0, 1) & sItemData.Substring(1, 1) & IIf(bSet = True, "Y", "N")
    End Function

    ''' <summary>
    ''' True only when the first character is "1", which is the form produced by the Boolean
    ''' overload of GenerateListRecData.
    ''' </summary>
    Public Shared Function ExistingRecord(ByVal sItemData As String) As Boolean
        Return sItemData.Substring(0, 1) = "1"
    End Function

    ''' <summary>
    ''' Sums bit values with inclusion as 1 and exclusion as 2, giving 0 for neither, 1 for
    ''' inclusion, 2 for exclusion and 3 for both; "YYN" gives 3. This numbering differs from the
    ''' LISTTYPE values.
    ''' </summary>
    Public Shared Function GetPatListType(ByVal sItemData As String) As Integer
        Dim iReturn As Integer = 0

        iReturn = iReturn + IIf(GetInclInd(sItemData) = "Y", 1, 0)
        iReturn = iReturn + IIf(GetExclInd(sItemData) = "Y", 2, 0)

        Return iReturn
    End Function

    ''' <summary>
    ''' Lists the users that iUserID shares patients with, meaning the share rows where iUserID is
    ''' from_user_id in the given enterprise and practice. The join to user_mstr keeps only users
    ''' that exist there. The result is comma-separated, such as "12,15", or empty when there are
    ''' none.
    ''' </summary>
    Public Shared Function GetShareList(ByVal sEnterpriseID As String, sPracticeID As String, ByVal iUserID As Integer) As String
        Dim sShareList As String = String.Empty
        Dim sSQL As New Text.StringBuilder
        Dim colParams As New List(Of SmartParam)

        Try
            colParams.Add(New SmartParam("@user_id", iUserID, ParameterDirection.Input))
            colParams.Add(New SmartParam("@enterprise_id", sEnterpriseID, ParameterDirection.Input))
            colParams.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))
            sSQL.Append("SELECT P.user_id ")
            sSQL.Append("FROM user_mstr P ")
            sSQL.Append("INNER JOIN user_patient_share S ")
            sSQL.Append("ON P.user_id = S.user_id ")
            sSQL.Append("WHERE S.from_user_id = @user_id ")
            sSQL.Append("AND S.enterprise_id = @enterprise_id ")
            sSQL.Append("AND S.practice_id = @practice_id ")

            Using client As New DatabaseClient(InstanceMgr.ProcessInstance)
                Using dr As New SmartDataReader(sSQL.ToString, client, colParams.ToArray)
                    Do While dr.Read
                        ' A separator is prefixed to every value except the first, so the list has
                        ' no leading or trailing comma.
                        If Not String.IsNullOrEmpty(sShareList) = True Then
                            sShareList = sShareList & ","
                        End If

                        sShareList = sShareList & CType(dr.Item("user_id"), NGValue).GetString
                    Loop
                End Using
            End Using

            Return sShareList
        Finally
        End Try
    End Function

    ''' <summary>
    ''' An in-memory version of the same comma-separated format, built from UserID values. An empty
    ''' list gives an empty string.
    ''' </summary>
    Public Shared Function GetShareList(oUserInfoStructList As List(Of UserInfoStruct)) As String
        Dim sShareList As String = String.Empty
        Dim sReturn As String = String.Empty

        For Each oUserInfo As UserInfoStruct In oUserInfoStructList
            If Not String.IsNullOrEmpty(sShareList) = True Then
                sShareList = sShareList & ","
            End If

            sShareList = sShareList & oUserInfo.UserID.ToString
        Next

        Return sShareList
    End Function

    ''' <summary>
    ''' Returns a one-statement list that removes the person's entire user_person_filter row for
    ''' this user, dropping every flag at once. Returning a list lets callers append the statement
    ''' to a batch.
    ''' </summary>
    Public Shared Function GetDestroyPatRecSQL(sPersonID As String,
                                               ByVal iUserID As Integer,
                                               ByVal sEnterpriseID As String,
                                               ByVal sPracticeID As String,
                                               Optional ByVal bSharedRec As Boolean = True) As List(Of String)
        Dim sDeleteSQL As String = String.Empty
        Dim sSQLList As New List(Of String)

        ' Single quotes are doubled because these values are embedded as SQL string literals.
        ' iUserID is an Integer and is inserted unquoted.
        sPersonID = Replace(sPersonID, "'", "''")
        sEnterpriseID = Replace(sEnterpriseID, "'", "''")
        sPracticeID = Replace(sPracticeID, "'", "''")

        sDeleteSQL = "DELETE FROM user_person_filter "
        sDeleteSQL = sDeleteSQL & "WHERE person_id = '" & sPersonID & "' "
        sDeleteSQL = sDeleteSQL & "AND user_id = " & iUserID.ToString & " "
        sDeleteSQL = sDeleteSQL & "AND enterprise_id = '" & sEnterpriseID & "' "
        sDeleteSQL = sDeleteSQL & "AND practice_id = '" & sPracticeID & "' "

        sSQLList.Add(sDeleteSQL)

        Return sSQLList
    End Function

    ''' <summary>
    ''' Keeps the row and clears only the exclusion and sharing flags, so incl_ind is left as it
    ''' was.
    ''' </summary>
    Public Shared Function GetDelPatFromExclListSQL(sPersonID As String,
                                                    ByVal iUserID As Integer,
                                                    ByVal sEnterpriseID As String,
                                                    ByVal sPracticeID As String,
                                                    Optional ByVal bSharedRec As Boolean = True) As List(Of String)
        Dim sDeleteSQL As String = String.Empty
        Dim sSQLList As New List(Of String)

        sPersonID = Replace(sPersonID, "'", "''")
        sEnterpriseID = Replace(sEnterpriseID, "'", "''")
        sPracticeID = Replace(sPracticeID, "'", "''")

        sDeleteSQL = "UPDATE user_person_filter "
        sDeleteSQL = sDeleteSQL & "SET excl_ind = 'N', "
        sDeleteSQL = sDeleteSQL & "share_ind = 'N' "
        sDeleteSQL = sDeleteSQL & "WHERE person_id = '" & sPersonID & "' "
        sDeleteSQL = sDeleteSQL & "AND user_id = " & iUserID.ToString & " "
        sDeleteSQL = sDeleteSQL & "AND enterprise_id = '" & sEnterpriseID & "' "
        sDeleteSQL = sDeleteSQL & "AND practice_id = '" & sPracticeID & "' "

        sSQLList.Add(sDeleteSQL)

        Return sSQLList
    End Function

    ''' <summary>
    ''' The counterpart of GetDelPatFromExclListSQL: it clears incl_ind and share_ind and leaves
    ''' excl_ind and the row in place.
    ''' </summary>
    Public Shared Function GetDelPatFromInclListSQL(sPersonID As String,
                                                    ByVal iUserID As Integer,
                                                    ByVal sEnterpriseID As String,
                                                    ByVal sPracticeID As String,
                                                    Optional ByVal bSharedRec As Boolean = True) As List(Of String)
        Dim sDeleteSQL As String = String.Empty
        Dim sSQLList As New List(Of String)

        sPersonID = Replace(sPersonID, "'", "''")
        sEnterpriseID = Replace(sEnterpriseID, "'", "''")
        sPracticeID = Replace(sPracticeID, "'", "''")

        sDeleteSQL = "UPDATE user_person_filter "
        sDeleteSQL = sDeleteSQL & "SET incl_ind = 'N', "
        sDeleteSQL = sDeleteSQL & "share_ind = 'N' "
        sDeleteSQL = sDeleteSQL & "WHERE person_id = '" & sPersonID & "' "
        sDeleteSQL = sDeleteSQL & "AND user_id = " & iUserID.ToString & " "
        sDeleteSQL = sDeleteSQL & "AND enterprise_id = '" & sEnterpriseID & "' "
        sDeleteSQL = sDeleteSQL & "AND practice_id = '" & sPracticeID & "' "

        sSQLList.Add(sDeleteSQL)

        Return sSQLList
    End Function

    ''' <summary>
    ''' Makes iUserID share with every user in oUserInfoStructList and copies iUserID's included
    ''' patients to them. All statements run in one serializable transaction. Any failure rolls back
    ''' and returns False rather than throwing.
    ''' </summary>
    Public Shared Function ExportList(oUserInfoStructList As List(Of UserInfoStruct),
                                      ByVal iUserID As Integer,
                                      ByVal sEnterpriseID As String,
                                      ByVal sPracticeID As String) As Boolean
        Dim sInsertSQL As New System.Text.StringBuilder
        Dim sShareList As String = String.Empty
        Dim colParams As New List(Of SmartParam)
        Dim client As New DatabaseClient(InstanceMgr.ProcessInstance)
        Dim i As Integer
        Dim colSharingSQLList As List(Of String)
        Dim colSQLList As List(Of String)

        ' An empty list would produce an empty IN () clause. A list whose first entry is the
        ' current user is also treated as having nothing to do, and True is returned.
        If oUserInfoStructList.Count = 0 OrElse iUserID = oUserInfoStructList(0).UserID Then
            Return True
        End If

        Try
            colSQLList = New List(Of String)
            colSharingSQLList = New List(Of String)

            sShareList = GetShareList(oUserInfoStructList)

            colParams.Add(New SmartParam("@enterprise_id", sEnterpriseID, ParameterDirection.Input))
            colParams.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))

            ' Adds a share row from iUserID to each listed user in user_mstr. The NOT EXISTS check
            ' skips pairs already present for this enterprise and practice, and DISTINCT collapses
            ' the duplicates that the outer join can produce.
            sInsertSQL.Append("INSERT INTO user_patient_share ( ")
            sInsertSQL.Append("user_id, from_user_id, ")
            sInsertSQL.Append("enterprise_id, practice_id ) ")

            sInsertSQL.Append("SELECT DISTINCT P.user_id, ")
            sInsertSQL.Append(iUserID)
            sInsertSQL.Append(", @enterprise_id, @practice_id ")
            sInsertSQL.Append("FROM user_mstr P ")

            sInsertSQL.Append("LEFT OUTER JOIN user_patient_share S ")
            sInsertSQL.Append("ON P.user_id = S.user_id ")

            sInsertSQL.Append("WHERE P.user_id IN (")
            sInsertSQL.Append(sShareList)
            sInsertSQL.Append(") ")

            sInsertSQL.Append("AND NOT EXISTS (")
            sInsertSQL.Append("SELECT user_id ")
            sInsertSQL.Append("FROM user_patient_share S1 ")
            sInsertSQL.Append("WHERE S1.user_id = P.user_id ")
            sInsertSQL.Append("AND S1.from_user_id = '")
            sInsertSQL.Append(iUserID)
            sInsertSQL.Append("' ")
            sInsertSQL.Append("AND S1.enterprise_id = @enterprise_id ")
            sInsertSQL.Append("AND S1.practice_id = @practice_id)")

            colSQLList.Add(sInsertSQL.ToString)
            ' This batch runs after the share insert, because its INSERT finds target users
            ' through user_patient_share rows from iUserID. Without the new share rows, nothing
            ' would be copied. The empty person list means every included person is copied.
            colSharingSQLList = GetAddPatToSharedListsSQL(sShareList, iUserID, sEnterpriseID, sPracticeID, "")

            For i = 0 To colSharingSQLList.Count - 1
                colSQLList.Add(colSharingSQLList(i))
            Next

            ' The same enterprise and practice parameters are passed to every statement, including
            ' the sharing statements that embed those values as literals.
            client.BeginSmartTransaction(IsolationLevel.Serializable)

            For i = 0 To colSQLList.Count - 1
                client.ExecuteNonQuery(colSQLList(i), colParams.ToArray)
            Next

            client.CommitSmartTransaction()

            Return True
        Catch ex As Exception
            client.RollbackSmartTransaction()

            Return False
        Finally
            client.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns two statements, in order. The UPDATE first marks the listed users' existing rows for
    ''' persons on iUserID's inclusion list. The INSERT then adds rows for those persons that the
    ''' users do not yet have. Both are limited to users receiving shares from iUserID in the same
    ''' enterprise and practice. An optional person list narrows both statements.
    ''' </summary>
    Public Shared Function GetAddPatToSharedListsSQL(sUserIDList As String,
                                                     ByVal iUserID As Integer,
                                                     ByVal sEnterpriseID As String,
                                                     ByVal sPracticeID As String,
                                                     Optional sPersonIDList As String = "") As List(Of String)
        Dim sPersonFilter As String = String.Empty
        Dim sSQLList As List(Of String)
        Dim sSQLStr As String = String.Empty

        sEnterpriseID = Replace(sEnterpriseID, "'", "''")
        sPracticeID = Replace(sPracticeID, "'", "''")

        If String.IsNullOrEmpty(sPersonIDList) = True Then
            sPersonFilter = String.Empty
        Else
            ' A value exactly 36 characters long is matched as a single ID with equality. Any
            ' other value is treated as a comma-separated list and quoted item by item.
            If sPersonIDList.Length = 36 Then
                sPersonFilter = "AND person_id = '" & Replace(sPersonIDList, "'", "''") & "' "
            Else
                sPersonFilter = "AND person_id IN (" & QuotePersonIDList(sPersonIDList) & ") "
            End If
        End If

        ' Normalizes the IDs to bare integers. An empty or non-numeric entry makes Integer.Parse
        ' throw, so callers must pass at least one numeric ID.
        sUserIDList = FormatUserIDList(sUserIDList)

        sSQLList = New List(Of String)

        '2016/03/02 - #134562 - Make sure that existing records don't already have the share_ind flag set. That will avoid the primary key violation.

        sSQLStr = "UPDATE user_person_filter "
        ' Rows that already exist get share_ind and incl_ind set to 'Y' in place. The INSERT below
        ' then skips them through its NOT EXISTS check, so the same user and person pair is never
        ' inserted twice.
        sSQLStr = sSQLStr & "SET share_ind = 'Y', "
        sSQLStr = sSQLStr & "incl_ind = 'Y' "
        sSQLStr = sSQLStr & "WHERE user_id IN (" & sUserIDList & ") "
        sSQLStr = sSQLStr & "AND EXISTS ( "
        sSQLStr = sSQLStr & "SELECT person_id "
        sSQLStr = sSQLStr & "FROM user_person_filter X "
        sSQLStr = sSQLStr & "WHERE X.person_id = user_person_filter.person_id "
        sSQLStr = sSQLStr & "AND X.incl_ind = 'Y' "
        sSQLStr = sSQLStr & "AND X.user_id <> user_person_filter.user_id "
        sSQLStr = sSQLStr & "AND X.user_id = " & iUserID.ToString & " "
        sSQLStr = sSQLStr & "AND X.enterprise_id = '" & sEnterpriseID & "' "
        sSQLStr = sSQLStr & "AND X.practice_id = '" & sPracticeID & "' "
        sSQLStr = sSQLStr & "AND X.enterprise_id = user_person_filter.enterprise_id "
        sSQLStr = sSQLStr & "AND X.practice_id = user_person_filter.practice_id "
        sSQLStr = sSQLStr & ") "
        ' The filter's unqualified person_id refers to the outer user_person_filter row being
        ' updated.
        sSQLStr = sSQLStr & sPersonFilter

        sSQLList.Add(sSQLStr)

        ' For each person on iUserID's inclusion list and each receiving user, inserts a row
        ' marked included, not excluded and shared. The NOT EXISTS check skips pairs the receiver
        ' already holds.
        sSQLStr = "INSERT INTO user_person_filter ( "
        sSQLStr = sSQLStr & "enterprise_id, practice_id, "
        sSQLStr = sSQLStr & "user_id, person_id, "
        sSQLStr = sSQLStr & "incl_ind, excl_ind, share_ind ) "
        sSQLStr = sSQLStr & "SELECT DISTINCT '" & sEnterpriseID & "', '" & sPracticeID & "', "
        sSQLStr = sSQLStr & "S.user_id, X.person_id, "
        sSQLStr = sSQLStr & "'Y', 'N', 'Y' "
        sSQLStr = sSQLStr & "FROM user_person_filter X "
        ' Because of the NOT S.user_id IS NULL condition below, this outer join keeps only persons
        ' that have a matching share row. It therefore behaves like an inner join.
        sSQLStr = sSQLStr & "LEFT OUTER JOIN user_patient_share S "
        sSQLStr = sSQLStr & "ON X.user_id = S.from_user_id "
        sSQLStr = sSQLStr & "AND X.enterprise_id = S.enterprise_id "
        sSQLStr = sSQLStr & "AND X.practice_id = S.practice_id "
        sSQLStr = sSQLStr & "WHERE X.user_id = " & iUserID.ToString & " "
        sSQLStr = sSQLStr & "AND NOT EXISTS ("
        sSQLStr = sSQLStr & "SELECT user_id "
        sSQLStr = sSQLStr & "FROM user_person_filter T "
        sSQLStr = sSQLStr & "WHERE T.person_id = X.person_id "
        sSQLStr = sSQLStr & "AND T.user_id = S.user_id "
        sSQLStr = sSQLStr & "AND T.enterprise_id = '" & sEnterpriseID & "' "
        sSQLStr = sSQLStr & "AND T.practice_id = '" & sPracticeID & "') "
        sSQLStr = sSQLStr & "AND NOT S.user_id IS NULL "
        sSQLStr = sSQLStr & "AND S.user_id IN (" & sUserIDList & ") "
        sSQLStr = sSQLStr & "AND S.enterprise_id = '" & sEnterpriseID & "' "
        sSQLStr = sSQLStr & "AND S.practice_id = '" & sPracticeID & "' "
        sSQLStr = sSQLStr & "AND X.incl_ind = 'Y' "
        sSQLStr = sSQLStr & sPersonFilter

        sSQLList.Add(sSQLStr)

        Return sSQLList
    End Function

    ''' <summary>
    ''' Each comma-separated entry is trimmed, stripped of one pair of enclosing single quotes if
    ''' present, has its inner quotes doubled and is then re-quoted. For example, "a, 'b'" becomes
    ''' "'a','b'".
    ''' </summary>
    Private Shared Function QuotePersonIDList(sPersonIDList As String) As String
        Dim colItems As New List(Of String)

        For Each sEntry As String In sPersonIDList.Split(","c)
            Dim sItem As String = sEntry.Trim
            If sItem.Length >= 2 AndAlso sItem.StartsWith("'") AndAlso sItem.EndsWith("'") Then
                sItem = sItem.Substring(1, sItem.Length - 2)
            End If
            colItems.Add("'" & Replace(sItem, "'", "''") & "'")
        Next

        Return String.Join(",", colItems)
    End Function

    ''' <summary>
    ''' Each entry is trimmed, has its single quotes removed and is parsed as an Integer. For
    ''' example, "'12', 15" becomes "12,15".
    ''' </summary>
    Private Shared Function FormatUserIDList(sUserIDList As String) As String
        Dim colItems As New List(Of String)

        For Each sEntry As String In sUserIDList.Split(","c)
            colItems.Add(Integer.Parse(sEntry.Trim.Trim("'"c).Trim).ToString)
        Next

        Return String.Join(",", colItems)
    End Function

    ''' <summary>
    ''' Switches a user's list mode. If a list the user currently has is being turned off, its
    ''' entries are cleared and all of the user's sharing, both incoming and outgoing, is removed,
    ''' after optional confirmation. The user_filter row is then deleted or set to the new mode.
    ''' Everything runs in one serializable transaction.
    ''' </summary>
    Public Shared Sub SetUsrPatShareFlag(ByVal iUserID As Integer,
                                         ByVal sEnterpriseID As String,
                                         ByVal sPracticeID As String,
                                         ByVal bUseInclList As Boolean,
                                         ByVal bUseExclList As Boolean,
                                         Optional ByVal bPromptUser As Boolean = True)
        Dim sReturn As String = String.Empty
        Dim sSQL As New Text.StringBuilder
        Dim client As New DatabaseClient(InstanceMgr.ProcessInstance)
        Dim colParams As New List(Of SmartParam)
        Dim colSQLList As List(Of String)
        Dim bCurrentInclList As Boolean
        Dim bCurrentExclList As Boolean
        Dim enListType As LISTTYPE = LISTTYPE.enNone
        Dim i As Integer

        Try
            colSQLList = New List(Of String)

            colParams.Add(New SmartParam("@enterprise_id", sEnterpriseID, ParameterDirection.Input))
            colParams.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))

            ' The current flags are read before any change so the method can tell which lists are
            ' being switched off.
            GetUsrPatShareFlag(iUserID, sEnterpriseID, sPracticeID, bCurrentInclList, bCurrentExclList)

            ' For example, if the user currently has both lists and keeps only exclusion, the
            ' result is enInclusion. If both lists are switched off, the result is
            ' enInclusionAndExclusion. Switching lists on never clears anything.
            If bCurrentInclList = True AndAlso bUseInclList = False Then
                enListType = LISTTYPE.enInclusion
            End If

            If bCurrentExclList = True AndAlso bUseExclList = False Then
                If enListType = LISTTYPE.enNone Then
                    enListType = LISTTYPE.enExclusion
                Else
                    enListType = LISTTYPE.enInclusionAndExclusion
                End If
            End If

            If enListType <> LISTTYPE.enNone Then
                ' Declining leaves the database untouched, because no statement has run yet. The
                ' Finally block still disposes the client.
                If bPromptUser = True AndAlso ConfirmUsrListDeletion(enListType) = False Then
                    Exit Sub
                End If

                AddClearListSQL(iUserID, sEnterpriseID, sPracticeID, enListType, colSQLList)
                AddRemoveSharingSQL(iUserID, sEnterpriseID, sPracticeID, colSQLList)
            End If

            ' With neither list in use, the user's mode row is removed entirely.
            If bUseInclList = False AndAlso bUseExclList = False Then
                sSQL.Append("DELETE FROM user_filter ")
                sSQL.Append("WHERE enterprise_id = @enterprise_id ")
                sSQL.Append("AND practice_id = @practice_id ")
                sSQL.Append("AND user_id = ")
                sSQL.Append(iUserID)

                colSQLList.Add(sSQL.ToString)
            Else
                If bUseInclList = True Then
                    sReturn = IIf(bUseExclList = True, "B", "I")
                ElseIf bUseExclList = True Then
                    sReturn = "E"
                End If

                sSQL = sSQL.Clear
                ' The UPDATE followed by an insert-if-missing acts as an upsert. Whether the
                ' user_filter row exists or not, it ends up holding the new code.
                sSQL.Append("UPDATE user_filter ")
                sSQL.Append("SET patient_share_type = '")
                sSQL.Append(sReturn)
                sSQL.Append("' ")
                sSQL.Append("WHERE enterprise_id = @enterprise_id ")
                sSQL.Append("AND practice_id = @practice_id ")
                sSQL.Append("AND user_id = ")
                sSQL.Append(iUserID)

                colSQLList.Add(sSQL.ToString)

                sSQL = sSQL.Clear
                sSQL.Append("INSERT INTO user_filter (")
                sSQL.Append("enterprise_id, practice_id, ")
                sSQL.Append("user_id, patient_share_type, ")
                sSQL.Append("created_by, create_timestamp, ")
                sSQL.Append("modified_by, modify_timestamp ) ")
                sSQL.Append("SELECT @enterprise_id, @practice_id, user_id, '")
                sSQL.Append(sReturn)
                sSQL.Append("', 0, GETDATE(), 0, GETDATE() ")
                sSQL.Append("FROM user_mstr P ")
                sSQL.Append("WHERE user_id = ")
                sSQL.Append(iUserID)
                sSQL.Append(" AND NOT EXISTS ")
                sSQL.Append("(")
                sSQL.Append("SELECT user_id ")
                sSQL.Append("FROM user_filter ")
                sSQL.Append("WHERE P.user_id = user_id ")
                sSQL.Append("AND enterprise_id = @enterprise_id ")
                sSQL.Append("AND practice_id = @practice_id ")
                sSQL.Append("AND user_id = ")
                sSQL.Append(iUserID)
                sSQL.Append(")")

                colSQLList.Add(sSQL.ToString)
            End If

            ' If any statement fails, none of the batch, including the clearing and unsharing
            ' statements, is applied.
            client.BeginSmartTransaction(IsolationLevel.Serializable)

            For i = 0 To colSQLList.Count - 1
                client.ExecuteNonQuery(colSQLList(i), colParams.ToArray)
            Next

            client.CommitSmartTransaction()
        Catch ex As Exception
            ' Unlike ExportList, this method rethrows after rolling back, so the caller sees the
            ' failure.
            client.RollbackSmartTransaction()
            Throw
        Finally
            client.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the user's mode code from user_filter into the two ByRef flags.
    ''' </summary>
    Public Shared Sub GetUsrPatShareFlag(ByVal iUserID As Integer,
                                         ByVal sEnterpriseID As String,
                                         ByVal sPracticeID As String,
                                         ByRef bUseInclList As Boolean,
                                         ByRef bUseExclList As Boolean)
        Dim sResult As String = String.Empty
        Dim sSQL As New Text.StringBuilder
        Dim colParams As New List(Of SmartParam)

        Try
            ' The flags are cleared before the query so that a thrown exception leaves them False.
            bUseInclList = False
            bUseExclList = False

            colParams.Add(New SmartParam("@enterprise_id", sEnterpriseID, ParameterDirection.Input))
            colParams.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))
            colParams.Add(New SmartParam("@user_id", iUserID, ParameterDirection.Input))

            sSQL.Append("SELECT patient_share_type ")
            sSQL.Append("FROM user_filter ")
            sSQL.Append("WHERE enterprise_id = @enterprise_id ")
            sSQL.Append("AND practice_id = @practice_id ")
            sSQL.Append("AND user_id = @user_id ")

            Using client As New DatabaseClient(InstanceMgr.ProcessInstance)
                sResult = CType(client.ExecuteSmartValue(sSQL.ToString, colParams.ToArray), NGValue).GetString.Trim.ToUpper
            End Using

            ' The comparison is made after trimming and upper-casing. Any code other than I, E or
            ' B, including an empty one, means neither list is in use.
            Select Case sResult
                Case "I"
                    bUseInclList = True
                    bUseExclList = False

                Case "E"
                    bUseInclList = False
                    bUseExclList = True

                Case "B"
                    bUseInclList = True
                    bUseExclList = True

                Case Else
                    bUseInclList = False
                    bUseExclList = False
            End Select
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' For enInclusionAndExclusion, all of the user's rows are deleted. Otherwise, rows on only the
    ''' list being cleared are deleted, and rows on both lists just lose that list's flag.
    ''' </summary>
    Public Shared Sub AddClearListSQL(ByVal iUserID As Integer,
                                      ByVal sEnterpriseID As String,
                                      ByVal sPracticeID As String,
                                      ByVal eListType As LISTTYPE,
                                      ByRef oSQLStringList As List(Of String))

        Dim sSQL As String = String.Empty
        Dim sSQLRider As String = String.Empty

        sEnterpriseID = Replace(sEnterpriseID, "'", "''")
        sPracticeID = Replace(sPracticeID, "'", "''")

        sSQL = String.Format("DELETE FROM user_person_filter WHERE enterprise_id = '{0}' AND practice_id = '{1}' AND user_id = {2}",
                             sEnterpriseID, sPracticeID, iUserID)

        If eListType = LISTTYPE.enInclusionAndExclusion Then
            oSQLStringList.Add(sSQL)
        Else
            ' For enInclusion, the rider is " AND incl_ind = 'Y' AND excl_ind = 'N' ", so the
            ' DELETE removes only rows that are included and not excluded.
            sSQLRider = String.Format(" AND {0} = 'Y' AND {1} = 'N' ",
                                      IIf(eListType = LISTTYPE.enInclusion, "incl_ind", "excl_ind"),
                                      IIf(eListType = LISTTYPE.enInclusion, "excl_ind", "incl_ind"))

            sSQL = sSQL & sSQLRider

            oSQLStringList.Add(sSQL)

            ' For enInclusion, rows marked Y/Y get incl_ind set to 'N', so those patients stay on
            ' the exclusion list.
            sSQL = String.Format("UPDATE user_person_filter SET {0} = 'N' WHERE incl_ind = 'Y' AND excl_ind = 'Y' AND user_id = {1} AND enterprise_id = '{2}' AND practice_id = '{3}' ",
                           IIf(eListType = LISTTYPE.enInclusion, "incl_ind", "excl_ind"),
                           iUserID,
                           sEnterpriseID,
                           sPracticeID)

            oSQLStringList.Add(sSQL)
        End If
    End Sub

    ''' <summary>
    ''' Deletes every share row where the user is either the receiver or the sharer, in this
    ''' enterprise and practice, removing sharing in both directions.
    ''' </summary>
    Public Shared Sub AddRemoveSharingSQL(ByVal iUserID As Integer,
                                          ByVal sEnterpriseID As String,
                                          ByVal sPracticeID As String,
                                          ByRef oSQLStringList As List(Of String))
        Dim sSQL As String = String.Empty

        sEnterpriseID = Replace(sEnterpriseID, "'", "''")
        sPracticeID = Replace(sPracticeID, "'", "''")

        sSQL = String.Format("DELETE FROM user_patient_share WHERE enterprise_id = '{0}' AND practice_id = '{1}' AND (user_id = {2} OR from_user_id = {3})",
                             sEnterpriseID,
                             sPracticeID,
                             iUserID,
                             iUserID)
        oSQLStringList.Add(sSQL)
    End Sub

    ''' <summary>
    ''' The message names the affected lists. No is the default button, and False is returned only
    ''' when No is chosen.
    ''' </summary>
    Public Shared Function ConfirmUsrListDeletion(ByVal eListType As LISTTYPE) As Boolean
        Dim sListType As String = String.Empty
        Dim sMessage As String = String.Empty

        sListType = IIf(eListType = LISTTYPE.enInclusionAndExclusion,
                        "Inclusion and Exclusion lists",
                        CStr(IIf(eListType = LISTTYPE.enInclusion,
                            "Inclusion list",
                            "Exclusion list")))

        sMessage = String.Format("You are about to delete all existing patients" & vbCrLf & "from the {0} of the selected user." & vbCrLf & vbCrLf & "Are you sure you want to continue?",
                                 sListType)

        If MessageBox.Show(sMessage, "GalraNo", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The query result replaces the MAX_ROWS_DEFAULT starting value. Because the Finally has no
    ''' Catch, a failed query reaches the caller instead of returning the default.
    ''' </summary>
    Public Shared Function GetMaxRowsAllowed() As Integer
        Dim colParams As New List(Of SmartParam)
        Dim iMaxRows As Integer = MAX_ROWS_DEFAULT
        Dim sSQL As String = String.Empty

        Try
            sSQL = "SELECT preference_value FROM preference_list WHERE preference_id = 121"

            Using client As New DatabaseClient(InstanceMgr.ProcessInstance)
                iMaxRows = (CType(client.ExecuteSmartValue(sSQL, colParams.ToArray), NGValue).GetInt32)
            End Using

            Return iMaxRows
        Finally
        End Try
    End Function

    Public Shared Function GetScopingLevel() As Integer
        Dim colParams As New List(Of SmartParam)
        ' The -1 starting value is never returned: the method returns either the value read or 0,
        ' or else it throws.
        Dim iScopingLevel As Integer = -1
        Dim sSQL As String = String.Empty
        Dim oLevel As NGValue

        Try
            sSQL = "SELECT scoping_level FROM sys_info"

            Using client As New DatabaseClient(InstanceMgr.ProcessInstance)
                ' As with the row limit, any failure reaches the caller. A level that is not set
                ' reads as 0 (system), as the person lookup (094) reads it.
                oLevel = CType(client.ExecuteSmartValue(sSQL, colParams.ToArray), NGValue)
                iScopingLevel = If(oLevel.IsNull, 0, oLevel.GetInt32)

                Return iScopingLevel
            End Using
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Writes one audit row per listed person_id that exists in the patient table; IDs not found
    ''' there produce no row. The user is recorded as both user_id and created_by, and every row
    ''' gets a new NEWID() key.
    ''' </summary>
    Public Shared Sub LogUpdate(sLogType As String,
                                sEnterpriseID As String,
                                sPracticeID As String,
                                iUserID As Integer,
                                sPersonIDList As String)
        Dim colParams As New List(Of SmartParam)
        Dim sSQL As New Text.StringBuilder

        ' A null or empty person list is a no-op, which also avoids building an empty IN ()
        ' clause.
        If String.IsNullOrEmpty(sPersonIDList) = True Then
            Exit Sub
        End If

        Try
            colParams.Add(New SmartParam("@enterprise_id", sEnterpriseID, ParameterDirection.Input))
            colParams.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))
            colParams.Add(New SmartParam("@operation", sLogType, ParameterDirection.Input))

            sSQL.Append("INSERT INTO incl_list_audit ")
            sSQL.Append("(uniq_id, enterprise_id, practice_id, user_id, person_id, operation, created_by, create_timestamp) ")
            sSQL.Append("SELECT NEWID(), @enterprise_id, @practice_id, ")
            sSQL.Append(iUserID)
            sSQL.Append(", person_id, @operation, ")
            sSQL.Append(iUserID)
            sSQL.Append(", GETDATE() ")
            sSQL.Append("FROM patient ")
            sSQL.Append("WHERE person_id IN (")
            sSQL.Append(QuotePersonIDList(sPersonIDList))
            sSQL.Append(")")

            Using client As New DatabaseClient(InstanceMgr.ProcessInstance)
                client.ExecuteNonQuery(sSQL.ToString, colParams.ToArray)
            End Using
        Finally
        End Try
    End Sub
End Class
