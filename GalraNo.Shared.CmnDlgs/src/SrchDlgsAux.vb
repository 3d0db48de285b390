#Region "Imports Statements"

Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Data
Imports GalraNo.Core

#End Region

Friend Module SrchDlgsAux

    Public Function ExtractSQLFromXML(ByRef sXML As String, Optional ByRef bSilent As Boolean = False) As String
        Dim sMsg As String
        Dim msgBoxTitle As Object
        Dim Start As Object
        Dim Finish As Integer

        ExtractSQLFromXML = ""
        ' Empty input returns an empty string without a message.
        If Len(sXML) = 0 Then Exit Function

        ' Tags are searched in an upper-cased copy so any letter case matches, while the text is
        ' cut from the original string so its case is kept.
        Start = strfind(UCase(sXML), "<RESTORESQL>", 1)
        If Start = -1 Then
            msgBoxTitle = "QuaraVik Search Dialogs"
            sMsg = "Problem occurred in ExtractSQLFromXML()." & vbCrLf & _
                    "Unable to retrieve the initialization script." & vbCrLf & _
                    "Please contact the administrator."
            If Not bSilent Then MsgBox(sMsg, 0 & 48, msgBoxTitle)
            Exit Function
        End If
        Start = Start + Len("<RESTORESQL>")
        Finish = strfind(UCase(sXML), "</RESTORESQL>", 1)
        ' A missing closing tag, or one that begins before the opening tag ends, shows a message
        ' and returns an empty string.
        If Finish = -1 Or Finish < Start Then
            msgBoxTitle = "QuaraVik Search Dialogs"
            sMsg = "Problem occurred in ExtractSQLFromXML(). Unable to retrieve the" & _
                    " initialization script." & vbCrLf & _
                    "Please contact the administrator."
            MsgBox(sMsg, 1 + 48, msgBoxTitle)
            Exit Function
        End If
        ' Start points just past the opening tag and Finish at the closing tag, so the result
        ' holds neither tag.
        ExtractSQLFromXML = Mid(sXML, Start, Finish - Start)

    End Function

    Public Function FindLstItem(ByRef pLst As System.Windows.Forms.ListView,
                                Optional ByRef sItem As String = "",
                                Optional ByRef sSubItm As String = "",
                                Optional ByRef sTag As String = "") As Integer

        ' *****************************************************************************************
        ' Routine:      FindLstItem
        ' Description:  This routine attempts to locate a list item having the given text as
        '               primary item text or the given tag.
        '               The routine returns the index of the found item; otherwise (if the item
        '               cannot be found) - returns (-1).
        ' Parameters:   pLst - [in] listview control to search in
        '               sItem - [in] search item.
        '                   If provided - the routine first checks for the existence of the
        '                   item among main items in the list view.
        '               sSubItm - [in] search item.
        '                   Flag indicating that the item text is provided.
        '               sTag - [in] search item.
        '                   If the item tag is provided, the routine checks for the existence
        '                   of the item with that tag in the list view.
        ' Returns:      index of the found list item.
        ' *****************************************************************************************
        Dim oLItem As ListViewItem

        FindLstItem = -1
        ' Proceed only if the item text is provided
        If Len(sItem) > 0 Then
            ' Check the item name in the first column (primary field)
            oLItem = Nothing
            ' There is no early exit, so when several items share the text the last one's index is
            ' returned.
            For Each oLItem In pLst.Items
                If oLItem.Text = sItem Then
                    FindLstItem = oLItem.Index
                End If
            Next oLItem
            ' Text given but not found returns -1 at once, and the tag is then not checked.
            If FindLstItem = -1 Then Exit Function
        End If

        If Len(sSubItm) > 0 Then
            oLItem = Nothing
            For Each oLItem In pLst.Items
                If oLItem.Text = sItem Then
                    FindLstItem = oLItem.Index
                End If
            Next oLItem
            If FindLstItem = -1 Then Exit Function
        End If

        If Len(sTag) > 0 Then
            oLItem = Nothing
            ' Check among the Tag values for all list items
            For Each oTagItem As ListViewItem In pLst.Items
                If oTagItem.Tag = sTag Then
                    oLItem = oTagItem
                    Exit For
                End If
            Next oTagItem
            If Not oLItem Is Nothing Then
                FindLstItem = oLItem.Index
            End If
        End If

    End Function

    Public Function FindLstTagItem(ByRef pLst As System.Windows.Forms.ListView,
                                   ByRef sItem As String) As Integer
        ' *****************************************************************************************
        ' Routine:      FindLstTagItem
        ' Description:  This routine attempts to locate a list item having the given text as
        '               its tag.
        '               The routine returns the index of the found item; otherwise (if the item
        '               cannot be found) - returns (-1).
        ' Parameters:   pLst - [in] listview control to search in
        '               sItem - [in] tag to search for.
        ' Returns:      index of the found list item.
        ' *****************************************************************************************
        Dim oLItem As ListViewItem

        FindLstTagItem = -1
        ' Check among the Tag values for all list items
        For Each oLItem In pLst.Items
            ' The first item with an equal tag wins.
            If oLItem.Tag = sItem Then
                FindLstTagItem = oLItem.Index
                Exit For
            End If
        Next oLItem

    End Function

    Public Function FindCbxItem(ByRef pCbx As System.Windows.Forms.ComboBox,
                                ByRef sItem As String, Optional ByRef bUseTrim As Boolean = True) As Short
        ' *****************************************************************************************
        ' Routine:      FindCbxItem()
        ' Description:  This function attempts to locate a combo box item
        '               having the given sItem as text.
        '               Returns the index of the found item; otherwise (if the item cannot
        '               be found) - returns (-1).
        ' Returns:      Index of the found item.
        ' Parameters:   pCbx - Combo box.
        '               sItem - Search item.
        ' *****************************************************************************************
        Dim nIndex As Short
        Dim bEqual As Boolean
        FindCbxItem = -1
        For nIndex = 0 To pCbx.Items.Count - 1
            ' The comparison ignores case; trimming, on by default, also ignores leading and
            ' trailing blanks.
            If bUseTrim Then
                bEqual = (pCbx.Items.Item(nIndex).ToString.Trim.ToLower = sItem.Trim.ToLower)
            Else
                bEqual = (pCbx.Items.Item(nIndex).ToString.ToLower = sItem.ToLower)
            End If
            If bEqual Then
                FindCbxItem = nIndex
                ' The first match wins.
                Exit For
            End If
        Next    ' nIndex
    End Function

    ''' <summary>
    ''' Fills an empty combo from the query. The display text comes from pcszItemStrColName, and the
    ''' matching pcszItemDataColName value, trimmed, is kept in arr. arr is passed ByRef and
    ''' replaced, so the caller's earlier contents are lost.
    ''' </summary>
    Public Function PopulateCbx(ByRef cDBClient As DatabaseClient,
                                ByRef pcszSql As String,
                                ByRef pcszItemDataColName As String,
                                ByRef pcszItemStrColName As String,
                                ByRef pCbx As System.Windows.Forms.ComboBox,
                                ByRef arr As String(),
                                Optional ByRef bAddEmpty As Boolean = False) As Boolean

        On Error GoTo ErrorHandler

        Dim rsResult As SmartDataReader
        Dim sText As String
        Dim nCounter As Short
        Dim nMaxCount As Integer

        'Exit if items already added
        If pCbx.Items.Count <> 0 Then
            ' A combo that already holds items is left as it is and reported as success, so the
            ' query runs only on the first call.
            PopulateCbx = True
            Exit Function
        End If

        ' A missing client returns False with the combo untouched.
        If cDBClient Is Nothing Then
            Exit Function
        End If

        pCbx.Items.Clear()

        'Reinitialize the holding array
        ReDim arr(20)

        rsResult = New SmartDataReader(pcszSql, cDBClient)

        Using rsResult
            nCounter = 0

            'Add a blank if that option has been specified
            If bAddEmpty Then
                pCbx.Items.Add("")
                ' The blank item takes combo position 0 without an arr entry, so the counter moves
                ' past it. Slot i of arr then always belongs to combo position i, and arr(0) stays
                ' Nothing.
                nCounter = nCounter + 1
            End If

            'Add the available items to the combo box
            Do While rsResult.Read()
                sText = CType(rsResult.Item(pcszItemStrColName), NGValue).ToString.Trim
                ' Rows with blank display text are skipped before the counter moves, so they use
                ' neither a combo position nor an arr slot and the alignment holds.
                If Len(sText) = 0 Then GoTo What_Next
                pCbx.Items.Add(sText)

                'Determine the current length of the holding array
                nMaxCount = UBound(arr)
                ' The array grows once fewer than 10 slots remain past the counter. Example: from
                ' the initial upper bound 20, at counter 11 the gap is 9, so the array is resized
                ' to upper bound 60 with its values kept.
                If nMaxCount - nCounter < 10 Then
                    'Time to expand...
                    nMaxCount = nMaxCount + 20
                    ReDim Preserve arr(nMaxCount + 20)
                End If
                arr(nCounter) = CType(rsResult.Item(pcszItemDataColName), NGValue).ToString.Trim
                ' Each added entry's item data is its own position, which is the arr index
                ' GetSelCbxItemData later reads back.
                SetItemData(pCbx, nCounter, nCounter)
                nCounter = nCounter + 1
What_Next:
            Loop
            rsResult.Dispose()
        End Using

        PopulateCbx = True

        If pCbx.Items.Count > 0 Then
            ' The first entry is selected, which is the blank one when bAddEmpty is set.
            pCbx.SelectedIndex = 0
            Exit Function
        End If

        Exit Function

' Errors raised before the result is set are shown and the function returns False.
ErrorHandler:
        MsgBox("Error #" & Err().Number & " - " & Err().Description, MsgBoxStyle.Critical, "PopulateCbx()")

    End Function

    ''' <summary>
    ''' Returns the arr value stored by PopulateCbx for the selected entry, or an empty string when
    ''' nothing is selected.
    ''' </summary>
    Public Function GetSelCbxItemData(ByRef cbo As System.Windows.Forms.ComboBox, ByRef arr As String()) As String

        On Error GoTo ErrorHandler

        Dim i As Integer

        i = -1
        GetSelCbxItemData = ""

        'If no selection, then exit
        If cbo.SelectedIndex = -1 Then Exit Function

        'Retrieve the data element for the selected elem of the combo box
        i = GetItemData(cbo, cbo.SelectedIndex)

        'Assign the string to be returned
        If i >= 0 Then
            GetSelCbxItemData = arr(i)
        Else
            Exit Function
        End If

        Exit Function

ErrorHandler:
        ' Errors, such as an item data index outside arr, are shown and the function returns an
        ' empty string.
        MsgBox("Error #" & Err().Number & " - " & Err().Description, MsgBoxStyle.Critical, "GetSelCboItemData()")

    End Function

    ''' <summary>
    ''' Builds the allergy_id token followed by the allergy_type_id token; if either value is empty
    ''' the result is an empty string.
    ''' </summary>
    Public Function CreateAlgItemData(ByRef sAlgID As String, ByRef sAlgType As String) As String
        'This function is used to consolidate the functionality of constructing
        '(allergyID..allergyTypeID) string by concatenating the "allergy_id" token
        'holding the value of the allergy Id, followed by the "allergy_type_id" token
        'holding the value of the allergy type id.

        If Len(sAlgID) = 0 Or Len(sAlgType) = 0 Then
            CreateAlgItemData = ""
        Else
            CreateAlgItemData = GetXMLToken(sAlgID, "allergy_id") & GetXMLToken(sAlgType, "allergy_type_id")
        End If

    End Function

    ''' <summary>
    ''' Returns True only when both tokens are present and non-empty. It stops at the first missing
    ''' one, so sType is left untouched when the id is missing.
    ''' </summary>
    Public Function ExtractAlgItemData(ByRef sItemData As String, ByRef sID As String, ByRef sType As String) As Boolean

        'This function is used to consolidate the functionality of extracting (allergyID..allergyTypeID)
        'string by extracting the "allergy_id" token holding the value of the allergy Id,
        'followed by the "allergy_type_id" token holding the value of the allergy type id.

        ExtractAlgItemData = False
        sID = ExtractXMLToken(sItemData, "allergy_id", False)
        If Len(sID) = 0 Then Exit Function
        sType = ExtractXMLToken(sItemData, "allergy_type_id", False)
        If Len(sType) = 0 Then Exit Function
        ExtractAlgItemData = True

    End Function

    Public Function CreateItemData(ByRef sToken1Name As String, ByRef sToken1 As String,
                                    Optional ByRef sToken2Name As String = "", Optional ByRef sToken2 As String = "",
                                    Optional ByRef sToken3Name As String = "", Optional ByRef sToken3 As String = "") As String


        ' *****************************************************************************************
        ' Routine:      CreateItemData
        ' Description:  This function formats the item data string.
        '               It allows up to 3 name-value pairs to be returned.
        ' Returns:      formatted item data string.
        ' Parameters:   sToken1Name - [in] name of the 1st return column used in WHERE clause.
        '               sToken1 - [in] value of the 1st return column used in WHERE clause.
        '               sToken2Name - [in] (optional) name of the 2nd return column used
        '                                  in WHERE clause.
        '               sToken2 - [in] (optional) value of the 2nd return column used in
        '                              WHERE clause.
        '               sToken3Name - [in] (optional) name of the 3rd return column used
        '                                  in WHERE clause.
        '               sToken3 - [in] (optional) value of the 3rd return column used in
        '                              WHERE clause.
        ' *****************************************************************************************
        CreateItemData = ""
        ' An empty first pair is left out, yet later pairs are still appended.
        If Len(sToken1Name) > 0 And Len(sToken1) > 0 Then
            CreateItemData = GetXMLToken(sToken1, sToken1Name)
        End If
        ' Without a complete second pair the function ends here, so a third pair is never appended
        ' on its own.
        If Len(sToken2Name) > 0 And Len(sToken2) > 0 Then
            CreateItemData = CreateItemData & GetXMLToken(sToken2, sToken2Name)
        Else : Exit Function
        End If
        If Len(sToken3Name) > 0 And Len(sToken3) > 0 Then
            CreateItemData = CreateItemData & GetXMLToken(sToken3, sToken3Name)
        End If
    End Function


    Public Function ExtractItemData(ByRef sItemData As String, ByRef sToken1Name As String, ByRef sToken1 As String,
                                    Optional ByRef sToken2Name As String = "", Optional ByRef sToken2 As String = "",
                                    Optional ByRef sToken3Name As String = "", Optional ByRef sToken3 As String = "") As Boolean

        ' *****************************************************************************************
        ' Routine:      ExtractItemData
        ' Description:  This function extracts up to 3 return values
        '               from the formatted item data string.
        ' Returns:      True if extraction succeeded
        ' Parameters:   sItemData - [in] formatted item data string.
        '               sToken1Name - [in] name of the 1st return column used in WHERE clause.
        '               sToken1 - [out] value of the 1st return column used in WHERE clause.
        '               sToken2Name - [in] (optional) name of the 2nd return column used
        '                                  in WHERE clause.
        '               sToken2 - [out] (optional) value of the 2nd return column used in
        '                              WHERE clause.
        '               sToken3Name - [in] (optional) name of the 3rd return column used
        '                                  in WHERE clause.
        '               sToken3 - [out] (optional) value of the 3rd return column used in
        '                              WHERE clause.
        ' *****************************************************************************************
        ExtractItemData = False
        sToken1 = ExtractXMLToken(sItemData, sToken1Name, False)
        ' The result stays True only while every named token is found non-empty.
        ExtractItemData = Len(sToken1) > 0
        ' An empty second name ends the extraction; the third name is then ignored, and sToken2
        ' and sToken3 keep the values they came in with.
        If Len(sToken2Name) > 0 Then
            sToken2 = ExtractXMLToken(sItemData, sToken2Name, False)
            ExtractItemData = ExtractItemData And Len(sToken2) > 0
        Else : Exit Function
        End If
        If Len(sToken3Name) > 0 Then
            sToken3 = ExtractXMLToken(sItemData, sToken3Name, False)
            ExtractItemData = ExtractItemData And Len(sToken3) > 0
        End If
    End Function

    ''' <summary>
    ''' Builds Root XML whose SQL or RestoreSQL element holds sRetSqlParam followed by one bracketed
    ''' condition per tagged item, joined by OR. In ngReturnData mode a Rec element with a PK
    ''' element of the key tokens is also added per item. Returns an empty string when the list is
    ''' empty or no condition was built.
    ''' </summary>
    Public Function CreateXML(ByRef cDBClient As DatabaseClient,
                              ByRef lw As System.Windows.Forms.ListView,
                              ByRef sRetSqlParam As String,
                              ByRef sKeyColName1 As String,
                              ByRef RetMode As NGSearchDialogs.RETURN_MODE,
                              Optional ByRef sKeyColName2 As String = "",
                              Optional ByRef sKeyColName3 As String = "",
                              Optional ByRef bTrimData As Object = True) As String

        ' *****************************************************************************************
        ' Routine:      CreateXML
        ' Description:  This procedure loops through a listview control and
        '               constructs a where clause based on values stored in the
        '               items.
        ' Returns:      An XML string holding the SQL statement (and the record keys
        '               when data is requested)
        ' Parameters:
        '               sRetSqlParam - [in] SQL text the generated where clause is appended to
        '               sKeyColName1 - [in] name of the primary key in the main table
        '               sKeyColName2 - [in] name of the secondary primary key in the main
        '                                   table (optional)
        '               sKeyColName3 - [in] name of the third primary key in the main
        '                                   table (optional)
        ' ******************************************************************************************
        Dim i As Short
        Dim nIdx As Short
        Dim n As Object
        Dim sXMLToken1 As String
        Dim sXML As String
        Dim sToken1 As String
        Dim sToken2 As String
        Dim sToken3 As String
        Dim sTmp As String
        Dim sRet As String
        Dim sRec As String
        Dim sPK As String
        Dim sSQL As String
        Dim sXMLToken As String

        Dim sWhereClause As String = String.Empty

        CreateXML = ""
        'Exit if no items selected
        n = lw.Items.Count
        ' An empty list returns an empty string without a message.
        If n = 0 Then Exit Function

        On Error GoTo ErrorHandler

        sToken2 = String.Empty
        sToken3 = String.Empty

        'Open the Root tag
        sXMLToken = GetOpenToken("Root", False)

        i = 0
        sSQL = ""
        For nIdx = 0 To n - 1
            i = i + 1
            'every 10000th pass allow the event loop to process events
            'e.g usually when the Cancel button is pressed
            If i Mod 10000 = 0 Then Call System.Windows.Forms.Application.DoEvents()

            ' The tag is the item data string built by CreateItemData, with one token per key
            ' column.
            sTmp = lw.Items.Item(nIdx).Tag
            sWhereClause = String.Empty

            If Len(sTmp) > 0 Then
                'Extract the key token column value
                sToken1 = ExtractXMLToken(sTmp, sKeyColName1, CType(False, Boolean))

                If Len(sToken1) > 0 Then
                    If CBool(bTrimData) Then
                        ' RTrim on both sides lets values with trailing blanks match, e.g. key
                        ' column id and value 7 give {fn RTrim(id)} = {fn RTrim('7')}. The value
                        ' goes inside single quotes as stored in the tag, where FetchLwData has
                        ' already doubled any quote.
                        sWhereClause = "{fn RTrim(" & sKeyColName1 & ")} = {fn RTrim('" & sToken1 & "')}"
                    Else
                        sWhereClause = sKeyColName1 & " = '" & sToken1 & "'"
                    End If
                End If

                ' The third key column is only looked at when a second key column name is given.
                If Len(sKeyColName2) > 0 Then
                    sToken2 = ExtractXMLToken(sTmp, sKeyColName2, CType(False, Boolean))
                    If Len(sToken2) > 0 Then
                        sWhereClause = sWhereClause & " AND "
                        If CBool(bTrimData) Then
                            sWhereClause = sWhereClause & "{fn RTrim(" & sKeyColName2 & ")} = {fn RTrim('" & sToken2 & "')}"
                        Else
                            sWhereClause = sWhereClause & sKeyColName2 & " = '" & sToken2 & "'"
                        End If
                    End If
                    'append the 3rd key column info if the name is provided
                    If Len(sKeyColName3) > 0 Then
                        sToken3 = ExtractXMLToken(sTmp, sKeyColName3, CType(False, Boolean))
                        If Len(sToken3) > 0 Then
                            sWhereClause = sWhereClause & " AND "
                            If CBool(bTrimData) Then
                                sWhereClause = sWhereClause & "{fn RTrim(" & sKeyColName3 & ")} = {fn RTrim('" & sToken3 & "')}"
                            Else
                                sWhereClause = sWhereClause & sKeyColName3 & " = '" & sToken3 & "'"
                            End If
                        End If
                    End If
                End If

                If Len(sWhereClause) > 0 Then
                    If Len(sSQL) > 0 Then concat3(sSQL, " OR ", vbCrLf)
                    'assign the probably multi-segment where clause to the return variable
                    concat4(sSQL, "( ", sWhereClause, " )")

                    'if the return is the GetWorkData xml. then cat against it.
                    If RetMode = NGSearchDialogs.RETURN_MODE.ngReturnData Then
                        sRec = GetOpenToken("Rec", False)
                        sPK = GetOpenToken("PK", False)
                        'place the key values in the PK token based on the xml name for that value
                        sXML = GetXMLToken(sToken1, sKeyColName1)
                        AppendChild(sPK, sXML)
                        sXML = GetXMLToken(sToken2, sKeyColName2)
                        AppendChild(sPK, sXML)
                        sXML = GetXMLToken(sToken3, sKeyColName3)
                        AppendChild(sPK, sXML)
                        concat(sPK, GetCloseToken("PK", False))
                        AppendChild(sRec, sPK)
                        concat(sRec, GetCloseToken("Rec", CType(True, Boolean)))
                        AppendChild(sXMLToken, sRec)
                    End If
                End If

            End If
        Next nIdx

        If Len(sSQL) > 0 Then
            'Place the sXML token in the xmlRet string
            sRet = sRetSqlParam
            ' sRetSqlParam is the prefix of the conditions, so it has to end where a condition may
            ' follow.
            concat(sRet, sSQL)
            ' Only ngReturnSQL gets an SQL element; every other mode gets RestoreSQL, the element
            ' ExtractSQLFromXML reads back.
            sXMLToken1 = CType(IIf(RetMode = NGSearchDialogs.RETURN_MODE.ngReturnSQL, "SQL", "RestoreSQL"), String)
            sXML = GetXMLToken(sRet, sXMLToken1)
            AppendChild(sXMLToken, sXML)

            'close the root tag
            concat(sXMLToken, GetCloseToken("Root", CType(False, Boolean)))
            CreateXML = sXMLToken
        End If

        Exit Function

        ' Error handler.
ErrorHandler:
        ' Errors are shown and the function returns an empty string.
        MsgBox("Error #" & Err().Number & " - " & Err().Description, MsgBoxStyle.Critical, "CreateXML()")

    End Function
    ''' <summary>
    ''' Adds the rows of sSQL to the list without clearing it. Each item's text comes from
    ''' sDescrColName, and its key and tag hold the key values built by CreateItemData. Returns True
    ''' on success, and also when the user declines a large load.
    ''' </summary>
    Public Function FetchLwData(ByRef cDBClient As DatabaseClient,
                                ByRef sSQL As String,
                                ByRef pLst As System.Windows.Forms.ListView,
                                ByRef sDescrColName As String,
                                Optional ByRef sKeyCol1 As String = "",
                                Optional ByRef sKeyCol2 As String = "",
                                Optional ByRef sKeyCol3 As String = "",
                                Optional ByRef sCountSQL As String = "",
                                Optional ByRef bCheckExisting As Boolean = False,
                                Optional ByRef nIcon As Short = -1,
                                Optional ByRef sErrMsg As String = "",
                                Optional ByRef sTxtSubItmCol1 As String = "",
                                Optional ByRef sTxtSubItmCol2 As String = "") As Boolean
        Dim rsResult As SmartDataReader
        Dim sDescr As String
        Dim sCriteria As String
        Dim sMsgTitle As Object
        Dim iCount As Integer
        Dim nRow As Integer
        Dim nType As MsgBoxStyle
        Dim sErrLine As String
        Dim oLItem As ListViewItem
        Dim sKeyVal1 As String = String.Empty
        Dim sKeyVal2 As String = String.Empty
        Dim sKeyVal3 As String = String.Empty
        Dim sItemData As String = String.Empty
        Dim sSlashKeySqlClause As String = String.Empty

        FetchLwData = False
        If cDBClient Is Nothing Then Exit Function

        On Error GoTo ErrorHandler

        'IF CNT PROVIDED, CHECK IF THE TOTAL NUMBER OF RECORDS > 10000
        If Len(sCountSQL) > 0 Then
            rsResult = New SmartDataReader(sCountSQL, cDBClient)
            Using rsResult
                Do While rsResult.Read
                    ' The count query must return a rowsCount column; when it returns several
                    ' rows, the last value is used.
                    iCount = CInt(CType(rsResult.Item("rowsCount"), NGValue).GetString)
                Loop
                rsResult.Dispose()
            End Using
            If iCount > 10000 Then
                sCriteria = "There are " & iCount & " results for specified search criteria." & vbCrLf & _
                            "Loading may take a long time." & vbCrLf & "Would you like to continue?"
                sMsgTitle = "Search criteria"
                ' Declining keeps the list as it is but still returns True, so the caller sees the
                ' same result as a finished load.
                If MsgBox(sCriteria, MsgBoxStyle.Question + MsgBoxStyle.YesNo, sMsgTitle) = MsgBoxResult.No Then
                    FetchLwData = True
                    Exit Function
                End If
            End If
        End If

        rsResult = New SmartDataReader(sSQL, cDBClient)

        Using rsResult
            Do While rsResult.Read
                nRow = nRow + 1
                If nRow Mod 10000 = 0 Then Call System.Windows.Forms.Application.DoEvents()

                sDescr = CType(rsResult.Item(sDescrColName), NGValue).ToString
                If Len(sDescr) = 0 Then GoTo What_Next

                'check for the item with the same name in the list
                If bCheckExisting Then
                    ' Duplicates are judged by text only, and each check scans the whole list.
                    If FindLstItem(pLst, sDescr) <> -1 Then GoTo What_Next
                End If

                'gather the pk singleQuotes
                If Len(sKeyCol1) > 0 Then
                    sKeyVal1 = CType(rsResult.Item(sKeyCol1), NGValue).ToString
                    ' Quotes are doubled before the value is stored, since CreateXML later puts it
                    ' between single quotes.
                    sKeyVal1 = CheckSingleQuotes(sKeyVal1)
                End If
                If Len(sKeyCol2) > 0 Then
                    sKeyVal2 = CType(rsResult.Item(sKeyCol2), NGValue).ToString
                    sKeyVal2 = CheckSingleQuotes(sKeyVal2)
                End If
                If Len(sKeyCol3) > 0 Then
                    sKeyVal3 = CType(rsResult.Item(sKeyCol3), NGValue).ToString
                    sKeyVal3 = CheckSingleQuotes(sKeyVal3)
                End If
                'Assign the value of Tag for the current item (assuming it is unique)
                If Len(sKeyCol1) Then
                    sItemData = CreateItemData(sKeyCol1, sKeyVal1, sKeyCol2, sKeyVal2, sKeyCol3, sKeyVal3)
                End If
                ' The item data becomes the item's key; an nIcon of -1 leaves the item without an
                ' image.
                oLItem = pLst.Items.Add(sItemData, sDescr, nIcon)
                ' A text column is only filled when the list view has a column to show it in.
                If Len(sTxtSubItmCol1) > 0 And pLst.Columns.Count > 1 Then
                    'appends another ListViewItem.ListViewSubItem to this ListView.
                    sSlashKeySqlClause = CType(rsResult.Item(sTxtSubItmCol1), NGValue).ToString
                    oLItem.SubItems.Add(sSlashKeySqlClause)
                End If
                If Len(sTxtSubItmCol2) > 0 And pLst.Columns.Count > 2 Then
                    'appends another ListViewItem.ListViewSubItem to this ListView.
                    sSlashKeySqlClause = CType(rsResult.Item(sTxtSubItmCol2), NGValue).ToString
                    oLItem.SubItems.Add(sSlashKeySqlClause)
                End If
                If Len(sItemData) > 0 Then oLItem.Tag = sItemData
What_Next:
            Loop
        End Using

        FetchLwData = True
        Exit Function

ErrorHandler:
        ' With sErrMsg the message is shown as information after the caller's text, otherwise as
        ' critical; the function returns False either way.
        If Len(sErrMsg) > 0 Then
            sErrLine = sErrMsg & vbCrLf & "Error #" & Err().Number & " - " & Err().Description
            nType = MsgBoxStyle.Information
        Else
            sErrLine = "Error #" & Err().Number & " - " & Err().Description
            nType = MsgBoxStyle.Critical
        End If
        MsgBox(sErrLine, nType, "FetchLwData")
    End Function

    ''' <summary>
    ''' Works like FetchLwData, but the list is replaced rather than extended, duplicates are judged
    ''' by tag, and items get no key.
    ''' </summary>
    Public Function FetchTaggedLwData(ByRef cDBClient As DatabaseClient,
                                      ByRef sSQL As String,
                                      ByRef pLst As System.Windows.Forms.ListView,
                                      ByRef sDescrColName As String,
                                      Optional ByRef sKeyCol1 As String = "",
                                      Optional ByRef sKeyCol2 As String = "",
                                      Optional ByRef sKeyCol3 As String = "",
                                      Optional ByRef sCountSQL As String = "",
                                      Optional ByRef bCheckExisting As Boolean = False,
                                      Optional ByRef nIcon As Short = -1, Optional ByRef sErrMsg As String = "",
                                      Optional ByRef sTxtSubItmCol1 As String = "",
                                      Optional ByRef sTxtSubItmCol2 As String = "") As Boolean
        Dim rsResult As SmartDataReader
        Dim sDescr As String
        Dim sCriteria As String
        Dim sMsgTitle As Object
        Dim iCount As Integer
        Dim nRow As Integer
        Dim nType As MsgBoxStyle
        Dim sErrLine As String
        Dim oLItem As ListViewItem
        Dim sKeyVal1 As String = String.Empty
        Dim sKeyVal2 As String = String.Empty
        Dim sKeyVal3 As String = String.Empty
        Dim sItemData As String = String.Empty
        Dim sSlashKeySqlClause As String = String.Empty

        FetchTaggedLwData = False
        If cDBClient Is Nothing Then Exit Function

        On Error GoTo ErrorHandler

        'IF CNT PROVIDED, CHECK IF THE TOTAL NUMBER OF RECORDS > 10000

        If Len(sCountSQL) > 0 Then
            rsResult = New SmartDataReader(sCountSQL, cDBClient)
            Using rsResult
                Do While rsResult.Read
                    iCount = CInt(CType(rsResult.Item("rowsCount"), NGValue).GetString)
                Loop
                rsResult.Dispose()
            End Using
            If iCount > 10000 Then
                sCriteria = "There are " & iCount & " results for specified search criteria." & vbCrLf & _
                            "Loading may take a long time." & vbCrLf & "Would you like to continue?"
                sMsgTitle = "Search criteria"
                If MsgBox(sCriteria, MsgBoxStyle.Question + MsgBoxStyle.YesNo, sMsgTitle) = MsgBoxResult.No Then
                    FetchTaggedLwData = True
                    Exit Function
                End If
            End If
        End If

        rsResult = New SmartDataReader(sSQL, cDBClient)

        Using rsResult
            ' The list is cleared only after the reader was created, so a failure there leaves the
            ' old items in place.
            pLst.Items.Clear()
            Do While rsResult.Read
                nRow = nRow + 1
                If nRow Mod 10000 = 0 Then Call System.Windows.Forms.Application.DoEvents()

                sDescr = CType(rsResult.Item(sDescrColName), NGValue).ToString
                If Len(sDescr) = 0 Then GoTo What_Next

                'gather the pk singleQuotes
                If Len(sKeyCol1) > 0 Then
                    sKeyVal1 = CType(rsResult.Item(sKeyCol1), NGValue).ToString
                    sKeyVal1 = CheckSingleQuotes(sKeyVal1)
                End If
                If Len(sKeyCol2) > 0 Then
                    sKeyVal2 = CType(rsResult.Item(sKeyCol2), NGValue).ToString
                    sKeyVal2 = CheckSingleQuotes(sKeyVal2)
                End If
                If Len(sKeyCol3) > 0 Then
                    sKeyVal3 = CType(rsResult.Item(sKeyCol3), NGValue).ToString
                    sKeyVal3 = CheckSingleQuotes(sKeyVal3)
                End If
                'Assign the value of Tag for the current item (assuming it is unique)
                If Len(sKeyCol1) Then
                    sItemData = CreateItemData(sKeyCol1, sKeyVal1, sKeyCol2, sKeyVal2, sKeyCol3, sKeyVal3)
                End If
                'check for the item with the same tag in the list
                If bCheckExisting Then
                    Dim r As Integer
                    ' The list was cleared for this load, so this only drops rows whose key values
                    ' repeat within the result.
                    r = FindLstTagItem(pLst, sItemData)
                    If r <> -1 Then GoTo What_Next
                End If
                oLItem = pLst.Items.Add(sDescr, nIcon)
                If Len(sTxtSubItmCol1) > 0 And pLst.Columns.Count > 1 Then
                    'appends another ListViewItem.ListViewSubItem to this ListView.
                    sSlashKeySqlClause = CType(rsResult.Item(sTxtSubItmCol1), NGValue).ToString
                    oLItem.SubItems.Add(sSlashKeySqlClause)
                End If
                If Len(sTxtSubItmCol2) > 0 And pLst.Columns.Count > 2 Then
                    'appends another ListViewItem.ListViewSubItem to this ListView.
                    sSlashKeySqlClause = CType(rsResult.Item(sTxtSubItmCol2), NGValue).ToString
                    oLItem.SubItems.Add(sSlashKeySqlClause)
                End If
                If Len(sItemData) > 0 Then oLItem.Tag = sItemData
What_Next:
            Loop
        End Using

        FetchTaggedLwData = True
        Exit Function

ErrorHandler:
        If Len(sErrMsg) > 0 Then
            sErrLine = sErrMsg & vbCrLf & "Error #" & Err().Number & " - " & Err().Description
            nType = MsgBoxStyle.Information
        Else
            sErrLine = "Error #" & Err().Number & " - " & Err().Description
            nType = MsgBoxStyle.Critical
        End If
        MsgBox(sErrLine, nType, "FetchTaggedLwData")
    End Function

    ''' <summary>
    ''' The limit of 1000 covers the current and new items together. Example: 990 plus 10 passes;
    ''' 990 plus 11 shows the message and returns True.
    ''' </summary>
    Public Function ExceedsSelectionLimit(ByRef nNewItems As Integer, ByRef nItems As Integer) As Boolean
        Dim sTitle As String, sMsg As String, sLimit As String

        'Set ExceedsSelectionLimit function value
        ExceedsSelectionLimit = False

        'Exit if selection not exceeded
        If nItems + nNewItems <= 1000 Then Exit Function

        'Generate messages
        sLimit = CStr(1000)
        sTitle = "QuaraVik Search Dialogs "
        sMsg = "Total number of selected items cannot exceed " & sLimit
        MsgBox(sMsg, MsgBoxStyle.OkOnly, sTitle)
        ExceedsSelectionLimit = True

    End Function

    ''' <summary>
    ''' Doubles every single quote, e.g. O'Brien becomes O''Brien. Nothing or empty input gives an
    ''' empty string.
    ''' </summary>
    Public Function CheckSingleQuotes(ByVal sString As String) As String
        Dim nPos, nLastPos, nLen As Integer
        Dim sNewVal As String

        nLastPos = 1
        sNewVal = Nothing
        nLen = Len(sString)

        Do
            nPos = InStr(nLastPos, sString, "'")
            If nPos = 0 Then Exit Do
            ' Copies up to and including the quote, then adds a second one.
            sNewVal = sNewVal & Mid(sString, nLastPos, nPos - nLastPos + 1) & "'"
            nLastPos = nPos + 1
        Loop

        ' Appends what follows the last quote, or the whole string when there is none.
        sNewVal = sNewVal & Mid(sString, nLastPos, nLen - nLastPos + 1)
        CheckSingleQuotes = sNewVal

    End Function

End Module
