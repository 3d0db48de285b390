' Adds one row of masSQLData to the mclstRelations tree as a child entry under iSaveIndex, unless
' an equivalent entry already sits after that index. A vbLf-joined key string (sBuffer) is built
' from the row and compared with the ItemDataString of the later list rows. If no match is found
' and field 6 is non-blank, a tab-delimited display line is assembled and added. Pictures, colours
' and alignment are then set cell by cell, and sBuffer is stored on the new row so later calls can
' detect it as a duplicate.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Shared.Insurance
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Shared.CMN
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmEncounterPayer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' iRow selects the masSQLData row, read as masSQLData(field, iRow). iSaveIndex is the list row
    ''' handed to AddTreeItem, and only rows after it are searched for duplicates.
    ''' </summary>
    Private Sub AllRelCheck(ByRef iRow As Short, ByRef iSaveIndex As Short)
        Dim lFor As Short
        Dim c As MITAREXListBox
        Dim lLocalRow As Integer
        Dim sBuffer As String
        Dim sFirst As String
        Dim bNodeBuilt As Boolean
        Const COLUMN_BASE As Integer = 0

        ' Any failure jumps to ErrHandler and is reported there. This includes a masSQLData index
        ' out of range, or a ListCount too large for CShort. If the failure comes after
        ' AddTreeItem, a partly decorated row is left in the list.
        On Error GoTo ErrHandler
        '
        sBuffer = RTrim(masSQLData(2, iRow)) & ", " & RTrim(masSQLData(3, iRow)) & " " & RTrim(masSQLData(4, iRow)) & vbLf & RTrim(masSQLData(5, iRow)) & vbLf & RTrim(masSQLData(6, iRow)) & vbLf & RTrim(masSQLData(1, iRow)) & vbLf & RTrim(masSQLData(8, iRow)) & vbLf & RTrim(masSQLData(9, iRow)) & vbLf & RTrim(masSQLData(13, iRow)) & vbLf & RTrim(masSQLData(10, iRow)) & vbLf & RTrim(masSQLData(11, iRow))

        ' Flag subscriber built. We need this because once we determine
        '  that one of the subnodes of the relation exist, we have to
        '  build the subscriber node, otherwise we get an extra level of
        '  relations for those that do have a subnode.
        bNodeBuilt = False
        ' c is only a local alias for the form's list, so every change below lands on
        ' mclstRelations.
        c = mclstRelations
        ' If iSaveIndex is the last row, the range is empty and no duplicate check runs. The loop
        ' does not stop at the first match, but one match is enough to set the flag.
        For lFor = CShort(iSaveIndex + 1) To CShort(c.ListCount - 1)
            ' Only the part of each string that StringParse returns for arguments 1 and 7 is
            ' compared. A row can therefore count as a duplicate even when later vbLf fields of
            ' the key differ.
            If gcMisc.StringParse(sBuffer, vbLf, 1, 7) = gcMisc.StringParse(CStr(c.ItemDataString(lFor, vbNullString)), vbLf, 1, 7) Then
                bNodeBuilt = True
            End If
        Next lFor

        ' When a matching entry already exists, nothing is added and the method only releases c.
        If bNodeBuilt = False Then

            ' The subscriber shows field 7 alone. Any other relation appends field 10 in brackets:
            ' field 7 "A" with field 10 "B" gives "A (B)".
            If Trim(masSQLData(11, iRow)) = "Y" Then 'If this is the subscriber
                sFirst = Trim(masSQLData(7, iRow)) & vbTab & Trim(masSQLData(14, iRow)) & vbTab & Trim(masSQLData(15, iRow)) & vbTab & RTrim(masSQLData(16, iRow))
            Else
                sFirst = Trim(masSQLData(7, iRow)) & " (" & RTrim(masSQLData(10, iRow)) & ")" & vbTab & Trim(masSQLData(14, iRow)) & vbTab & Trim(masSQLData(15, iRow)) & vbTab & RTrim(masSQLData(16, iRow))
            End If

            ' The tab count decides each value's column. Here column 4 gets field 8, and the
            ' trailing tab opens an empty column 5, which later takes only a picture.
            sFirst = sFirst & vbTab & RTrim(masSQLData(8, iRow)) & vbTab

            ' This tab closes the empty column 5, so field 19 lands in column 6.
            sFirst = sFirst & vbTab & RTrim(masSQLData(19, iRow))

            ' The double tab leaves column 7 empty for its icon. Fields 20 to 23 then fill columns
            ' 8 to 11.
            sFirst = sFirst & vbTab & vbTab & RTrim(masSQLData(20, iRow)) & vbTab & RTrim(masSQLData(21, iRow)) & vbTab & RTrim(masSQLData(22, iRow)) & vbTab & RTrim(masSQLData(23, iRow))
            sFirst = sFirst & vbTab & RTrim(masSQLData(24, iRow)) & vbTab & RTrim(masSQLData(25, iRow)) & vbTab & RTrim(masSQLData(26, iRow)) & vbTab & RTrim(masSQLData(27, iRow))
            sFirst = sFirst & vbTab & RTrim(masSQLData(28, iRow)) & vbTab & RTrim(masSQLData(29, iRow)) & vbTab & RTrim(masSQLData(30, iRow))
            ' Fields 31 to 33 fill columns 19 to 21. This tab and the next leave columns 22 and 23
            ' empty.
            sFirst = sFirst & vbTab & RTrim(masSQLData(31, iRow)) & vbTab & RTrim(masSQLData(32, iRow)) & vbTab & RTrim(masSQLData(33, iRow)) & vbTab
            sFirst = sFirst & vbTab

            ' Fields 37 to 40 fill columns 24 to 27.
            sFirst = sFirst & vbTab & RTrim(masSQLData(37, iRow))
            sFirst = sFirst & vbTab & RTrim(masSQLData(38, iRow))
            sFirst = sFirst & vbTab & RTrim(masSQLData(39, iRow)) & vbTab & RTrim(masSQLData(40, iRow))
            ' This tab leaves column 28 empty. Fields 42 to 45 then fill columns 29 to 32.
            sFirst = sFirst & vbTab

            sFirst = sFirst & vbTab & RTrim(masSQLData(42, iRow))
            sFirst = sFirst & vbTab & RTrim(masSQLData(43, iRow))
            sFirst = sFirst & vbTab & RTrim(masSQLData(44, iRow)) & vbTab & RTrim(masSQLData(45, iRow))
            sFirst = sFirst & vbTab

            ' Together with the tab before it, columns 33 to 35 stay empty as picture cells.
            ' Fields 49 and 50 end up in columns 36 and 37. Adding or removing a tab anywhere
            ' shifts every later picture onto a text cell.
            sFirst = sFirst & vbTab & vbTab

            sFirst = sFirst & vbTab & RTrim(masSQLData(49, iRow)) & vbTab & RTrim(masSQLData(50, iRow))

            ' A row whose field 6 is blank is skipped entirely and never added.
            If RTrim(masSQLData(6, iRow)) <> vbNullString Then
                ' Field 9 chooses between the two display variants. The branch without a relation
                ' also centres each flag icon.
                If Trim(masSQLData(9, iRow)) = vbNullString Then  ' If no relation
                    lLocalRow = c.AddTreeItem(sFirst, iSaveIndex, 1)

                    If Trim(masSQLData(11, iRow)) = "Y" Then  'If this is the subscriber
                        ' For the subscriber, the folder picture depends on field 8 through
                        ' MMGetInsuranceFolderPic.
                        c.CellPicture(lLocalRow, COLUMN_BASE + 0, vbNullString) = MMGetInsuranceFolderPic(RTrim(masSQLData(8, iRow)))
                    Else
                        c.CellPicture(lLocalRow, COLUMN_BASE + 0, vbNullString) = pFactory
                    End If

                    ' When field 15 is non-blank, column 2 is drawn blue and underlined. The font
                    ' comes from the current cell font, so its other attributes are kept.
                    If Trim(masSQLData(15, iRow)) <> vbNullString Then
                        c.CellForeColor(lLocalRow, COLUMN_BASE + 2) = Color.Blue
                        c.CellFont(lLocalRow, COLUMN_BASE + 2) = VB6.FontChangeUnderline(c.CellFont(lLocalRow, COLUMN_BASE + 2), True)
                    End If
                    If Trim(masSQLData(18, iRow)) = "Y" Then c.CellPicture(lLocalRow, COLUMN_BASE + 5, vbNullString) = pLeaf : c.CellPictureAlign(lLocalRow, COLUMN_BASE + 5, vbNullString) = PictureHAlignments.Center

                    ' Column 7 shows a flag if any of fields 20–24 or 30 is "Y", or if any of
                    ' fields 25–29 or 31–33 holds text.
                    If Trim(masSQLData(20, iRow)) = "Y" Or Trim(masSQLData(21, iRow)) = "Y" Or Trim(masSQLData(22, iRow)) = "Y" Or Trim(masSQLData(23, iRow)) = "Y" Or Trim(masSQLData(24, iRow)) = "Y" Or Trim(masSQLData(25, iRow)) <> vbNullString Or Trim(masSQLData(26, iRow)) <> vbNullString Or Trim(masSQLData(27, iRow)) <> vbNullString Or Trim(masSQLData(28, iRow)) <> vbNullString Or Trim(masSQLData(29, iRow)) <> vbNullString Or Trim(masSQLData(30, iRow)) = "Y" Or Trim(masSQLData(32, iRow)) <> vbNullString Or Trim(masSQLData(31, iRow)) <> vbNullString Or Trim(masSQLData(33, iRow)) <> vbNullString Then
                        c.CellPicture(lLocalRow, COLUMN_BASE + 7, vbNullString) = pLeaf
                        c.CellPictureAlign(lLocalRow, COLUMN_BASE + 7, vbNullString) = PictureHAlignments.Center
                    End If

                    ' This tests against "N", so a blank field 34 or 35 also shows the icon.
                    If Trim(masSQLData(34, iRow)) <> "N" Or Trim(masSQLData(35, iRow)) <> "N" Then
                        c.CellPicture(lLocalRow, COLUMN_BASE + 22, vbNullString) = pLeaf : c.CellPictureAlign(lLocalRow, COLUMN_BASE + 22, vbNullString) = PictureHAlignments.Center
                    End If

                    ' Both parts are evaluated, because And does not short-circuit. The icon needs
                    ' field 40 non-blank and field 41 exactly "N".
                    If Trim(masSQLData(40, iRow)) <> vbNullString And Trim(masSQLData(41, iRow)) = "N" Then
                        c.CellPicture(lLocalRow, COLUMN_BASE + 28, vbNullString) = pLeaf : c.CellPictureAlign(lLocalRow, COLUMN_BASE + 28, vbNullString) = PictureHAlignments.Center
                    End If

                    If Trim(masSQLData(45, iRow)) <> vbNullString And Trim(masSQLData(46, iRow)) = "Y" Then
                        c.CellPicture(lLocalRow, COLUMN_BASE + 33, vbNullString) = pLeaf : c.CellPictureAlign(lLocalRow, COLUMN_BASE + 33, vbNullString) = PictureHAlignments.Center
                    End If

                    If Trim(masSQLData(47, iRow)) <> vbNullString Then
                        c.CellPicture(lLocalRow, COLUMN_BASE + 35, vbNullString) = pLeaf
                        c.CellPictureAlign(lLocalRow, COLUMN_BASE + 35, vbNullString) = PictureHAlignments.Center
                    End If
                    ' Storing the key here lets the duplicate scan above find this entry on later
                    ' calls.
                    c.ItemDataString(lLocalRow, vbNullString) = sBuffer
                Else
                    If Trim(masSQLData(11, iRow)) = "Y" Then 'If this is the subscriber
                        lLocalRow = c.AddTreeItem(sFirst, iSaveIndex, 1)
                        ' In this branch the subscriber always gets the fixed pFolder picture,
                        ' whatever field 8 holds.
                        c.CellPicture(lLocalRow, COLUMN_BASE + 0, vbNullString) = pFolder
                    Else
                        lLocalRow = c.AddTreeItem(sFirst, iSaveIndex, 1)
                        c.CellPicture(lLocalRow, COLUMN_BASE + 0, vbNullString) = pFactory
                    End If

                    If Trim(masSQLData(15, iRow)) <> vbNullString Then
                        c.CellForeColor(lLocalRow, COLUMN_BASE + 2) = Color.Blue
                        c.CellFont(lLocalRow, COLUMN_BASE + 2) = VB6.FontChangeUnderline(c.CellFont(lLocalRow, COLUMN_BASE + 2), True)
                    End If

                    ' The flags below repeat the tests of the first branch on the same columns,
                    ' without centring.
                    If Trim(masSQLData(18, iRow)) = "Y" Then c.CellPicture(lLocalRow, COLUMN_BASE + 5, vbNullString) = pLeaf

                    If Trim(masSQLData(20, iRow)) = "Y" Or Trim(masSQLData(21, iRow)) = "Y" Or Trim(masSQLData(22, iRow)) = "Y" Or Trim(masSQLData(23, iRow)) = "Y" Or Trim(masSQLData(24, iRow)) = "Y" Or Trim(masSQLData(25, iRow)) <> vbNullString Or Trim(masSQLData(26, iRow)) <> vbNullString Or Trim(masSQLData(27, iRow)) <> vbNullString Or Trim(masSQLData(28, iRow)) <> vbNullString Or Trim(masSQLData(29, iRow)) <> vbNullString Or Trim(masSQLData(30, iRow)) = "Y" Or Trim(masSQLData(32, iRow)) <> vbNullString Or Trim(masSQLData(31, iRow)) <> vbNullString Or Trim(masSQLData(33, iRow)) <> vbNullString Then
                        c.CellPicture(lLocalRow, COLUMN_BASE + 7, vbNullString) = pLeaf
                    End If

                    If Trim(masSQLData(34, iRow)) <> "N" Or Trim(masSQLData(35, iRow)) <> "N" Then
                        c.CellPicture(lLocalRow, COLUMN_BASE + 22, vbNullString) = pLeaf
                    End If

                    If Trim(masSQLData(40, iRow)) <> vbNullString And Trim(masSQLData(41, iRow)) = "N" Then
                        c.CellPicture(lLocalRow, COLUMN_BASE + 28, vbNullString) = pLeaf
                    End If
                    If Trim(masSQLData(45, iRow)) <> vbNullString And Trim(masSQLData(46, iRow)) = "Y" Then
                        c.CellPicture(lLocalRow, COLUMN_BASE + 33, vbNullString) = pLeaf
                    End If
                    ' Here the column 35 icon depends on field 48. The first branch tests field 47
                    ' for the same column.
                    If Trim(masSQLData(48, iRow)) <> vbNullString Then c.CellPicture(lLocalRow, COLUMN_BASE + 35, vbNullString) = pLeaf
                    c.ItemDataString(lLocalRow, vbNullString) = sBuffer
                End If
            End If
        End If
        ' This only clears the local alias. The error path skips it and leaves the alias to go out
        ' of scope.
        c = Nothing
        '
        Exit Sub
        '
ErrHandler:
        ' The error is reported under the form's type name and this method's name, and the sub
        ' then ends without re-raising.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "AllRelCheck")
    End Sub
End Class
