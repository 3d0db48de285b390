' Edits one practice's comma-separated list of CPT4 code ranges, stored as text like
' "100-199,300-399", through a two-column list. A caller sets CPT4Range and SequenceNbr, then
' calls Go, which picks new or open mode from whether the text is empty and shows the form
' modally. Load parses the text into rows and keeps a copy of the starting value. The popup menu,
' right-click and double-click paths add, edit or remove rows through frmChgSeqOrderDtl and mark
' the form dirty. OK writes the list back as one insert, update or delete on
' practice_chg_hld_tank_seq and sets Status to 3011, which callers can check after Go returns.
Imports System.Windows.Forms

Friend Class frmChgSeqOrder

	Dim mclstCPT4Codes As GalraNo.Epm.Components.ListBox.MITAREXListBox
    ''' <summary>
    ''' msCPT4Range is the working comma-separated text. msSaveCPT4Range is its value at Load, and
    ''' in open mode it is the key that finds the stored row when saving.
    ''' </summary>
    Dim msCPT4Range, msSaveCPT4Range As String
    Dim msStatus As String
    Dim mbDirty As Boolean
    ''' <summary>
    ''' Go sets this to mmNew or mmOpen before the dialog shows, and Load and cmdOK_Click branch on
    ''' it. If the form is shown without Go it stays 0, which both treat like open mode.
    ''' </summary>
    Dim myMode As Byte
    Dim miSeq As Integer
    ''' <summary>
    ''' cmdOK_Click resets this to False before each insert attempt.
    ''' </summary>
    Dim mbSaveFailed As Boolean

    Const mmNew As Byte = 1
    Const mmOpen As Byte = 2

    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    Public Property Dirty() As Boolean
        Get
            Return mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

    Public Property CPT4Range() As String
        Get
            Return msCPT4Range
        End Get
        Set(ByVal Value As String)
            msCPT4Range = Value
        End Set
    End Property

    Public WriteOnly Property SequenceNbr() As Integer
        Set(ByVal value As Integer)
            miSeq = value
        End Set
    End Property

    ''' <summary>
    ''' Reads 3006 after Load, and 3011 only when OK has saved a dirty list.
    ''' </summary>
    Public ReadOnly Property Status() As Integer
        Get
            Return CInt(msStatus)
        End Get
    End Property

    ''' <summary>
    ''' Prompts only when changes are unsaved. When the user closes through OK, the save has already
    ''' cleared mbDirty, so no prompt appears. Choosing save runs cmdOK_Click, and if mbDirty is
    ''' still set afterwards (the insert failed), the close is cancelled. The local Cancel is copied
    ''' back to e.Cancel in Finally, so every exit path applies it.
    ''' </summary>
    Private Sub frmChgSeqOrder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = e.Cancel
        Dim iMsg As Short
        Dim UnloadMode As CloseReason = e.CloseReason

        Try
            If mbDirty Then
                iMsg = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, "")
                If iMsg = System.Windows.Forms.DialogResult.Cancel Then
                    Cancel = True
                    Exit Sub
                ElseIf iMsg = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                Else
                    Call cmdOK_Click(cmdOK, New System.EventArgs())
                    If mbDirty Then
                        Cancel = True
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            Throw ex
        Finally
            e.Cancel = Cancel
        End Try
    End Sub

    Private Sub TALBETRAChgSeqOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        SetTabOrder()    'screen control defaults
        MMFormUseObjects()    'general form defaults
        If myMode <> mmNew Then
            PopulateListBox()    'lists CPT4 Range codes for user to choose from
        End If
        ' The starting text is kept before any edit so that a later update or delete can find the
        ' stored row by its old value.
        msSaveCPT4Range = msCPT4Range
        mbDirty = False
        ' 3006 is the status left when OK never saves; cmdOK_Click replaces it with 3011.
        msStatus = CStr(3006)
        gcPlaybook.MMStatusMsg(1, Nothing)
        Cursor.Current = Cursors.Default
    End Sub

    Public Sub Go()
        ' Empty text means nothing is stored yet, so OK will insert a row rather than update one.
        If msCPT4Range = vbNullString Then
            myMode = mmNew
        Else
            myMode = mmOpen
        End If
        Me.ShowDialog()
    End Sub

    Private Sub PopulateListBox()
        Dim sTempArray() As String
        Dim i, iPos As Integer
        Dim iBegin As Integer
        Dim sTemp As String
        Dim sLookFor, sFullStr As String

        sTemp = Nothing
        sLookFor = Nothing
        sFullStr = Nothing

        ' Empty text returns before the list is cleared.
        If Len(msCPT4Range) = 0 Then
            Exit Sub
        End If

        sFullStr = msCPT4Range

        iPos = InStr(sFullStr, ",")
        iBegin = 1

        'find all of the - and set the codes for the From listbox
        mclstCPT4Codes.Clear()
        ' Walks the text one comma-separated segment at a time. For "100-199,300-399" the first
        ' pass takes Mid(1, 8-1) = "100-199", splits it on "-" and adds "100<tab>199", one piece
        ' for each list column. iBegin then becomes 9, the next InStr finds no comma, and the
        ' final pass takes "300-399".
        Do
            If iPos = 0 Then
                sLookFor = Mid(sFullStr, iBegin)
            Else
                sLookFor = Mid(sFullStr, iBegin, iPos - iBegin)
            End If

            sTempArray = Split(sLookFor, "-")

            sTemp = vbNullString
            With mclstCPT4Codes
                For i = 0 To UBound(sTempArray)
                    sTemp = sTemp & sTempArray(i)
                    If i < UBound(sTempArray) Then
                        sTemp = sTemp & vbTab
                    End If
                Next

                ' An empty segment gives an empty sTemp and adds no row. An example is the one
                ' before a leading comma, which AddChgSeqRange produces when the list starts
                ' empty.
                If Len(sTemp) > 0 Then
                    .AddItem((sTemp), -333)
                End If
            End With

            ' With no comma left this was the last segment, so clearing sFullStr ends the loop.
            If iPos = 0 Then
                sFullStr = Nothing
            Else
                iBegin = iPos + 1
                iPos = InStr(iBegin, sFullStr, ",")
            End If
        Loop While sFullStr <> vbNullString
        mclstCPT4Codes.SortDependents(-1, 0, 0, False, "")

    End Sub

    Private Sub SetTabOrder()
        'Screen control defaults
        lstCPT4Codes.TabIndex = 0
        cmdOK.TabIndex = 0
        cmdCancel.TabIndex = 0
    End Sub
    Private Sub MMFormUseObjects()
        gcMisc.SetFormDefaults(Me, True)

        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdDrill, "MENU")

        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdCancel, "")

        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgIcon, "NEEDLE")
        ' GetHicon creates an unmanaged icon handle. The form gets a clone it owns, and
        ' DestroyIcon then frees the handle.
        Dim hIcon As IntPtr = CType(imgIcon.Image, Bitmap).GetHicon
        Me.Icon = CType(Icon.FromHandle(hIcon).Clone(), Icon)
        DestroyIcon(hIcon)
        ' Column 0 holds the From code and column 1 the To code. The rest of the form reads them
        ' back by these indexes through TextMatrix.
        mclstCPT4Codes = lstCPT4Codes
        With mclstCPT4Codes
            .SetDefault(lstCPT4Codes)
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .ColHeaderAppearance = GalraNo.Epm.Components.ListBox.ListBoxHeaderAppearance.Static3D
            .Columns = 2
            .ColumnWidth(0) = 133
            .ColumnText(0) = "From CPT4"
            .ColumnWidth(1) = 7
            .ColumnText(1) = "To CPT4"
            .SetHeader()
            .RecalcHorizontalExtent()
        End With
    End Sub

    Private Sub BuildMenu(ByRef cCtrl As System.Windows.Forms.Control)

        Dim iMenuItem As Short
        Dim oMenu As GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList = New GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList

        With oMenu
            .AddItem("New...", 0, True, False, False)
            .AddItem("Open...", 0, True, False, False)
            .AddItem("Delete...", 0, True, False, False)

            ' Item indexes are 1-based. Open and Delete need a selected row.
            .Item(1).Enabled = True
            ' ListIndex is -1 when no row is selected.
            .Item(2).Enabled = (mclstCPT4Codes.ListIndex > -1)
            .Item(3).Enabled = (mclstCPT4Codes.ListIndex > -1)

            If cCtrl Is Nothing Then
                iMenuItem = .PopupMenu(2, Nothing)
            Else
                iMenuItem = .PopupMenu(2, cCtrl)
            End If
        End With

        ' PopupMenu returns the 1-based item chosen, and anything below 1 means no choice.
        ' Subtracting 1 maps New, Open and Delete to cases 0, 1 and 2.
        If iMenuItem >= 1 Then
            'act on the menu selection
            Select Case (iMenuItem - 1)
                Case 0 : AddChgSeqRange()
                Case 1 : OpenChgSeqRange()
                Case 2 : DeleteChgSeqRange()
            End Select
        End If

        oMenu.Destroy()
        oMenu = Nothing
    End Sub

    Private Sub DeleteChgSeqRange()
        Dim x As Integer
        ' Should have already checked for an empty menu item
        ' at the beginning of the menu action. This process
        ' would be considered dirty. As it warrants a screen
        ' refresh

        mbDirty = True

        ' Removes the selected row, then rebuilds the text from every remaining row in list order,
        ' each as From-To followed by a comma, and trims the last comma. Deleting the only row
        ' leaves an empty string.
        mclstCPT4Codes.RemoveItem(mclstCPT4Codes.ListIndex, Nothing, False)
        msCPT4Range = vbNullString

        For x = 0 To mclstCPT4Codes.ListCount - 1
            msCPT4Range = msCPT4Range & mclstCPT4Codes.TextMatrix(x, 0, Nothing) & "-" & mclstCPT4Codes.TextMatrix(x, 1, Nothing) & ","
        Next x
        If Len(msCPT4Range) > 0 Then
            If Strings.Right(msCPT4Range, 1) = "," Then
                msCPT4Range = Mid(msCPT4Range, 1, Len(msCPT4Range) - 1)
            End If
        End If
    End Sub

    Private Sub DeleteCPT4Range()
        Dim sFrom As String
        Dim sTo As String
        Dim dData As Integer

        sFrom = Nothing
        sTo = Nothing

        If gcMisc.ShowMessageBox("Are you sure you would like to delete this CPT4 Code range?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "") <> System.Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        sFrom = mclstCPT4Codes.TextMatrix(mclstCPT4Codes.ListIndex, 0, Nothing)
        sTo = mclstCPT4Codes.TextMatrix(mclstCPT4Codes.ListIndex, 1, Nothing)

        ' Removes the selected pair from the text, then repairs the commas. Deleting "300-399"
        ' from "100-199,300-399,500-599" leaves "100-199,,500-599", and the ",," collapses to one
        ' comma. Deleting the first pair leaves a leading comma, which the Else branch strips.
        msCPT4Range = Replace(msCPT4Range, sFrom & "-" & sTo, "")

        dData = InStr(1, msCPT4Range, ",,")

        If dData > 0 Then
            msCPT4Range = Replace(msCPT4Range, ",,", ",")
        Else
            If Strings.Left(msCPT4Range, 1) = "," Then
                msCPT4Range = Mid(msCPT4Range, 2)
            End If
            If Strings.Right(msCPT4Range, 1) = "," Then
                msCPT4Range = Mid(msCPT4Range, 1, Len(msCPT4Range) - 1)
            End If
        End If
        mbDirty = True
        PopulateListBox()
    End Sub

    ''' <summary>
    ''' Assumes a row is selected. Both callers reach here only with a row selected.
    ''' </summary>
    Private Sub OpenChgSeqRange()
        Dim v(,) As String
        Dim dPos As Integer
        Dim Cpt4Form As frmChgSeqOrderDtl
        Dim sFromCode, sThruCode As String
        Dim lIndex As Integer

        Cpt4Form = New frmChgSeqOrderDtl
        sFromCode = Nothing
        sThruCode = Nothing

        sFromCode = mclstCPT4Codes.TextMatrix(mclstCPT4Codes.ListIndex, 0, Nothing)
        sThruCode = mclstCPT4Codes.TextMatrix(mclstCPT4Codes.ListIndex, 1, Nothing)

        With mclstCPT4Codes
            ' The first index 1 holds From codes and index 2 holds To codes, one column per row.
            ' Index 0 and the last column stay empty.
            ReDim v(2, .ListCount)

            For lIndex = 0 To .ListCount - 1
                v(1, lIndex) = .TextMatrix(lIndex, 0, Nothing)
                v(2, lIndex) = .TextMatrix(lIndex, 1, Nothing)
            Next
        End With

        With Cpt4Form
            .FromCode = sFromCode
            .ThruCode = sThruCode
            .Cpt4Ranges = v
            .Go()
            ' 3011 means the detail form accepted the edit.
            If .Status = 3011 Then
                mbDirty = True
                ' Swaps the old pair for the edited one in place. Editing 300-399 to 300-350 turns
                ' "100-199,300-399" into "100-199,300-350".
                msCPT4Range = Replace(msCPT4Range, sFromCode & "-" & sThruCode, .FromCode & "-" & .ThruCode)
                dPos = InStr(1, msCPT4Range, ",,")

                If dPos > 0 Then
                    Replace(msCPT4Range, ",,", ",")
                Else
                    If Strings.Left(msCPT4Range, 1) = "," Then
                        msCPT4Range = Mid(msCPT4Range, 2)
                    End If
                    If Strings.Right(msCPT4Range, 1) = "," Then
                        msCPT4Range = Mid(msCPT4Range, 1, Len(msCPT4Range) - 1)
                    End If
                End If
                PopulateListBox()
            End If
        End With

        Cpt4Form = Nothing
    End Sub

    Private Sub AddChgSeqRange()
        Dim v(,) As String
        Dim Cpt4Form As frmChgSeqOrderDtl
        Dim lIndex As Integer

        Cpt4Form = New frmChgSeqOrderDtl

        With mclstCPT4Codes
            ReDim v(2, .ListCount)

            For lIndex = 0 To .ListCount - 1
                v(1, lIndex) = .TextMatrix(lIndex, 0, Nothing)
                v(2, lIndex) = .TextMatrix(lIndex, 1, Nothing)
            Next
        End With

        With Cpt4Form
            .FromCode = Nothing
            .ThruCode = Nothing
            .Cpt4Ranges = v
            .Go()

            If .Status = 3011 Then
                mbDirty = True
                ' Appends the new pair after a comma. If the text was empty this yields a leading
                ' comma, which PopulateListBox skips.
                msCPT4Range = msCPT4Range & "," & .FromCode & "-" & .ThruCode
                PopulateListBox()
            End If
        End With
        Cpt4Form = Nothing
    End Sub

    Private Sub lstCPT4Codes_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstCPT4Codes.ItemDblClick
        ' Acts only for area type 5 and the left button (1), and only with a row selected, which
        ' OpenChgSeqRange relies on.
        If AreaType <> 5 Then Exit Sub
        If Button <> 1 Then Exit Sub
        If mclstCPT4Codes.ListIndex > -1 Then OpenChgSeqRange()
    End Sub

    Private Sub cmdDrill_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdDrill.ClickEvent
        BuildMenu(cmdDrill)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' With no changes, OK only closes the form, and Status stays 3006.
        If mbDirty Then
            ' New mode inserts one row. Open mode updates or deletes the row found by the starting
            ' text. Only a failed insert keeps the form open.
            If myMode = mmNew Then
                mbSaveFailed = False
                AddCPT4CodeRanges()
                If mbSaveFailed Then Exit Sub
            Else
                ModifyCPT4CodeRanges()
            End If
            msStatus = CStr(3011)
            mbDirty = False
        End If
        Me.Close()
    End Sub

    Private Sub ModifyCPT4CodeRanges()
        Dim oDbTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim lIndex As Integer
        Dim nResult As Short
        Dim v(1) As Object
        Dim sTemp As String

        sTemp = Nothing

        ' Joins the current rows into From-To pairs separated by commas. Rows 100/199 and 300/399
        ' give "100-199,300-399".
        With mclstCPT4Codes
            For lIndex = 0 To .ListCount - 1
                sTemp = sTemp & .TextMatrix(lIndex, 0, Nothing) & "-" & .TextMatrix(lIndex, 1, Nothing) & ","
            Next
        End With

        If Len(sTemp) > 0 Then
            sTemp = Mid(sTemp, 1, Len(sTemp) - 1)
            msCPT4Range = sTemp
        End If

        oDbTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        ' An empty list deletes the stored row for this practice and starting range instead of
        ' writing an empty range.
        If sTemp = vbNullString Then
            With oDbTrans
                .Init()
                .Trans = "delete"
                .Table = "practice_chg_hld_tank_seq"
                .Columns = vbNullString
                ' Single quotes are doubled so the values can sit inside the SQL string literals.
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and cpt4_code_range = '" & Replace(msSaveCPT4Range, "'", "''") & "'"
                .Vars(1) = msCPT4Range
                .Signature = -1
            End With
        Else
            With oDbTrans
                .Init()
                .Trans = "update"
                .Table = "practice_chg_hld_tank_seq"
                .Columns = vbNullString
                .VarColumns = "cpt4_code_range"
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and cpt4_code_range = '" & Replace(msSaveCPT4Range, "'", "''") & "'"
                .Vars(1) = Me.msCPT4Range
                .Signature = -1
            End With
        End If

        nResult = gcMisc.Process(gcOdbc.DBTransSingle(v, oDbTrans, Nothing))
        oDbTrans = Nothing
    End Sub

    Private Sub AddCPT4CodeRanges()
        Dim oDbTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim lIndex As Integer
        Dim nResult As Short
        Dim v(1) As Object
        Dim sTemp As String

        sTemp = Nothing
        On Error GoTo GridHit_Error

        With mclstCPT4Codes
            For lIndex = 0 To .ListCount - 1
                sTemp = sTemp & .TextMatrix(lIndex, 0, Nothing) & "-" & .TextMatrix(lIndex, 1, Nothing) & ","
            Next
        End With
        ' With no rows nothing is inserted and mbSaveFailed stays False, so cmdOK_Click still sets
        ' Status 3011.
        If Len(sTemp) > 0 Then
            sTemp = Mid(sTemp, 1, Len(sTemp) - 1)
            msCPT4Range = sTemp
        Else
            Exit Sub
        End If
        oDbTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With oDbTrans
            .Init()
            .Trans = "insert"
            .Table = "practice_chg_hld_tank_seq"
            .Columns = vbNullString
            ' The new row holds the practice, the joined ranges and the sequence number given
            ' through SequenceNbr.
            .VarColumns = "practice_id, cpt4_code_range, seq_nbr"
            .Vars(1) = gcMisc.PracticeID
            .Vars(2) = msCPT4Range
            .Vars(3) = CStr(miSeq)
            .Signature = -2
        End With

        nResult = gcMisc.Process(gcOdbc.DBTransSingle(v, oDbTrans, Nothing))
        oDbTrans = Nothing

        Exit Sub
' Errors are reported here and flagged in mbSaveFailed, so cmdOK_Click keeps the form open.
GridHit_Error:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "AddCPT4CodeRanges")
        mbSaveFailed = True
    End Sub

    Private Sub lstCPT4Codes_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstCPT4Codes.MouseUp
        ' Right button (2) only. A HitTest result below 0 means the click missed every row, so no
        ' menu appears.
        If Button <> 2 Then Exit Sub
        'find which row was hit
        If lstCPT4Codes.HitTest(CInt(X), CInt(Y)) < 0 Then Exit Sub

        'user clicked a row to edit
        BuildMenu(Nothing)
    End Sub
End Class
