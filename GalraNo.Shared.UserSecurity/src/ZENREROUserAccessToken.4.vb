' Loads a user's per-location access settings and a three-level security item tree from the
' database, then answers permission questions by combining the base permission set with those
' location overrides. LoadZENREROSecurityItems fills mcolSecurityItems, a flat collection keyed by
' item type plus permission position, whose items also carry parent links and child collections;
' IsOperation fills it on demand when it is missing or empty. LoadLocationOverrides fills
' moLocationOverrides, which every location-aware overload reads, so it must run before them. Each
' location-aware check first asks moPermissionSet for the plain permission, then the override for
' the item at the location, then the override for each ancestor up the parent chain, stopping at
' the first denial.
Imports GalraNo.[Shared].PermissionSets
Imports System.Text
Imports GalraNo.Core
Imports GalraNo.Data
Imports System.Windows.Forms

Partial Public Class ZENREROUserAccessToken
    Implements IUserAccessToken



#Region "Multiple Location Token Methods"


#Region "SQL Load methods"
    ''' <summary>
    ''' Builds moLocationOverrides for the current user and practice from up to four queries:
    ''' preferred locations, this practice's location-list settings, report settings across all the
    ''' user's practices, and per-item location access rows. Location IDs are uppercased as they are
    ''' read, so later comparisons against them see one case. When no preference row is active, the
    ''' method stops early with an object built from the "N" defaults and the two location lists,
    ''' and the other queries are skipped.
    ''' </summary>
    Public Sub LoadLocationOverrides()
        Dim sSQL As New StringBuilder
        Dim oSmartParams As New List(Of SmartParam)
        Dim locationOverrides As New List(Of String)
        Dim allPrefLocations As New List(Of String)
        ' Every indicator starts at "N" and keeps that value when its settings row is missing, so
        ' both the early exit and a user with no settings row get "N" throughout.
        Dim sLimitEPMLocationsInd As String = "N"
        Dim sLimitEHRLocationsInd As String = "N"
        Dim sLimitEPMReportsSelectionInd As String = "N"
        Dim sLimitEHRReportsSelectionInd As String = "N"
        Dim sSettingsUpdated As String = "N"

        Try
            ' msUserID is held as text and converted here; a value that is not a whole number
            ' throws, and the Catch below reports and rethrows it.
            oSmartParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(msUserID), ParameterDirection.Input))
            oSmartParams.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))

            'Get Pref Locations specifically set field. This is the MAIN list of locations.
            sSQL.Append("SELECT location_id, delete_ind ")
            ' Rows come back in seq_nbr order, so both lists keep the user's preference order.
            sSQL.Append("FROM user_location_preferences Where user_id = @user_id and practice_id = @practice_id order by seq_nbr")

            Using dbcClient = UserSecurityDBClient.GetDatabaseClient()
                Using drLocPrefs = New SmartDataReader(sSQL.ToString, dbcClient, oSmartParams.ToArray())

                    ' Only rows with delete_ind "N" become active preferred locations, while every
                    ' row, deleted or not, goes into allPrefLocations; for rows A (N) and B (Y)
                    ' the lists end as [A] and [A, B].
                    Do While drLocPrefs.Read
                        If drLocPrefs("delete_ind").GetString.ToUpper = "N" Then
                            locationOverrides.Add(drLocPrefs("location_id").GetString.ToUpper)
                        End If

                        allPrefLocations.Add(drLocPrefs("location_id").GetString.ToUpper)
                    Loop

                End Using
            End Using

            ' Because allPrefLocations receives every row, it can only be empty when
            ' locationOverrides is empty too, so this test is true exactly when no row has
            ' delete_ind "N", including when there are no rows.
            If locationOverrides.Count = 0 Or allPrefLocations.Count = 0 Then
                moLocationOverrides = New NGLocationOverrides(sLimitEPMLocationsInd, sLimitEHRLocationsInd, sLimitEPMReportsSelectionInd, sLimitEHRReportsSelectionInd, sSettingsUpdated)
                moLocationOverrides.PreferredLocations = locationOverrides
                moLocationOverrides.AllPreferredLocations = allPrefLocations
                Exit Sub
            End If

            ' The parameter list is cleared and rebuilt before each query, so each command gets
            ' only the parameters its own SQL names.
            oSmartParams.Clear()
            oSmartParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(msUserID), ParameterDirection.Input))
            oSmartParams.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))

            sSQL = sSQL.Clear
            ' Only the location-list indicators and the settings-updated flag are taken from this
            ' practice-specific row; the report indicators are set by the next query.
            sSQL.Append("SELECT limit_EPM_loc_lists_ind, limit_EHR_loc_lists_ind, limit_EPM_reports_ind, limit_EHR_reports_ind, settings_updated_ind ")
            sSQL.Append("FROM user_location_settings Where user_id = @user_id and practice_id = @practice_id")

            Using dbcClient = UserSecurityDBClient.GetDatabaseClient()
                Using drLocSettings = New SmartDataReader(sSQL.ToString, dbcClient, oSmartParams.ToArray())

                    If drLocSettings.Read Then
                        sLimitEPMLocationsInd = drLocSettings("limit_EPM_loc_lists_ind").GetString
                        sLimitEHRLocationsInd = drLocSettings("limit_EHR_loc_lists_ind").GetString

                        sSettingsUpdated = drLocSettings("settings_updated_ind").GetString
                    End If

                End Using
            End Using

            oSmartParams.Clear()
            oSmartParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(msUserID), ParameterDirection.Input))

            sSQL = sSQL.Clear
            ' This query filters on the user only, so it spans every practice row of the user;
            ' with "Y"/"N" values MAX returns "Y" when any practice has "Y", e.g. rows N and Y
            ' give Y. With no GROUP BY it yields a single row.
            sSQL.Append("SELECT max(limit_EPM_reports_ind) as limit_EPM_reports_ind, max(limit_EHR_reports_ind) as limit_EHR_reports_ind ")
            sSQL.Append("FROM user_location_settings Where user_id = @user_id")

            Using dbcClient = UserSecurityDBClient.GetDatabaseClient()
                Using drLocSettings = New SmartDataReader(sSQL.ToString, dbcClient, oSmartParams.ToArray())
                    If drLocSettings.Read Then
                        sLimitEPMReportsSelectionInd = drLocSettings("limit_EPM_reports_ind").GetString
                        sLimitEHRReportsSelectionInd = drLocSettings("limit_EHR_reports_ind").GetString
                    End If
                End Using
            End Using

            ' Built before the access rows are read, because the loop below adds its entries to
            ' this object.
            moLocationOverrides = New NGLocationOverrides(sLimitEPMLocationsInd, sLimitEHRLocationsInd, sLimitEPMReportsSelectionInd, sLimitEHRReportsSelectionInd, sSettingsUpdated)

            ' When the object reports the settings as updated, the stored flag for this user and
            ' practice is written back as 'N', so the next load reads it as not updated.
            If moLocationOverrides.SettingsUpdated Then
                oSmartParams.Clear()
                oSmartParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(msUserID), ParameterDirection.Input))
                oSmartParams.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))

                sSQL = sSQL.Clear
                sSQL.Append("update user_location_settings set settings_updated_ind = 'N' ")
                sSQL.Append("Where user_id = @user_id and practice_id = @practice_id")

                Using dbcClient = UserSecurityDBClient.GetDatabaseClient()
                    dbcClient.ExecuteNonQuery(sSQL.ToString, oSmartParams.ToArray())
                End Using

            End If

            oSmartParams.Clear()
            oSmartParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(msUserID), ParameterDirection.Input))
            oSmartParams.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))

            sSQL = sSQL.Clear
            ' Each row carries the view, add, update, delete, print and operation access for one
            ' security item at one location_id.
            sSQL.Append("SELECT location_id, perm_pos,item_type, def_non_pref_loc_ind, operation_item, view_access, ")
            sSQL.Append("add_access, update_access, delete_access, print_access, operation_access ")
            sSQL.Append("FROM user_location_access Where USER_ID = @user_id and practice_id = @practice_id")

            Using dbcClient = UserSecurityDBClient.GetDatabaseClient()
                Using drLocAccess = New SmartDataReader(sSQL.ToString, dbcClient, oSmartParams.ToArray())
                    Dim locationOverride As NGLocationOverride

                    Do While drLocAccess.Read
                        locationOverride = New NGLocationOverride
                        ' Only an exact "Y" sets defNonPrefLocInd; any other value, including a
                        ' lowercase y, gives False. The access columns are kept as the raw strings
                        ' read.
                        locationOverride.defNonPrefLocInd = drLocAccess("def_non_pref_loc_ind").GetString.Equals("Y")
                        locationOverride.locationId = drLocAccess("location_id").GetString.ToUpper
                        locationOverride.permPos = drLocAccess("perm_pos").GetString()
                        locationOverride.itemType = drLocAccess("item_type").GetString
                        locationOverride.operationItem = drLocAccess("operation_item").GetString
                        locationOverride.viewAccess = drLocAccess("view_access").GetString()
                        locationOverride.addAccess = drLocAccess("add_access").GetString()
                        locationOverride.updateAccess = drLocAccess("update_access").GetString()
                        locationOverride.deleteAccess = drLocAccess("delete_access").GetString()
                        locationOverride.printAccess = drLocAccess("print_access").GetString()
                        locationOverride.operationAccess = drLocAccess("operation_access").GetString()

                        ' The key is item type followed by permission position, e.g. "S" and "12"
                        ' give "S12", the same form as the security item keys, so checks built
                        ' from sType & nPermPos reach the matching entry.
                        moLocationOverrides.Add(drLocAccess("item_type").GetString & drLocAccess("perm_pos").GetString, locationOverride)
                    Loop

                End Using
            End Using
            moLocationOverrides.PreferredLocations = locationOverrides
            moLocationOverrides.AllPreferredLocations = allPrefLocations

        Catch ex As Exception
            ' Errors are shown, the overrides are cleared so no partial or earlier data is used,
            ' and the error is rethrown to the caller.
            MessageBox.Show(ex.Message)
            moLocationOverrides = Nothing
            Throw
        Finally
        End Try

    End Sub


    ''' <summary>
    ''' Reads every security item in id_1..id_4 order and arranges it into a three-level tree: the
    ''' first row of each id_1 group is a level-1 item, the first row of each id_2 run after it is a
    ''' level-2 child, and further rows of that run are level-3 children. Example rows by (id_1,
    ''' id_2): (1,0), (1,1), (1,1), (1,2), (2,0) give level 1, level 2, level 3 under the second
    ''' row, a new level 2, then the next level 1. Every item also goes into the flat
    ''' mcolSecurityItems.
    ''' </summary>
    Public Sub LoadZENREROSecurityItems()
        Dim sSQL As New StringBuilder
        Dim oSmartParams As New List(Of SmartParam)
        Dim oZENREROSecurityItem As ZENREROSecurityItem
        Dim oZENREROSecurityItemL1 As ZENREROSecurityItem
        Dim oZENREROSecurityItemL2 As ZENREROSecurityItem
        Dim i As Int16
        Dim j As Int16
        Dim k As Int16

        Try

            ' An existing collection is reused and not cleared; IsOperation calls this method only
            ' when the collection is missing or empty.
            If mcolSecurityItems Is Nothing Then
                mcolSecurityItems = New ZENREROSecurityItems
            End If

            sSQL.Append("SELECT id_1, id_2, id_3, id_4, perm_pos, description, delete_ind, item_type, operation_item ")
            sSQL.Append("FROM security_items ")
            sSQL.Append("ORDER BY id_1, id_2, id_3, id_4 ")

            Using dbcClient = UserSecurityDBClient.GetDatabaseClient()
                Using drSecurityItems = New SmartDataReader(sSQL.ToString, dbcClient, oSmartParams.ToArray())

                    Dim bSuccess As Boolean = False

                    ' bSuccess tracks whether the reader is on a row; an empty table never enters
                    ' the loop and leaves the collection empty.
                    bSuccess = drSecurityItems.Read()
                    Do While (bSuccess)
                        ' k holds the id_1 of the group being built; when the inner loops stop on
                        ' a row with a new id_1, this outer loop starts the next group from that
                        ' row.
                        k = drSecurityItems("id_1").GetInt32Safe()

                        ' The row that starts a group becomes a level-1 item stored only in
                        ' mcolSecurityItems, since UpdateCollections adds it once when both
                        ' collection arguments are the same object. After the level-2 loop ends on
                        ' a different id_1, this test fails against k, so the body runs once per
                        ' group.
                        Do While (k = drSecurityItems("id_1").GetInt32Safe())
                            'oZENREROSecurityItem level 1
                            oZENREROSecurityItemL1 = UpdateCollections(drSecurityItems, mcolSecurityItems)
                            j = drSecurityItems("id_1").GetInt32Safe()

                            bSuccess = drSecurityItems.Read()
                            If bSuccess Then

                                ' Each following row sharing the level-1 item's id_1 starts a
                                ' level-2 child; the parent's HasChildren is set as soon as one
                                ' child is found.
                                Do While (j = drSecurityItems("id_1").GetInt32Safe())

                                    oZENREROSecurityItemL1.HasChildren = True
                                    'oZENREROSecurityItem level 2
                                    oZENREROSecurityItemL2 = UpdateCollections(drSecurityItems, oZENREROSecurityItemL1.ChildSecurityItems)
                                    oZENREROSecurityItemL2.ParentSecurityItem = oZENREROSecurityItemL1
                                    i = drSecurityItems("id_2").GetInt32Safe()

                                    bSuccess = drSecurityItems.Read()
                                    If bSuccess Then

                                        ' Rows whose id_2 matches the current level-2 item become
                                        ' its level-3 children; the first row with a different
                                        ' id_2 drops back to the level-2 loop, which makes it the
                                        ' next level-2 item while id_1 is unchanged.
                                        Do While i = drSecurityItems("id_2").GetInt32Safe()
                                            'oZENREROSecurityItem level 3
                                            oZENREROSecurityItemL2.HasChildren = True
                                            oZENREROSecurityItem = UpdateCollections(drSecurityItems, oZENREROSecurityItemL2.ChildSecurityItems)
                                            oZENREROSecurityItem.ParentSecurityItem = oZENREROSecurityItemL2

                                            bSuccess = drSecurityItems.Read()
                                            ' When the reader runs out inside the deepest loop,
                                            ' bSuccess is False and each enclosing loop checks it
                                            ' and exits in turn, which ends the outer loop as
                                            ' well.
                                            If Not bSuccess Then
                                                Exit Do
                                            End If
                                        Loop
                                        If Not bSuccess Then
                                            Exit Do
                                        End If

                                    Else
                                        Exit Do
                                    End If
                                Loop

                                If Not bSuccess Then
                                    Exit Do
                                End If

                            Else
                                Exit Do
                            End If
                        Loop
                    Loop
                End Using
            End Using

            oZENREROSecurityItemL1 = Nothing
            oZENREROSecurityItemL2 = Nothing
            oZENREROSecurityItem = Nothing

        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Builds one security item from the reader's current row and registers it, returning the new
    ''' item so the caller can set its parent link and add children beneath it.
    ''' </summary>
    Private Function UpdateCollections(ByVal drSecurityItems As SmartDataReader, ByVal colSecurityItems As ZENREROSecurityItems) As ZENREROSecurityItem

        Dim sOperationMode As String = String.Empty
        Dim oZENREROSecurityItem As ZENREROSecurityItem = Nothing

        If Not colSecurityItems Is Nothing Then
            oZENREROSecurityItem = New ZENREROSecurityItem
            ' perm_pos is read through GetInt32Safe, and description and item_type are trimmed, so
            ' the collection keys are built from the trimmed item type.
            oZENREROSecurityItem.PermissionPosition = drSecurityItems("perm_pos").GetInt32Safe()
            oZENREROSecurityItem.Description = drSecurityItems("description").GetString.Trim
            oZENREROSecurityItem.Deleted = (drSecurityItems("delete_ind").GetString = "Y")
            oZENREROSecurityItem.ItemType = drSecurityItems("item_type").GetString.Trim
            sOperationMode = drSecurityItems("operation_item").GetString.Trim
            ' A blank operation_item, after trimming, marks a module-level item; any other text is
            ' converted by CharToOperationMode.
            If sOperationMode.Length = 0 Then
                oZENREROSecurityItem.OperationMode = ZENREROSecurityItem.OperationModeType.MODULE_OPERATION
            Else
                oZENREROSecurityItem.OperationMode = ZENREROSecurityItem.CharToOperationMode(sOperationMode)
            End If

            ' Every item, whatever its level, goes into the flat mcolSecurityItems keyed by item
            ' type and trimmed position, so "S" and 12 give "S12". A child item also goes into the
            ' passed colSecurityItems; when it is Nothing, no item is built and Nothing is returned.
            mcolSecurityItems.Add(oZENREROSecurityItem.ItemType & Convert.ToString(oZENREROSecurityItem.PermissionPosition).Trim, oZENREROSecurityItem)
            ' Reference comparison: for level-1 items the caller passes mcolSecurityItems itself,
            ' so this stops the same item being added to it a second time.
            If Not colSecurityItems Is mcolSecurityItems Then
                colSecurityItems.Add(oZENREROSecurityItem.ItemType & Convert.ToString(oZENREROSecurityItem.PermissionPosition).Trim, oZENREROSecurityItem)
            End If
        End If

        UpdateCollections = oZENREROSecurityItem

        oZENREROSecurityItem = Nothing
    End Function

#End Region

    ''' <summary>
    ''' Packs access into a bit mask. An operation item gives 1 when allowed and 0 otherwise; any
    ''' other item adds view 1, add 2, update 4, delete 8 and print 16, so view, update and print
    ''' give 1 + 4 + 16 = 21.
    ''' </summary>
    Overloads Function GetToken(ByVal sType As String, ByVal nPermPos As Integer) As Short Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.GetToken
        Dim nAccess As Short = 0

        ' IsOperation looks at the permission position only, so sType plays no part in choosing
        ' the branch, and this call loads the security items if they are not yet loaded.
        If IsOperation(nPermPos) Then
            If OperationAllowed(nPermPos) Then
                nAccess = 1
            End If
        Else
            If ViewAccess(sType, nPermPos) Then
                nAccess = 1
            End If
            If AddAccess(sType, nPermPos) Then
                nAccess = nAccess + 2
            End If
            If UpdateAccess(sType, nPermPos) Then
                nAccess = nAccess + 4
            End If
            If DeleteAccess(sType, nPermPos) Then
                nAccess = nAccess + 8
            End If
            If PrintAccess(sType, nPermPos) Then
                nAccess = nAccess + 16
            End If
        End If

        Return nAccess
    End Function

    ''' <summary>
    ''' Maps the item type letter to a token type and asks moPermissionSet; "T" maps to the template
    ''' token and "D" to the document token, and any other letter leaves the token type at 0.
    ''' </summary>
    Public Overloads Function ViewAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.ViewAccess
        Dim bRtn As Boolean = False
        Dim nTokenType As PERMISSION_TOKEN_TYPE = 0

        If sType = "T" Then
            nTokenType = PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN
        ElseIf sType = "D" Then
            nTokenType = PERMISSION_TOKEN_TYPE.DOCUMENT_TOKEN
        End If

        bRtn = moPermissionSet.ViewPermission(nTokenType, nPermPos)

        Return bRtn
    End Function

    ''' <summary>
    ''' Same type-letter mapping as ViewAccess, applied to the add permission.
    ''' </summary>
    Public Overloads Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.AddAccess
        Dim bRtn As Boolean = False
        Dim nTokenType As PERMISSION_TOKEN_TYPE = 0

        If sType = "T" Then
            nTokenType = PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN
        ElseIf sType = "D" Then
            nTokenType = PERMISSION_TOKEN_TYPE.DOCUMENT_TOKEN
        End If

        bRtn = moPermissionSet.AddPermission(nTokenType, nPermPos)

        Return bRtn
    End Function

    ''' <summary>
    ''' Same type-letter mapping as ViewAccess, applied to the update permission.
    ''' </summary>
    Public Overloads Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.UpdateAccess
        Dim bRtn As Boolean = False
        Dim nTokenType As PERMISSION_TOKEN_TYPE = 0

        If sType = "T" Then
            nTokenType = PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN
        ElseIf sType = "D" Then
            nTokenType = PERMISSION_TOKEN_TYPE.DOCUMENT_TOKEN
        End If

        bRtn = moPermissionSet.UpdatePermission(nTokenType, nPermPos)

        Return bRtn
    End Function

    ''' <summary>
    ''' Same type-letter mapping as ViewAccess, applied to the delete permission.
    ''' </summary>
    Public Overloads Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.DeleteAccess
        Dim bRtn As Boolean = False
        Dim nTokenType As PERMISSION_TOKEN_TYPE = 0

        If sType = "T" Then
            nTokenType = PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN
        ElseIf sType = "D" Then
            nTokenType = PERMISSION_TOKEN_TYPE.DOCUMENT_TOKEN
        End If

        bRtn = moPermissionSet.DeletePermission(nTokenType, nPermPos)

        Return bRtn
    End Function

    ''' <summary>
    ''' Same type-letter mapping as ViewAccess, applied to the print permission.
    ''' </summary>
    Public Overloads Function PrintAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.PrintAccess
        Dim bRtn As Boolean = False
        Dim nTokenType As PERMISSION_TOKEN_TYPE = 0

        If sType = "T" Then
            nTokenType = PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN
        ElseIf sType = "D" Then
            nTokenType = PERMISSION_TOKEN_TYPE.DOCUMENT_TOKEN
        End If

        bRtn = moPermissionSet.PrintPermission(nTokenType, nPermPos)

        Return bRtn
    End Function

    ''' <summary>
    ''' Allows add at a specific location only when the plain add permission holds, the location
    ''' override for the item allows it, and the override allows add for every ancestor, each
    ''' ancestor checked with its own item type and position. The first denial ends the walk and is
    ''' the value returned.
    ''' </summary>
    Public Overloads Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.AddAccess

        Dim tokenType As String
        Dim bOverride As Boolean
        Dim oSecItem As ZENREROSecurityItem

        bOverride = AddAccess(sType, nPermPos)
        If bOverride Then
            bOverride = moLocationOverrides.AddAccess(sType, nPermPos, sLocationId)
            If bOverride Then
                ' The key joins type and position, e.g. "D" and 7 give "D7", the form under which
                ' UpdateCollections stored the item; mcolSecurityItems is read here without being
                ' loaded first, so it must already be filled.
                tokenType = sType & nPermPos
                oSecItem = mcolSecurityItems(tokenType).ParentSecurityItem
                Do While Not (oSecItem Is Nothing) And bOverride
                    bOverride = moLocationOverrides.AddAccess(oSecItem.ItemType, oSecItem.PermissionPosition, sLocationId)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If

        Return bOverride
    End Function

    ''' <summary>
    ''' Same chain as the location AddAccess: plain update permission, then the item's override at
    ''' sLocationId, then every ancestor's override, stopping at the first False.
    ''' </summary>
    Public Overloads Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.UpdateAccess

        Dim tokenType As String
        Dim bRtn As Boolean
        Dim oSecItem As ZENREROSecurityItem

        bRtn = UpdateAccess(sType, nPermPos)
        If bRtn Then
            bRtn = moLocationOverrides.UpdateAccess(sType, nPermPos, sLocationId)
            If bRtn Then
                tokenType = sType & nPermPos
                oSecItem = mcolSecurityItems(tokenType).ParentSecurityItem
                Do While Not (oSecItem Is Nothing) And bRtn
                    bRtn = moLocationOverrides.UpdateAccess(oSecItem.ItemType, oSecItem.PermissionPosition, sLocationId)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If

        Return bRtn
    End Function

    ''' <summary>
    ''' Same chain as the location AddAccess, applied to delete: plain permission, the item's
    ''' override at sLocationId, then each ancestor's override until one denies.
    ''' </summary>
    Public Overloads Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.DeleteAccess

        Dim tokenType As String
        Dim bRtn As Boolean
        Dim oSecItem As ZENREROSecurityItem

        bRtn = DeleteAccess(sType, nPermPos)
        If bRtn Then
            bRtn = moLocationOverrides.DeleteAccess(sType, nPermPos, sLocationId)
            If bRtn Then
                tokenType = sType & nPermPos
                oSecItem = mcolSecurityItems(tokenType).ParentSecurityItem
                Do While Not (oSecItem Is Nothing) And bRtn
                    bRtn = moLocationOverrides.DeleteAccess(oSecItem.ItemType, oSecItem.PermissionPosition, sLocationId)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If

        Return bRtn
    End Function

    ''' <summary>
    ''' OperationAllowed already walks the ancestors in moPermissionSet and loads the security items
    ''' if needed; this method then repeats the walk against the location overrides. The item itself
    ''' is checked with type "S", while each ancestor is checked with its own item type.
    ''' </summary>
    Public Overloads Function IsOperationAllowed(ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.IsOperationAllowed

        Dim tokenType As String
        Dim bRtn As Boolean
        Dim oSecItem As ZENREROSecurityItem

        bRtn = OperationAllowed(nPermPos)
        If bRtn Then
            bRtn = moLocationOverrides.OperationAllowed("S", nPermPos, sLocationId)
            If bRtn Then
                tokenType = "S" & nPermPos
                oSecItem = mcolSecurityItems(tokenType).ParentSecurityItem
                Do While Not (oSecItem Is Nothing) And bRtn
                    bRtn = moLocationOverrides.OperationAllowed(oSecItem.ItemType, oSecItem.PermissionPosition, sLocationId)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If

        Return bRtn
    End Function

    ''' <summary>
    ''' Variant of the location add check that passes whether the location is a preferred one
    ''' instead of a location ID; the base, item and ancestor steps are the same.
    ''' </summary>
    Public Overloads Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.AddAccess

        Dim bOverride As Boolean
        Dim oSecItem As ZENREROSecurityItem


        bOverride = AddAccess(sType, nPermPos)
        If bOverride Then
            bOverride = moLocationOverrides.AddAccess(sType, nPermPos, bPrefLocation)
            If bOverride Then
                Dim tokenType = sType & nPermPos
                oSecItem = mcolSecurityItems(tokenType).ParentSecurityItem
                Do While Not (oSecItem Is Nothing) And bOverride
                    bOverride = moLocationOverrides.AddAccess(oSecItem.ItemType, oSecItem.PermissionPosition, bPrefLocation)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If

        Return bOverride
    End Function

    ''' <summary>
    ''' Preferred-location variant of the location update check, with the same base, item and
    ''' ancestor steps.
    ''' </summary>
    Public Overloads Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.UpdateAccess

        Dim bRtn As Boolean
        Dim oSecItem As ZENREROSecurityItem

        bRtn = UpdateAccess(sType, nPermPos)
        If bRtn Then
            bRtn = moLocationOverrides.UpdateAccess(sType, nPermPos, bPrefLocation)
            If bRtn Then
                Dim tokenType = sType & nPermPos
                oSecItem = mcolSecurityItems(tokenType).ParentSecurityItem
                Do While Not (oSecItem Is Nothing) And bRtn
                    bRtn = moLocationOverrides.UpdateAccess(oSecItem.ItemType, oSecItem.PermissionPosition, bPrefLocation)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If

        Return bRtn
    End Function

    ''' <summary>
    ''' Preferred-location variant of the location delete check, with the same base, item and
    ''' ancestor steps.
    ''' </summary>
    Public Overloads Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.DeleteAccess

        Dim bRtn As Boolean
        Dim oSecItem As ZENREROSecurityItem

        bRtn = DeleteAccess(sType, nPermPos)
        If bRtn Then
            bRtn = moLocationOverrides.DeleteAccess(sType, nPermPos, bPrefLocation)
            If bRtn Then
                Dim tokenType = sType & nPermPos
                oSecItem = mcolSecurityItems(tokenType).ParentSecurityItem
                Do While Not (oSecItem Is Nothing) And bRtn
                    bRtn = moLocationOverrides.DeleteAccess(oSecItem.ItemType, oSecItem.PermissionPosition, bPrefLocation)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If

        Return bRtn
    End Function

    ''' <summary>
    ''' Preferred-location variant of IsOperationAllowed: the base check walks ancestors in
    ''' moPermissionSet, then the item under type "S" and each ancestor under its own type are
    ''' checked against the overrides.
    ''' </summary>
    Public Overloads Function IsOperationAllowed(ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.IsOperationAllowed

        Dim bRtn As Boolean
        Dim oSecItem As ZENREROSecurityItem

        bRtn = OperationAllowed(nPermPos)
        If bRtn Then
            bRtn = moLocationOverrides.OperationAllowed("S", nPermPos, bPrefLocation)
            If bRtn Then
                Dim tokenType = "S" & nPermPos
                oSecItem = mcolSecurityItems(tokenType).ParentSecurityItem
                Do While Not (oSecItem Is Nothing) And bRtn
                    bRtn = moLocationOverrides.OperationAllowed(oSecItem.ItemType, oSecItem.PermissionPosition, bPrefLocation)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If

        Return bRtn
    End Function
#End Region


    ''' <summary>
    ''' Loads the security item tree on first use, when the collection is Nothing or has no items,
    ''' then asks the collection whether nPermPos is an operation item. An empty security_items
    ''' table leaves the collection empty, so the load is tried again on each call.
    ''' </summary>
    Public Function IsOperation(ByVal nPermPos As Integer) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.IsOperation
        If mcolSecurityItems Is Nothing Then

            LoadZENREROSecurityItems()

        ElseIf mcolSecurityItems.Count = 0 Then
            LoadZENREROSecurityItems()
        End If

        Return mcolSecurityItems.IsOperation(nPermPos)
    End Function

    ''' <summary>
    ''' For an operation item, returns True only when moPermissionSet allows the item's position and
    ''' that of every ancestor, following ParentSecurityItem links until the top or the first
    ''' denial. Ancestors are checked by position alone. A non-operation item returns False.
    ''' </summary>
    Public Overloads Function OperationAllowed(ByVal nPermPos As Integer) As Boolean Implements GalraNo.[Shared].UserSecurity.IUserAccessToken.OperationAllowed

        Dim tokenType As String
        Dim bRtn As Boolean
        Dim oSecItem As ZENREROSecurityItem
        Dim nTokenType As PERMISSION_TOKEN_TYPE = 0

        If Me.IsOperation(nPermPos) Then
            bRtn = False

            bRtn = moPermissionSet.OperationAllowed(nPermPos)
            tokenType = "S" & nPermPos
            ' The item is found under "S" plus its position, e.g. "S12", matching how
            ' UpdateCollections keyed it.
            oSecItem = mcolSecurityItems(tokenType).ParentSecurityItem
            Do While Not (oSecItem Is Nothing) And bRtn
                bRtn = moPermissionSet.OperationAllowed(oSecItem.PermissionPosition)
                tokenType = "S" & oSecItem.PermissionPosition
                oSecItem = oSecItem.ParentSecurityItem
            Loop
        End If

        Return bRtn
    End Function

    ''' <summary>
    ''' Resets security state through ClearSecurity and reloads the single sign-on preference into
    ''' mbSingleSignOn; it returns True whenever both calls complete without throwing.
    ''' </summary>
    Public Function GetDisclaimerScreen() As Boolean
        Dim bRtn As Boolean = False

        ClearSecurity()
        mbSingleSignOn = CheckSingleSignOnPref()
        bRtn = True

        Return bRtn
    End Function
End Class
