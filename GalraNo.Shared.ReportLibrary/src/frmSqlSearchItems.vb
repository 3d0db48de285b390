' Lets the user build a list of filter values and hands them back as one delimited string. Setting
' ResultString splits the incoming string into list items, using "|" for the general-ledger filter
' type and "," otherwise, so RptFilterType must be set before ResultString for the split to match.
' Items come from the text box, via the add button or Enter, and leave by multi-selection removal
' or the context menu. OK joins the items again with the same delimiter, capped at 500 characters,
' while Cancel leaves mstrResultString as last assigned.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Shared.SysInfo
Imports GalraNo.Shared.UserSecurity

Friend Class frmSqlSearchItems

    Inherits System.Windows.Forms.Form

    Dim mstrResultString As String = String.Empty
    ''' <summary>
    ''' Picks the delimiter, and for the amount type it also turns on numeric key filtering.
    ''' </summary>
    Dim meRptFilterType As ReportFilterType

    Dim mobjUtility As New Utility()

    Private Sub cmdAddItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddItem.Click

        If Len(txtInput.Text) > 0 Then
            lstSqlItems.Items.Add(txtInput.Text)
        End If
        ' The box is cleared even when nothing was added.
        txtInput.Text = Nothing
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim lItemCtr As Short
        Dim strResult As String = ""
        ' Cleared first, so if the 500-character check below fails, ResultString reads empty until
        ' OK succeeds.
        mstrResultString = String.Empty

        For lItemCtr = 0 To lstSqlItems.Items.Count - 1
            ' Null and empty items are skipped, so they never produce empty segments.
            If lstSqlItems.Items.Item(lItemCtr) Is Nothing Then Continue For
            If lstSqlItems.Items.Item(lItemCtr).ToString <> "" Then

                If meRptFilterType = ReportFilterType.ridRptFilterTypeGeneralLedger Then
                    strResult = strResult & lstSqlItems.Items.Item(lItemCtr).ToString & "|"
                Else
                    strResult = strResult & lstSqlItems.Items.Item(lItemCtr).ToString & ","

                End If

            End If
        Next

        If strResult.Length > 0 Then
            ' Drops the trailing delimiter: items "A" and "B" build "A,B," and end as "A,B".
            If strResult.Substring(strResult.Length - 1, 1) = "," OrElse strResult.Substring(strResult.Length - 1, 1) = "|" Then
                strResult = strResult.Remove(strResult.Length - 1, 1)
            End If
        End If

        ' The limit counts the delimiters too, matching the per-entry limit in the text box.
        If strResult.Length > 500 Then
            MsgBox("The maximum number of characters in the filter string can not be more than 500!", MsgBoxStyle.Information)
            Exit Sub
        End If


        mstrResultString = strResult
        Me.Close()
    End Sub

    Private Sub cmdRemoveSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveSearch.Click
        Dim lItemCtr As Short
        ' Walks backward so each RemoveAt shifts only items already visited.
        For lItemCtr = lstSqlItems.Items.Count - 1 To 0 Step -1
            If lstSqlItems.GetSelected(lItemCtr) Then
                lstSqlItems.Items.RemoveAt(lItemCtr)
            End If
        Next

    End Sub

    Public Property ResultString() As String
        Get
            ResultString = mstrResultString
        End Get

        Set(ByVal value As String)

            mstrResultString = value
            ' Items are appended to any already in the list, not replaced.
            PopulateList(value)
        End Set
    End Property


    Public Property RptFilterType() As ReportFilterType

        Get

            RptFilterType = meRptFilterType

        End Get

        Set(ByVal value As ReportFilterType)

            meRptFilterType = value

        End Set

    End Property


    Private Sub frmSqlSearchItems_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CenterForm(Me)
    End Sub

    Private Sub lstSqlItems_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstSqlItems.MouseUp
        ' Integer division turns the MouseButtons flag into a small code: Right (&H200000) gives 2
        ' and Left gives 1.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        Dim point As POINTAPI

        ' On right-click, the item under the cursor is selected so mnuRemoveItem acts on it.
        If Button = 2 And lstSqlItems.Items.Count > 0 Then
            GetCursorPos(point)
            ScreenToClient(lstSqlItems.Handle.ToInt32, point)
            Dim lParam As Integer = MAKELPARAM(point.X, point.Y)
            Dim lngResult As Integer = SendMessage(lstSqlItems.Handle.ToInt32, LB_ITEMFROMPOINT, 0, lParam)
            If lngResult > -1 Then
                ' The low word of the LB_ITEMFROMPOINT reply holds the item index.
                Dim iRow As Integer = LoWord(lngResult)
                lstSqlItems.SetSelected(iRow, True)
            End If

        End If
    End Sub

    Public Sub mnuRemoveItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRemoveItem.Click
        If lstSqlItems.SelectedIndex >= 0 Then
            lstSqlItems.Items.RemoveAt(lstSqlItems.SelectedIndex)
        End If
    End Sub

    Private Sub txtInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtInput.KeyPress
        ' For amount filters the key passes through CheckNumeric, and a zero result is swallowed
        ' below.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If meRptFilterType = ReportFilterType.ridRptFilterTypeAmt Then
            KeyAscii = CheckNumeric(KeyAscii)
        End If
        ' Enter adds the current text as an item.
        If KeyAscii = 13 Then
            cmdAddItem_Click(cmdAddItem, New System.EventArgs())
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        ' Once 500 characters are in the box, every key except backspace (8) is swallowed.
        If txtInput.Text.Length() >= 500 And KeyAscii <> 8 Then
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub PopulateList(ByRef strResultString As String)

        ' Null or empty input adds nothing.
        If String.IsNullOrEmpty(strResultString) Then Exit Sub

        Dim vResultData As Object
        Dim lDataCtr As Short

        If meRptFilterType = ReportFilterType.ridRptFilterTypeGeneralLedger Then
            vResultData = Split(strResultString, "|")
        Else
            vResultData = Split(strResultString, ",")

        End If

        ' Empty pieces are added as well, so "A,,B" gives three items, and OK later skips the
        ' blank one.
        For lDataCtr = 0 To mobjUtility.GetUpper(vResultData)
            lstSqlItems.Items.Add(vResultData(lDataCtr).ToString())
        Next
    End Sub

    Private Sub txtInput_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput.TextChanged
        ' Catches text such as a paste that gets past the KeyPress limit, and truncates it to 500
        ' characters.
        If txtInput.Text.Length() > 500 Then
            MsgBox("The maximum number of characters in the filter string can not be more than 500!" + vbCrLf + "The string will be truncated to 500 characters!", MsgBoxStyle.Information)
            txtInput.Text = txtInput.Text.Substring(0, 500)
        End If
    End Sub
End Class
