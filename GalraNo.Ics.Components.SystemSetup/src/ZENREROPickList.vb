' Loads the active pick-list rows for one document field into a keyed Collection of
' ZENREROPickListItem objects, which callers can enumerate, count, look up or join into one
' string. Construct it with the misc and ODBC helpers, then call Go with the field id;
' BuildPickList queries pick_list_mstr through the shared mcTrans and turns each returned row into
' an item keyed by "COLKEY~" plus its description. Item adds that prefix to a non-numeric lookup
' key; Remove does not.
Option Compare Text

Public Class ZENREROPickList
    Implements System.Collections.IEnumerable


    #Region "Private Variables"

    Private mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    Private mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB
    Private mcolPickListItems As Collection
    Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
    Private Const COL_KEY_PREFIX As String = "COLKEY~"
    #End Region

    #Region "Public Methods"
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
        mcolPickListItems = New Collection
    End Sub

    ''' <summary>
    ''' Go does not clear earlier items, so a second call appends again; rows whose key already
    ''' exists are added without a key.
    ''' </summary>
    Public Sub Go(ByVal sID As String)
        BuildPickList(sID)
    End Sub
    #End Region

    #Region "Private Methods"
    Private Sub BuildPickList(ByVal sID As String)
        Dim laPickList(,) As String = Nothing
        Try
            Dim _
                lRows As Integer, _
                lCols As Integer
            Dim _
                liRC As Short, _
                liMS As Short

            Dim oPickListItem As ZENREROPickListItem

            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "pick_list_mstr pm "
                .Columns = " pm.pick_list_id,pm.seq_nbr,pm.description "
                ' Single quotes in the id are doubled so the id stays one SQL literal, for example
                ' O'Neil becomes O''Neil.
                .Where = " WHERE pm.doc_field_id = '" & Replace(sID, "'", "''") & "' AND delete_ind = 'N'"
                .OrderBy = "ORDER BY pm.description"
            End With

            '# Call the process
            liRC = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, laPickList, liMS, lRows))

            '# Creating the new Picklist Items
            For lCols = 1 To lRows
                oPickListItem = New ZENREROPickListItem()
                With oPickListItem
                    ' The result array is indexed (column, row) from 1: column 1 is pick_list_id,
                    ' 2 is seq_nbr and 3 is description. lCols walks the rows here.
                    .GUID = laPickList(1, lCols)
                    ' A seq_nbr that CInt cannot convert throws out of the loop. Items already
                    ' added stay in the collection, and the Finally block still releases the
                    ' array.
                    .SequenceNumber = CInt(laPickList(2, lCols))
                    .Desc = laPickList(3, lCols)
                End With
                ' The key is "COLKEY~" plus the description, compared without case. A row whose
                ' description matches an earlier one except in case is added without a key.
                If mcolPickListItems.Contains(oPickListItem.ColKey) Then
                    mcolPickListItems.Add(oPickListItem)
                Else
                    Me.Add(oPickListItem)
                End If
                oPickListItem = Nothing
            Next

        Finally
            laPickList = Nothing
        End Try
    End Sub
    #End Region

    Public ReadOnly Property Count() As Integer
        Get
            Return mcolPickListItems.Count
        End Get
    End Property

    Public WriteOnly Property MMMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Set(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc)
            mcMisc = oMisc
        End Set
    End Property

    Public WriteOnly Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            mcODBC = oODBC
        End Set
    End Property

    Public Sub Add(ByVal oItem As ZENREROPickListItem)
        ' Collection.Add throws ArgumentException if an item with the same key is already stored.
        If Not String.IsNullOrEmpty(oItem.ColKey) Then mcolPickListItems.Add(Item:=oItem, Key:=oItem.ColKey)
    End Sub

    Public Sub Remove(ByVal sColKey As String)
        ' Unlike Item, no prefix is added, so the caller passes the full key, such as
        ' "COLKEY~Red".
        mcolPickListItems.Remove(sColKey)
    End Sub

    Public Function Item(ByVal sColKey As String) As ZENREROPickListItem
        Dim vKey As Object
        ' A numeric string is used as a 1-based position, so "2" returns the second item; any
        ' other string gets the prefix, so "Red" looks up "COLKEY~Red".
        If IsNumeric(sColKey) Then
            vKey = CInt(sColKey)
        Else
            vKey = COL_KEY_PREFIX & sColKey
        End If
        Return CType(mcolPickListItems(vKey), ZENREROPickListItem)
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mcolPickListItems.GetEnumerator()
    End Function

    ''' <summary>
    ''' The item gets a new GUID but is not added to this list; pass it to Add to store it.
    ''' </summary>
    Public Function CreatePickListItem(ByVal lSequence As Integer, ByVal sDescription As String) As ZENREROPickListItem
        Dim oPickListItem As New ZENREROPickListItem
        With oPickListItem
            .GUID = GetGuid_(mcMisc, mcODBC)
            .SequenceNumber = lSequence
            .Desc = sDescription
        End With
        Return oPickListItem
    End Function


    Public Function GetItemDescription() As String
        Dim sReturn As String = String.Empty
        Dim oPickListItem As ZENREROPickListItem

        If mcolPickListItems.Count > 0 Then
            For Each oPickListItem In mcolPickListItems
                ' Every description is followed by "~", and quotes are doubled afterwards. Items
                ' "A" and "B'C" give "A~B''C~", and an empty list gives an empty string.
                sReturn = sReturn + oPickListItem.Desc & "~"
            Next
            oPickListItem = Nothing
        End If

        sReturn = Replace(sReturn, "'", "''")

        Return sReturn
    End Function

End Class
