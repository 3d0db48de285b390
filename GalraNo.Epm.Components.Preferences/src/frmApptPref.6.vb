Imports System.Data.SqlClient
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Preferences.modPreferences

Partial Friend Class frmApptPref
    Inherits NGEPMBaseForm

#Region " User Resource Preference Functions "

    ''' <summary>
    ''' Loads all active resources sorted by description, then moves the saved ones to the top in
    ''' saved order and checks them. With mbDefaultUserPrefMode set it shows the default user's
    ''' choices.
    ''' </summary>
    Private Sub MMLoadUserResourcePrefs()

        Dim iListCount As Short
        Dim i As Short, iRow As Short, iRet As Short
        Dim sDescription As String

        'The idea of this Sub routine is to first load in all
        'Resources to the listbox and then move selected to the top
        'of the listbox!

        'Since Preferred Resources is on the receiving end of a listbox
        'we need to populate it
        mcTrans.Init()
        mcTrans.Trans = "select"
        mcTrans.Table = "resources"
        mcTrans.Columns = "resource_id, '', description, isnull(delete_ind,'')"
        mcTrans.Where = "where practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and delete_ind = 'N'"
        mcTrans.OrderBy = "order by description"
        'Below it executes the full sql statement built above.
        iRet = gcMisc.Process(gcOdbc.DBTransMulti(mclstPreferredResources, mcTrans, miNumCols, mlNumRows))

        'This builds the select and joins the user's resource preferences
        'with the resources table.
        mcTrans.Init()
        mcTrans.Trans = "select"
        mcTrans.Table = "user_resource_preferences sur, resources r"
        mcTrans.Columns = "r.resource_id, sur.seq_nbr"
        ' In default user mode the rows are read under user_id -97 instead of the current user.
        ' The delete and insert in MMUpdatePreferredResources use the same value, so all three
        ' must change together.
        mcTrans.Where = "where r.practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and sur.practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & _
                        "' and r.resource_id = sur.resource_id " & "and sur.user_id = " & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & "and r.delete_ind = 'N' and user_pref_id = '" & _
                        gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
        mcTrans.OrderBy = "order by sur.seq_nbr"
        'Below it executes the full sql statement built above.
        iRet = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

        With mclstPreferredResources
            'Get the count of the records in the list box
            iListCount = CShort(.ListCount)

            'Loop thru all the user preferences
            For iRow = 1 To mlNumRows
                ' Column 1 of the array is r.resource_id, and column 0 of the list is resource_id
                ' from the first query, so items are matched by id despite the variable name.
                sDescription = Trim(masSQLData(1, iRow))
                'Loop thru all available resources
                For i = 0 To iListCount - 1
                    'If resource in list
                    '   move resource
                    If .TextMatrix(i, 0, Nothing) = sDescription Then
                        ' The preferences come back ordered by seq_nbr, so moving the n-th match
                        ' to position n - 1 puts the saved items at the top in their saved order.
                        ' The rest stay sorted by description below them.
                        .MoveItem(i, iRow - 1, False)
                        .Checked(iRow - 1) = True
                        Exit For
                    End If
                    'Next available resource
                Next i
                'Next user preference
            Next iRow

            .ListIndex = 0

            ' Without operation 271 every item is checked, so a save by such a user stores all
            ' items in the current order.
            If Not gcSecurity.CheckOperation(CType(271, GalraNo.Epm.Components.Security.PermPosOperation)) Then
                For iRow = CShort(.ListCount) To 1 Step -1
                    .Checked(iRow - 1) = True
                Next
            End If

            ' Walk from the end so that RemoveItem does not shift the indexes still to be visited.
            ' Column 3 holds delete_ind, blank when null. Only unchecked rows marked 'Y' are
            ' removed, so a checked item always stays.
            For iRow = CShort(.ListCount) To 1 Step -1
                If Not .Checked(iRow - 1) Then
                    If .TextMatrix(iRow - 1, 3, Nothing) = "Y" Then
                        .RemoveItem(iRow - 1, Nothing, False)
                    End If
                End If
            Next iRow

            ' After the moves the first item is the first saved preference or, with none saved,
            ' the first by description.
            .ListIndex = 0
            .Selected(.ListIndex) = True
        End With
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Replaces this key's stored resource preferences with the checked items in list order.
    ''' </summary>
    Private Sub MMUpdatePreferredResources()

        Dim aTSArray() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Dim i As Short
        Dim iListCount As Short
        Dim iArrayCount As Short
        Dim iRet As Short
        Dim sSql As String

        'The listbox holds the order the resources are to be
        'displayed in the calendar

        'Load the array with selected in the order of selection
        'The first insert to the sql array will be to
        'delete all resources for this (or default) user
        'Next enter a line for each resource available
        'in the listbox with the entered sequence number
        'Note the array starts at two, thus the +1 in the
        'resize for the array

        'Get the number of items in the preferred resources list and
        'resize the array accordingly
        iListCount = CShort(mclstPreferredResources.ListCount)

        ' With an empty list nothing runs, not even the delete, so the stored preferences for this
        ' key stay as they were.
        If iListCount < 1 Then Exit Sub

        ' Indexes run 0 to iListCount + 1. Slot 0 is unused, slot 1 holds the delete and slots 2
        ' onward hold the inserts. With 3 items this is ReDim(4): the delete goes in 1 and the
        ' inserts in 2 to 4.
        ReDim aTSArray(iListCount + 1)

        For i = 1 To UBound(aTSArray)
            aTSArray(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Next i

        'Delete all resource preferences for this
        'user
        aTSArray(1).Sql = "delete from user_resource_preferences where practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and user_id = " & _
                                 IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & " and user_pref_id = '" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"

        ' Slot 1 is taken by the delete, so each checked item raises the count first and lands
        ' from slot 2 on. seq_nbr is iArrayCount - 1 and counts only checked items. Checked rows
        ' at list positions 0, 2 and 3 go to slots 2, 3 and 4 with seq_nbr 1, 2 and 3.
        iArrayCount = 1

        'Loop through each of the chosen items in the list box
        'inserting into the array
        With mclstPreferredResources
            ' Items are taken in on-screen order, so the order the user set in the list becomes
            ' the seq_nbr order.
            For i = 0 To iListCount - 1
                If .Checked(i) Then
                    iArrayCount = iArrayCount + 1
                    'For each value insert the sequence number and value
                    sSql = "insert into user_resource_preferences (practice_id,user_id,resource_id,seq_nbr,user_pref_id)" & _
                           " values ('" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "','" & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & _
                           "','" & gcOdbc.DBCheckSingleQuotes(.TextMatrix(i, 0, Nothing)) & "', " & Str(iArrayCount - 1) & ",'" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "')"
                    aTSArray(iArrayCount).Sql = sSql
                    aTSArray(iArrayCount).Signature = CType(SignatureFormat.GalraNo, GalraNo.Epm.Components.Odbc.SignatureFormat)
                End If
            Next
            ' The delete sits in slot 1, ahead of every insert. If it ran after them it would
            ' remove the rows just written. Slots past the last checked item were allocated but
            ' get no Sql.
            iRet = gcMisc.Process(gcOdbc.DBExecManyTS(aTSArray, False, False))
        End With

        'Clear the array to free up the memory
        aTSArray = Nothing
    End Sub
#End Region


#Region " User Event Preference Functions "

    ''' <summary>
    ''' Same steps as MMLoadUserResourcePrefs, applied to events and user_events_preferences.
    ''' </summary>
    Private Sub MMLoadUserEventsPrefs()

        Dim iListCount As Short
        Dim i As Short, iRow As Short, iRet As Short
        Dim sEventName As String

        'The idea of this Sub routine is to first load in all
        'Events to the listbox and then move selected to the top
        'of the listbox!

        'Since Preferred Events is on the receiving end of a listbox
        'we need to populate it
        mcTrans.Init()
        mcTrans.Trans = "select"
        mcTrans.Table = "events"
        mcTrans.Columns = "event_id, '', event, isnull(delete_ind,'')"
        mcTrans.Where = "where practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and delete_ind = 'N'"
        mcTrans.OrderBy = "order by event"
        'Below it executes the full sql statement built above.
        iRet = gcMisc.Process(gcOdbc.DBTransMulti(mclstPreferredEvents, mcTrans, miNumCols, mlNumRows))

        'This builds the select and joins the user's event preferences
        'with the events table.
        mcTrans.Init()
        mcTrans.Trans = "select"
        mcTrans.Table = "user_events_preferences sur, events e"
        mcTrans.Columns = "e.event_id, sur.seq_nbr"
        mcTrans.Where = "where e.practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and sur.practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & _
                        "' and e.event_id = sur.event_id " & "and sur.user_id = " & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & "and e.delete_ind = 'N' and user_pref_id = '" & _
                        gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
        mcTrans.OrderBy = "order by sur.seq_nbr"
        'Below it executes the full sql statement built above.
        iRet = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

        With mclstPreferredEvents
            'Get the count of the records in the list box
            iListCount = CShort(.ListCount)

            'Loop thru all the user preferences
            For iRow = 1 To mlNumRows
                sEventName = Trim(masSQLData(1, iRow))
                'Loop thru all available events
                For i = 0 To iListCount - 1
                    'If event in list
                    '   move event
                    If .TextMatrix(i, 0, Nothing) = sEventName Then
                        .MoveItem(i, iRow - 1, False)
                        .Checked(iRow - 1) = True
                        Exit For
                    End If
                    'Next available event
                Next i
                'Next user preference
            Next iRow

            .ListIndex = 0

            If Not gcSecurity.CheckOperation(CType(271, GalraNo.Epm.Components.Security.PermPosOperation)) Then
                For iRow = CShort(.ListCount) To 1 Step -1
                    .Checked(iRow - 1) = True
                Next
            End If

            For iRow = CShort(.ListCount) To 1 Step -1
                If Not .Checked(iRow - 1) Then
                    If .TextMatrix(iRow - 1, 3, Nothing) = "Y" Then
                        .RemoveItem(iRow - 1, Nothing, False)
                    End If
                End If
            Next iRow

            .ListIndex = 0
            .Selected(.ListIndex) = True
        End With
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Same steps as MMUpdatePreferredResources, applied to events and user_events_preferences.
    ''' </summary>
    Private Sub MMUpdatePreferredEvents()

        Dim aTSArray() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Dim i As Short
        Dim iListCount As Short
        Dim iArrayCount As Short
        Dim iRet As Short
        Dim sSql As String

        'The listbox holds the order the events are to be
        'displayed in the calendar

        'Load the array with selected in the order of selection
        'The first insert to the sql array will be to
        'delete all events for this (or default) user
        'Next enter a line for each event available
        'in the listbox with the entered sequence number
        'Note the array starts at two, thus the +1 in the
        'resize for the array

        'Get the number of items in the preferred events list and
        'resize the array accordingly
        iListCount = CShort(mclstPreferredEvents.ListCount)

        If iListCount < 1 Then Exit Sub

        ReDim aTSArray(iListCount + 1)

        For i = 1 To UBound(aTSArray)
            aTSArray(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Next i

        'Delete all event preferences for this
        'user
        aTSArray(1).Sql = "delete from user_events_preferences where practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and user_id = " & _
                                 IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & " and user_pref_id = '" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"

        iArrayCount = 1

        'Loop through each of the chosen items in the list box
        'inserting into the array
        With mclstPreferredEvents
            For i = 0 To iListCount - 1
                If .Checked(i) Then
                    iArrayCount = iArrayCount + 1
                    'For each value insert the sequence number and value
                    sSql = "insert into user_events_preferences (practice_id,user_id,event_id,seq_nbr,user_pref_id)" & _
                           " values ('" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "','" & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & _
                           "','" & gcOdbc.DBCheckSingleQuotes(.TextMatrix(i, 0, Nothing)) & "', " & Str(iArrayCount - 1) & ",'" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "')"
                    aTSArray(iArrayCount).Sql = sSql
                    aTSArray(iArrayCount).Signature = CType(SignatureFormat.GalraNo, GalraNo.Epm.Components.Odbc.SignatureFormat)
                End If
            Next
            iRet = gcMisc.Process(gcOdbc.DBExecManyTS(aTSArray, False, False))
        End With

        'Clear the array to free up the memory
        aTSArray = Nothing

    End Sub
#End Region

#Region " User Event Chain Preference Functions "

    ''' <summary>
    ''' Fills the same list as MMLoadUserEventsPrefs but with a different column layout. The
    ''' matching and saving routines read the id from column 0 and delete_ind from column 3, which
    ''' this layout does not provide.
    ''' </summary>
    Private Sub MMLoadPreferredEvents()

        Dim iRet As Short

        'This routine used to populate the available listbox

        'Since Events is on the sending end of a listbox
        'we need to populate it
        mcTrans.Init()
        mcTrans.Trans = "select"
        mcTrans.Table = "events"
        mcTrans.Columns = "delete_ind, row_timestamp, event, event as event_desc"
        mcTrans.Where = "where practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and delete_ind = 'N'"
        mcTrans.OrderBy = "order by event"
        mcTrans.FormatCol(2) = TransTypeFormat.HideText
        'Below it executes the full sql statement built above.
        iRet = gcMisc.Process(gcOdbc.DBTransMulti(mclstPreferredEvents, mcTrans, miNumCols, mlNumRows))

    End Sub


    ''' <summary>
    ''' Same steps as MMLoadUserResourcePrefs for event chains, with the differences noted at the
    ''' queries.
    ''' </summary>
    Private Sub MMLoadUserEventChainsPrefs()

        Dim iListCount As Short
        Dim i As Short, iRow As Short, iRet As Short
        Dim sDescription As String

        'The idea of this Sub routine is to first load in all
        'event chains to the listbox and then move selected to the top
        'of the listbox!

        'Since Preferred event chains is on the receiving end of a listbox
        'we need to populate it
        mcTrans.Init()
        mcTrans.Trans = "select"
        mcTrans.Table = "event_chains"
        ' The constant 'N' fills column 3 so the layout matches the resource and event lists, and
        ' with it the removal loop below never drops an event chain. No delete_ind filter is
        ' applied to event chains here or in the preferences join.
        mcTrans.Columns = "event_chain_id, '', description, 'N'"
        mcTrans.Where = "where practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "'"
        mcTrans.OrderBy = "order by description"
        'Below it executes the full sql statement built above.
        iRet = gcMisc.Process(gcOdbc.DBTransMulti(mclstPreferredEventChains, mcTrans, miNumCols, mlNumRows))

        'This builds the select and joins the user's event chain preferences
        'with the event chains table.
        mcTrans.Init()
        mcTrans.Trans = "select"
        mcTrans.Table = "user_event_chains_prefs sur, event_chains e"
        mcTrans.Columns = "e.event_chain_id, sur.seq_nbr"
        mcTrans.Where = "where e.practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and sur.practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & _
                        "' and e.event_chain_id = sur.event_chain_id " & "and sur.user_id = " & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & " and user_pref_id = '" & _
                        gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
        mcTrans.OrderBy = "order by sur.seq_nbr"
        'Below it executes the full sql statement built above.
        iRet = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

        With mclstPreferredEventChains
            'Get the count of the records in the list box
            iListCount = CShort(.ListCount)

            'Loop thru all the user preferences
            For iRow = 1 To mlNumRows
                sDescription = Trim(masSQLData(1, iRow))
                'Loop thru all available event chains
                For i = 0 To iListCount - 1
                    'If event chain in list
                    '   move event chain
                    If .TextMatrix(i, 0, Nothing) = sDescription Then
                        .MoveItem(i, iRow - 1, False)
                        .Checked(iRow - 1) = True
                        Exit For
                    End If
                    'Next available event chain
                Next i
                'Next user preference
            Next iRow

            .ListIndex = 0

            If Not gcSecurity.CheckOperation(CType(271, GalraNo.Epm.Components.Security.PermPosOperation)) Then
                For iRow = CShort(.ListCount) To 1 Step -1
                    .Checked(iRow - 1) = True
                Next
            End If

            For iRow = CShort(.ListCount) To 1 Step -1
                If Not .Checked(iRow - 1) Then
                    If .TextMatrix(iRow - 1, 3, Nothing) = "Y" Then
                        .RemoveItem(iRow - 1, Nothing, False)
                    End If
                End If
            Next iRow

            .ListIndex = 0
            .Selected(.ListIndex) = True
        End With
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Same steps as MMUpdatePreferredResources, applied to event chains and
    ''' user_event_chains_prefs.
    ''' </summary>
    Private Sub MMUpdatePreferredEventChains()

        Dim aTSArray() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Dim i As Short
        Dim iListCount As Short
        Dim iArrayCount As Short
        Dim iRet As Short
        Dim sSql As String

        'The listbox holds the order the event chains are to be
        'displayed in the calendar

        'Load the array with selected in the order of selection
        'The first insert to the sql array will be to
        'delete all event chains for this (or default) user
        'Next enter a line for each event chain available
        'in the listbox with the entered sequence number
        'Note the array starts at two, thus the +1 in the
        'resize for the array

        'Get the number of items in the preferred event chains list and
        'resize the array accordingly
        iListCount = CShort(mclstPreferredEventChains.ListCount)
        If iListCount < 1 Then Exit Sub

        ReDim aTSArray(iListCount + 1)

        For i = 1 To UBound(aTSArray)
            aTSArray(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Next i

        'Delete all event chain preferences for this
        'user
        aTSArray(1).Sql = "delete from user_event_chains_prefs where practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and user_id = " & _
                                 IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & " and user_pref_id = '" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"

        iArrayCount = 1

        'Loop through each of the chosen items in the list box
        'inserting into the array
        With mclstPreferredEventChains
            For i = 0 To iListCount - 1
                If .Checked(i) Then
                    iArrayCount = iArrayCount + 1
                    'For each value insert the sequence number and value
                    sSql = "insert into user_event_chains_prefs (practice_id,user_id,event_chain_id,seq_nbr,user_pref_id)" & _
                           " values ('" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "','" & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & _
                           "','" & gcOdbc.DBCheckSingleQuotes(.TextMatrix(i, 0, Nothing)) & "', " & Str(iArrayCount - 1) & ",'" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "')"
                    aTSArray(iArrayCount).Sql = sSql
                    aTSArray(iArrayCount).Signature = CType(SignatureFormat.GalraNo, GalraNo.Epm.Components.Odbc.SignatureFormat)
                End If
            Next
            iRet = gcMisc.Process(gcOdbc.DBExecManyTS(aTSArray, False, False))
        End With

        'Clear the array to free up the memory
        aTSArray = Nothing

    End Sub

#End Region

End Class
