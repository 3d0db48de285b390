Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Utilities.MITAREXUtilities
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Misc
Imports GalraNo.Epm.Components.Misc

Partial Public Class MITAREXTaskAction

#Region "Public Procedures"

    ''' <summary>
    ''' Generates a Collection Letter Printed Task Action from AccountCoordination, but only if a Text field has already been populated and the
    ''' action href isn't a WIP. If we set the parameters for CreateActionPrivate before it is checked that the actionHRef isn't a WIP, then
    ''' the parameters (Text and Link data) get set on the WIP action. This does not allow the action to be populated by the parameter screen
    ''' requisite and the action gets generated incorrectly with that stored text and link data. In this method we verify that the action href
    ''' is not a WIP before setting the parameters.
    ''' Created for US31738
    ''' </summary>
    ''' <param name="sAccountIDs">A list of Account IDs to be processed</param>
    ''' <remarks></remarks>
    Public Sub CheckAccountBatchCollectionLetterPrinted(ByVal sAccountIDs As String)
        Dim sAccts(,) As String
        Dim grsAcct As MITAREXTransType = New MITAREXTransType
        Dim nCount, nCnt As Short
        Dim nLoops, i As Integer
        Dim sAcctID, sGuarID, sGuarType As String
        Dim bAccountSucceeded As Boolean
        'if account batch is empty then no need to continue.
        If sAccountIDs = String.Empty Then Exit Sub
        sAccts = Nothing
        With grsAcct
            .Init()
            .Trans = "Select"
            .Table = "accounts a"
            .Columns = "acct_id, a.guar_id, a.guar_type, acct_nbr"
            ' The practice ID and every account ID go into the SQL as quoted string literals,
            ' with any single quote inside them doubled.
            .Where = "where a.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and a.acct_id in (" & QuoteAccountIDList(sAccountIDs) & ") "
        End With

        'Load the table.
        nCount = gcMisc.Process(gcODBC.DBLoadArray(grsAcct, sAccts, nCnt, nLoops))

        ' sAccts is indexed as (column, row), with rows numbered 1 to nLoops. Columns 1 to 4
        ' follow the .Columns order: acct_id, guar_id, guar_type, acct_nbr. When no rows
        ' match, the loop is skipped.
        If nLoops > 0 Then
            For i = 1 To nLoops
                sAcctID = Trim(sAccts(1, i))
                sGuarID = Trim(sAccts(2, i))
                sGuarType = Trim(sAccts(3, i))

                ' Column 4, acct_nbr, is passed as the last argument. The outcome (mbTaskUpdateSuccess) does
                ' not end the loop, so every loaded account is processed.
                ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmCollectionLetterPrinted, , , , , , , , , Trim(sAccts(4, i)))
                bAccountSucceeded = mbTaskUpdateSuccess
            Next i
        End If

        grsAcct = Nothing
    End Sub

    ''' <summary>
    ''' Turns a comma-separated ID list into quoted SQL literals, accepting items that are
    ''' already quoted. For example, A1, 'B2' gives 'A1','B2', and an empty item becomes ''.
    ''' </summary>
    Private Function QuoteAccountIDList(ByVal sAccountIDs As String) As String
        Dim sItems() As String = Split(sAccountIDs, ",")
        Dim j As Integer
        For j = 0 To UBound(sItems)
            Dim sItem As String = Trim(sItems(j))
            ' Only one surrounding pair of quotes is stripped. The length check stops a lone
            ' quote from reaching Mid with a length of -1.
            If Len(sItem) >= 2 AndAlso Left(sItem, 1) = "'" AndAlso Right(sItem, 1) = "'" Then
                sItem = Mid(sItem, 2, Len(sItem) - 2)
            End If
            sItems(j) = "'" & Replace(sItem, "'", "''") & "'"
        Next j
        Return Join(sItems, ",")
    End Function
#End Region
End Class
