Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module modUtilGlobal

    ''' <summary>
    ''' Appends sMsg as one line to sFileName in the application directory. Returns True on success.
    ''' Returns False when the name is empty or when any error occurs.
    ''' </summary>
    Public Function WriteToFile(ByRef sFileName As String, ByRef sMsg As String, Optional ByRef bAdd As Boolean = False, _
            Optional ByRef bScream As Boolean = False) As Boolean

        ' -- NOTE: Do not internationalize
        Dim sPath As String
        Dim f As System.IO.FileInfo

        On Error GoTo ErrHandler

        ' -- If file name wasnt provided, dont bother
        '
        If sFileName = "" Then Exit Function

        sPath = My.Application.Info.DirectoryPath

        If VB.Len(sPath) > 0 Then
            ' concat3 updates sPath through its ByRef argument, so its return value is not needed.
            concat3(sPath, "\", sFileName)
        End If

        ' -- See if the specified file already exists
        '
        If (bAdd = True) Then

        Else
            f = New System.IO.FileInfo(sPath)
        End If

        ' AppendText creates the file when it does not exist. Otherwise it adds to the end of the
        ' file.
        Using sw As System.IO.StreamWriter = System.IO.File.AppendText(sPath)
            sw.WriteLine(sMsg)
            sw.Close()
        End Using
        WriteToFile = True
        Exit Function

        ' -- In case I forget to pass a netether a file name or a path,
        '    raise all hell
        '
ErrHandler: 
        ' Without bScream, errors are silent and the function returns False.
        If (bScream) Then
            MsgBox("Error #" & Err.Number & " - " & Err.Description, MsgBoxStyle.Critical, "WriteToFile()")
        End If

    End Function
    ' *********************************************************************************
    '  Procedure:      SetErrMsg
    '  Description:    Stores an error string within another error string
    ' *********************************************************************************
    Public Function SetErrMsg(ByRef sMainErrMsg As String, ByVal sNewErrMsg As String, Optional ByRef bUseNewLine As Boolean = True, Optional ByRef bAddAfterMainMsg As Object = True) As String


        ' +++ Implementation
        '
        If IsNothing(sMainErrMsg) Then

            ' Only Nothing counts as missing. An empty main message is still joined, so the result
            ' starts with the separator.
            sMainErrMsg = sNewErrMsg
            SetErrMsg = sMainErrMsg
            Exit Function

        Else

            ' bAddAfterMainMsg is an Object converted to Boolean at run time. A value that cannot
            ' convert raises an error.
            If bAddAfterMainMsg Then
                ' -- Append the new msg after the main msg
                '
                If bUseNewLine Then
                    sMainErrMsg = sMainErrMsg & vbNewLine & sNewErrMsg
                Else
                    sMainErrMsg = sMainErrMsg & " " & sNewErrMsg
                End If
            Else
                ' -- Insert the new message before the main msg
                '
                If IsNothing(sMainErrMsg) Then
                    sMainErrMsg = sNewErrMsg
                    SetErrMsg = sMainErrMsg
                    Exit Function
                End If

                If bUseNewLine Then
                    sMainErrMsg = sNewErrMsg & vbNewLine & sMainErrMsg
                Else
                    sMainErrMsg = sNewErrMsg & " " & sMainErrMsg
                End If
            End If

            ' The result is also written back to the caller through sMainErrMsg.
            SetErrMsg = sMainErrMsg

        End If

    End Function

    ' -- Like C's increment operator used in "for" loops
    '
    Public Function Incr(ByRef iVal As Short) As Short

        ' This is a prefix increment: 4 becomes 5 and 5 is returned. Going past 32767 overflows
        ' Short and raises an error.
        iVal = iVal + 1
        Incr = iVal

    End Function
    Public Sub SetMsg(ByRef StBar As System.Windows.Forms.StatusStrip, ByRef sMsg As String)
        ' -- Setting the text of the second pane
        '
        If Not StBar Is Nothing Then
            ' Items(1) is the second item. A strip with fewer than two items raises an index
            ' error.
            StBar.Items(1).Text = sMsg
        End If
    End Sub
    '
    '   return string's position using InStr(), just like VB provides
    '
    '   -- Extracted from FsConfModule.bas
    Public Function strfind(ByRef str1 As String, ByRef str2 As String, Optional ByRef nStart As Integer = 1) As Integer
        Dim lPos As Object

        ' An empty search string gives -1 rather than the start position that InStr would return.
        If VB.Len(str2) = 0 Then
            strfind = -1
            Exit Function
        End If

        ' The text comparison ignores case. The position is 1-based, e.g. "B" in "abc" gives 2.
        lPos = VB.InStr(nStart, str1, str2, CompareMethod.Text)

        strfind = VB.IIf(lPos Is System.DBNull.Value Or lPos = 0, -1, CInt(lPos))


    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : ChangeFilterSpecialChars
    ' Date      : 2/22/01
    ' Purpose   : This replace function handles quoting of quotes in SQL stmts.
    '               Also, it changes wildcard '*' chars into '%' chars.
    '---------------------------------------------------------------------------------------
    '
    Public Function LChangeFilterSpecialChars(ByRef sSrc As String) As String

        Dim sTarget As String

        sTarget = sSrc
        If Not VB.Len(sTarget) = 0 Then
            ' '*' becomes the SQL LIKE wildcard '%'. An empty or Nothing source is returned as it
            ' is. For example, O'Br*\x becomes O''Br%\\x.
            sTarget = VB.Replace(sTarget, "*", "%")

            '   NOTE: in VB strings are delimited by double quotes, and double quotes are
            '   used in double quotes by prepending them with another double quote, whereas
            '   in SQL server, strings are delimtedd by single quotes and single quotes are
            '   embedded in string by specifying then twice
            sTarget = VB.Replace(sTarget, "'", "''")
            ' -- handle the back slash char as well, where ever it occurs, for any flavour
            '   of SQL databases
            sTarget = VB.Replace(sTarget, "\", "\\")
        End If

        LChangeFilterSpecialChars = sTarget

    End Function
    '
    Public Function EscapeSpecialChars(ByVal sSrc As String) As String

        Dim sTarget As String

        sTarget = sSrc
        ' Same escaping as LChangeFilterSpecialChars, but '*' is kept. For example, a'b\c becomes
        ' a''b\\c.
        If Not VB.Len(sTarget) = 0 Then

            ' -- double each single quote
            '   NOTE: in VB strings are delimited by double quotes, and double quotes are
            '   used in double quotes by prepending them with another double quote, whereas
            '   in SQL server, strings are delimtedd by single quotes and single quotes are
            '   embedded in string by specifying then twice
            sTarget = VB.Replace(sTarget, "'", "''")
            ' -- handle the back slash char as well, where ever it occurs, for any flavour
            '   of SQL databases
            sTarget = VB.Replace(sTarget, "\", "\\")
        End If

        EscapeSpecialChars = sTarget

    End Function
    '
    '   better name than CmnDlgs_Buffering._Concat(), or SrchDlgsAux.Append()
    '   same as VB_Concat().
    '
    '   removed Optional if -ve is given, we cant really add a
    '   -ve no of spaces
    '       (just use ExtendBuffer() in those case (on top of the buffer
    '       u just appended))
    '
    '   -- Extracted from FsBuffer.bas
    Public Function concat(ByRef str1 As String, ByVal str2 As String) As String

        ' str1 is changed in place as well as returned.
        str1 = str1 & str2
        concat = str1

    End Function
    '
    '   same as VB_Concat(), except 1 more param
    '
    '   -- Extracted from FsBuffer.bas
    Public Function concat3(ByRef str1 As String, ByVal str2 As String, ByVal str3 As String) As String

        str1 = str1 & str2 & str3
        concat3 = str1

    End Function

    '
    '   same as VB_Concat(), except 2 more params
    '
    '   -- Extracted from FsBuffer.bas
    Public Function concat4(ByRef str1 As String, ByVal str2 As String, ByVal str3 As String, _
ByVal str4 As String) As String

        str1 = str1 & str2 & str3 & str4
        concat4 = str1

    End Function

    '
    Public Function GetXMLToken(ByRef sMain As String, ByRef sTokenName As String) As String
        Dim sNewVal As String

        GetXMLToken = ""
        If VB.Len(sTokenName) = 0 Then Exit Function

        ' For example, "ab" with token SQL gives <SQL>ab</SQL>. An empty token name gives "".
        sNewVal = GetOpenToken(sTokenName)
        concat3(sNewVal, sMain, GetCloseToken(sTokenName))

        GetXMLToken = sNewVal

    End Function

    Public Function GetOpenToken(ByRef sTokenName As String, Optional ByRef bAddNewLine As Boolean = False) As String

        If VB.Len(sTokenName) = 0 Then
            GetOpenToken = ""
        Else
            GetOpenToken = "<" & sTokenName & ">"
            If bAddNewLine Then GetOpenToken = GetOpenToken & vbNewLine
        End If

    End Function

    Public Function GetCloseToken(ByRef sTokenName As String, Optional ByRef bAddNewLine As Boolean = False) As String

        If VB.Len(sTokenName) = 0 Then
            GetCloseToken = ""
        Else
            GetCloseToken = "</" & sTokenName & ">"
            If bAddNewLine Then GetCloseToken = GetCloseToken & vbNewLine
        End If

    End Function

    Public Function ExtractXMLToken(ByRef sXML As String, ByRef sTokenName As String, Optional ByRef bScream As Boolean = False) As String

        Dim lEnd As Integer
        Dim lStart As Object
        Dim sTemp As String
        Dim sMainMsg As String
        '
        '   parameters:
        '       bScream:                (val), default = don't show any msg boxes
        '       sXML:           (input) buffer we read data xml from
        '       sTokenName:     (input) xml token name whose data we have to retrieve
        '                       from sXML. e.g. <SQL>
        '
        sMainMsg = "QuaraVik Search Dialogs"

        ExtractXMLToken = ""
        ' -- if there is no data xml, then nothing to be extracted
        '
        If VB.Len(sXML) = 0 Then Exit Function

        ' -- locate start pos of token <SQL>
        '
        lStart = strfind(VB.UCase(sXML), "<" & sTokenName & ">")
        ' Only the first occurrence of the opening tag is used. With CompareMethod.Text in
        ' strfind, the tag is matched in any case.
        If lStart = -1 Then
            If bScream Then
                sTemp = "Problem occurred in ExtractSQLFromXML()." & vbNewLine & "Unable to retrieve " & sTokenName & " node." & vbNewLine & "Please contact the administrator."

                ' The style string "0" & "48" converts to 48.
                MsgBox(sTemp, CInt(CStr(0) & CStr(vbExclamation)), sMainMsg)
            End If
            Exit Function
        End If
        ' -- will contain position right after <SQL>
        '   NOTE this must be the first exp to be done, as it assumes that lStart wasnt modified,
        '   after this, it is actually the postion right after the end of param beign added
        lStart = lStart + VB.Len("<" & sTokenName & ">")

        ' -- locate start pos of token </SQL>
        '
        lEnd = strfind(VB.UCase(sXML), "</" & sTokenName & ">")
        ' -- dont require to skip </SQL>, but strfind() doesn't have any
        '   reverse find capability. So extract until char just before '/' below
        If lEnd = -1 Or lEnd < lStart Then
            If bScream Then

                sTemp = "Problem occurred in ExtractSQLFromXML(). Unable to retrieve " & sTokenName & " node." & vbNewLine & "Please contact the administrator."

                ' The style 1 + 48 adds to 49.
                MsgBox(sTemp, CInt(1 + vbExclamation), sMainMsg)
            End If
            Exit Function
        End If

        ' In the example, the closing tag is at 9, so Mid(sXML, 6, 3) gives "abc".
        ExtractXMLToken = Mid(sXML, lStart, lEnd - lStart)

    End Function
    '   Does multiple concats (concat3, concat 4, ...)
    '
    '   NOTE we can use concat() by using the '&' operator and enclosing
    '   whatever we want to cancatenate in brackets, but AddToken()
    '   looks more like 'C's append() operator.
    '
    '   -- Extracted from FsBuffer.bas
    Public Function AppendChild(ByRef sToken As String, ByRef sChild As String) As String

        ' sToken is changed in place as well as returned.
        concat(sToken, sChild)
        AppendChild = sToken

    End Function

    Public Sub CenterForm(ByRef frm As System.Windows.Forms.Form)

        ' -- centers form frm horizontally within screen
        '
        frm.Top = VB.Compatibility.VB6.Support.TwipsToPixelsY((VB.Compatibility.VB6.Support.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB.Compatibility.VB6.Support.PixelsToTwipsY((frm.Height))) / 2)
        frm.Left = VB.Compatibility.VB6.Support.TwipsToPixelsX((VB.Compatibility.VB6.Support.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB.Compatibility.VB6.Support.PixelsToTwipsX((frm.Width))) / 2)

    End Sub

    Public Function CtrlBottom(ByRef ctrl As System.Windows.Forms.Control) As Short

        ' The result is in twips and stored as Short. At 96 DPI (15 twips per pixel), a bottom
        ' beyond 2184 pixels overflows.
        CtrlBottom = VB.Compatibility.VB6.Support.PixelsToTwipsY((ctrl.Top)) + VB.Compatibility.VB6.Support.PixelsToTwipsY((ctrl.Height))

    End Function

    Public Function CtrlRight(ByRef ctrl As System.Windows.Forms.Control) As Short

        CtrlRight = VB.Compatibility.VB6.Support.PixelsToTwipsX((ctrl.Left)) + VB.Compatibility.VB6.Support.PixelsToTwipsX((ctrl.Width))

    End Function

    Public Function CreateCollKey(ByRef sKey As String) As String

        ' -- Prepend the default char for col key
        '
        CreateCollKey = "Key_" & sKey

    End Function

    Public Function ExtractCollKey(ByRef sKey As String) As String

        ' -- remove the prepended default char for col key name,
        '   if it is actually prepended with the key val
        '
        ExtractCollKey = VB.IIf(VB.Left(sKey, 4) = "Key_", VB.Right(sKey, VB.Len(sKey) - 4), sKey)

    End Function

    ' -- changed to vb style name from vb6 proc Collection.Remove()
    '
    Public Sub RemoveItems(ByRef lvwSelItems As System.Windows.Forms.ListView)

        ' -- this function cycle backwards and is removing the
        '   selected items from the list view

        On Error GoTo ErrHandler
        Dim i As Short
        Dim aSelIndex() As Short
        Dim item As System.Windows.Forms.ListViewItem
        Dim idx As Short


        ' Indexes are collected first, because removing items inside the For Each would break the
        ' enumeration.
        ReDim aSelIndex(0)

        For Each item In lvwSelItems.Items

            If item.Selected = True Then

                idx = item.Index

                ReDim Preserve aSelIndex(i)

                aSelIndex(i) = idx

                i = i + 1

            End If
        Next item

        ' With no selection, aSelIndex(0) still holds 0. Without this check, the first item would
        ' be removed.
        If i > 0 Then

            ' Indexes are in ascending order, so removing from the end keeps the remaining ones
            ' valid. For example, with 1 and 3 selected, 3 is removed before 1.
            For i = UBound(aSelIndex) To 0 Step -1

                lvwSelItems.Items.RemoveAt(aSelIndex(i))

            Next i

        End If

        Exit Sub

ErrHandler: 
        ' After an error, the remaining removals are skipped.
        MsgBox("Error Source: modUtilGlobal." & "RemoveItems" & vbNewLine & "Error Description: " & Err.Description & vbNewLine & "Error Number: " & Err.Number)

    End Sub

    '
    ' -- if items are not available for copy, the copy
    ' -- arrow will not make effect
    '   NOTE: moved from FsBuffer.bas
    '
    ' -- changed to vb style name from vb6 proc Collection.Remove()
    '       from SrchDlgsAux.RemoveItems()
    '
    Public Sub MoveSelectedItems(ByRef lvwItems As System.Windows.Forms.ListView, ByRef lvwSelItems As System.Windows.Forms.ListView)

        On Error GoTo ErrHandler
        Dim itm As System.Windows.Forms.ListViewItem
        Dim itm2 As System.Windows.Forms.ListViewItem
        Dim idx As Integer

        For Each itm In lvwItems.Items

            If itm.Selected = True Then
                idx = itm.Index
                ' -- we dont need to save which item in list's selected, if we only
                '   scroll down its items (by pressing ctrl-shift-down) and we anyway
                '   select the next client id
                '
                If SrchDlgsAux.FindLstItem(lvwSelItems, itm.Text, "", "") = -1 Then
                    itm2 = lvwSelItems.Items.Add(itm.Text, 0)
                    ' The Tag is assigned, not cloned, so both items refer to the same tag object
                    ' when it is a reference type.
                    itm2.Tag = itm.Tag
                End If
            End If
        Next itm

        Exit Sub

ErrHandler: 
        MsgBox("Error Source: modUtilGlobal." & "MoveSelectedItems" & vbNewLine & "Error Description: " & Err.Description & vbNewLine & "Error Number: " & Err.Number)

    End Sub
End Module
