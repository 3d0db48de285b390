' Manages the RHIO grid on the enterprise preferences form. ShowPrefRHIOListCheckMark turns the
' "Y" text flags in data columns 3 through 8 of each row into check pictures in display columns 9
' through 14, and the double-click handler lets the user move or toggle those pictures afterwards.
' Both work on mclstMultipleRHIOs with the pCheck image. Both treat a row whose column 2 holds
' 4100 as the one that must carry the Preferred MPI System mark. User edits set mbDirty, and the
' checkbox handler skips this while mbLoading is true.
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Shared
Imports GalraNo.Shared.Messaging
Imports GalraNo.Shared.MedNecAPI
Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared.MM
Imports GalraNo.Shared.MemClean
Imports Microsoft.VisualBasic.Compatibility
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports IDB = GalraNo.Epm.Data

Partial Friend Class frmEnterprisePrefs
#Region "Class Variables..."
  Inherits GalraNo.Epm.Base.NGEPMBaseForm

  ''' <summary>
  ''' Set by user edits in the grid or checkbox so the form knows there are unsaved changes.
  ''' </summary>
  Private mbDirty As Boolean
  ''' <summary>
  ''' While true, checkbox change events are taken as load-time updates and do not mark the form
  ''' dirty.
  ''' </summary>
  Private mbLoading As Boolean
  ''' <summary>
  ''' Receives the column 2 text of the row marked as preferred in column 10; when several rows
  ''' qualify, the last one scanned wins.
  ''' </summary>
  Private mgExternal_id As String
  Private mclstMultipleRHIOs As GalraNo.Epm.Components.ListBox.MITAREXListBox
  ''' <summary>
  ''' Picture placed in grid cells to show a checked flag; a cleared cell holds Nothing instead.
  ''' </summary>
  Dim pCheck As System.Drawing.Image
  'lstRHIOs

  Private Sub lstRHIOs_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstRHIOs.ItemDblClick
    Dim lTotal As Integer
    Dim lRow As Integer
    Dim bFound As Boolean
    ' Any runtime error here goes to the handler at the end. For example, CInt on non-numeric
    ' column 2 text raises an error that the handler reports.
    On Error GoTo FormLoad_Error
    ' The form is marked dirty on every double-click, even one that is then rejected or ignored.
    mbDirty = True
    ' Only area type 5 with button 1 is acted on; every other double-click falls through to Exit
    ' Sub.
    If AreaType = 5 And Button = 1 Then
      bFound = False

      ' Scans all rows for a 4100 entry, because its presence locks the Preferred MPI System
      ' column.
      With mclstMultipleRHIOs
        lTotal = .ListCount
        If lTotal = 0 Then Exit Sub
        For lRow = 0 To lTotal - 1
          If CInt(mclstMultipleRHIOs.CellText(lRow, 2).ToString) = 4100 Then 'Siemens Syngo Via is found in Listbox
            bFound = True
          End If
        Next lRow
      End With
      ' With a 4100 row present, no row may take the column 10 mark by double-click, so the user
      ' must remove that row first.
      If (bFound = True And ColNum = 10) Then
        gcMisc.ShowMessageBox("Siemens must be the Preferred MPI System if appearing in list. To select another Preferred MPI System remove Siemens from the list first.", MsgBoxStyle.Exclamation, "")
        Exit Sub
      End If
      ' Columns 10/11 and 12/13 are each an exclusive pair within a row: marking one clears its
      ' partner. For example, double-clicking column 12 clears column 13 and checks 12. These
      ' cases always set the mark rather than toggle it.
      Select Case ColNum
        Case 10 'Preferred MPI System
          With mclstMultipleRHIOs
            .BulkUpdate = True
            .CellPicture(.ListIndex, ColNum + 1) = Nothing
            .CellPicture(.ListIndex, ColNum) = Me.pCheck
            .CellPictureAlign(.ListIndex, ColNum) = CType(2, ListBox.PictureHAlignments)
            .BulkUpdate = False
          End With
          Exit Sub

        ' Additional MPI System is the partner of column 10, so setting it clears the Preferred
        ' mark in the same row.
        Case 11
          With mclstMultipleRHIOs
            .BulkUpdate = True
            .CellPicture(.ListIndex, ColNum - 1) = Nothing
            .CellPicture(.ListIndex, ColNum) = Me.pCheck
            .CellPictureAlign(.ListIndex, ColNum) = CType(2, ListBox.PictureHAlignments)
            .BulkUpdate = False
          End With
          Exit Sub
        Case 12 'Include in eLearning
          With mclstMultipleRHIOs
            .BulkUpdate = True
            .CellPicture(.ListIndex, ColNum + 1) = Nothing
            .CellPicture(.ListIndex, ColNum) = Me.pCheck
            .CellPictureAlign(.ListIndex, ColNum) = CType(2, ListBox.PictureHAlignments)
            .BulkUpdate = False
          End With
          Exit Sub
        Case 13 'Include in Statement
          With mclstMultipleRHIOs
            .BulkUpdate = True
            .CellPicture(.ListIndex, ColNum - 1) = Nothing
            .CellPicture(.ListIndex, ColNum) = Me.pCheck
            .CellPictureAlign(.ListIndex, ColNum) = CType(2, ListBox.PictureHAlignments)
            .BulkUpdate = False
          End With
          Exit Sub
      End Select


      Select Case ColNum
        ' Every row's column 9 picture is cleared first, so afterwards at most the clicked row
        ' carries the mark in this column.
        Case 9
          With mclstMultipleRHIOs
            lTotal = .ListCount
            If lTotal = 0 Then Exit Sub
            .BulkUpdate = True
            For lRow = 0 To lTotal - 1
              .CellPicture(lRow, ColNum) = Nothing
            Next lRow
            .BulkUpdate = False
            If TypeOf (.CellPicture(.ListIndex, ColNum)) Is ListBox.MITAREXListBox.MITAREXNullImage Then
              .CellPicture(.ListIndex, ColNum) = Me.pCheck
              .CellPictureAlign(.ListIndex, ColNum) = CType(2, ListBox.PictureHAlignments)
            Else
              .CellPicture(.ListIndex, ColNum) = Nothing
            End If
          End With

        Case 14
          If ColNum = 11 Then
            If CInt(mclstMultipleRHIOs.CellText(mclstMultipleRHIOs.ListIndex, 2).ToString) = 4100 Then
              gcMisc.ShowMessageBox("Siemens cannot be an Additional MPI System. If Siemens is selected, it must be the Preferred MPI System.", MsgBoxStyle.Exclamation, "")
              Exit Sub
            End If
          End If
          ' Column 14 toggles: an empty (MITAREXNullImage) cell becomes checked, and a checked
          ' cell is cleared.
          With mclstMultipleRHIOs
            .BulkUpdate = True
            If TypeOf (.CellPicture(.ListIndex, ColNum)) Is ListBox.MITAREXListBox.MITAREXNullImage Then
              .CellPicture(.ListIndex, ColNum) = Me.pCheck
              .CellPictureAlign(.ListIndex, ColNum) = CType(2, ListBox.PictureHAlignments)
            Else
              .CellPicture(.ListIndex, ColNum) = Nothing
            End If
            .BulkUpdate = False
          End With

      End Select
    End If
    Exit Sub
FormLoad_Error:
    gcMisc.MMErrorMsg(Err(), TypeName(Me), "lstRHIOs_ItemClick")
  End Sub

#End Region

  ''' <summary>
  ''' Rebuilds every check picture from the row text flags. It returns at once on an empty list,
  ''' leaving mgExternal_id unchanged, and it has no error handler, so a CInt failure on column 2
  ''' reaches the caller.
  ''' </summary>
  Private Sub ShowPrefRHIOListCheckMark()
    Dim lTotal As Integer
    Dim lRow As Integer
    Dim bFound As Boolean
    With mclstMultipleRHIOs
      lTotal = .ListCount
      If lTotal = 0 Then Exit Sub
      bFound = False
      For lRow = 0 To lTotal - 1
        If CInt(mclstMultipleRHIOs.CellText(lRow, 2).ToString) = 4100 Then 'Siemens Syngo Via is found in Listbox
          bFound = True
        End If
      Next lRow
    End With

    ' Column 9 shows the flag stored in column 3; the comparison is case-insensitive, so "y"
    ' counts.
    With mclstMultipleRHIOs
      'Preferred
      lTotal = .ListCount
      If lTotal = 0 Then Exit Sub
      .BulkUpdate = True
      For lRow = 0 To lTotal - 1
        .CellPicture(lRow, 4) = Nothing
      Next lRow
      .BulkUpdate = False
      For lRow = 0 To .ListCount - 1
        If .CellText(lRow, 3).ToString.ToUpper = "Y" Then
          .CellPicture(lRow, 9) = Me.pCheck
          .CellPictureAlign(lRow, 9) = CType(2, ListBox.PictureHAlignments)
        Else
          .CellPicture(lRow, 9) = Nothing
        End If
      Next
    End With

    With mclstMultipleRHIOs
      lTotal = .ListCount
      If lTotal = 0 Then Exit Sub
      .BulkUpdate = True
      ' When a 4100 row exists, it takes the column 10 mark and column 4 is ignored for every row.
      ' Otherwise each row whose column 4 is "Y" is marked and its column 2 text goes into
      ' mgExternal_id.
      If bFound = True Then
        For lRow = 0 To .ListCount - 1
          If CInt(mclstMultipleRHIOs.CellText(lRow, 2).ToString) = 4100 Then 'Siemens Syngo Via is found in Listbox
            .CellPicture(lRow, 10) = Me.pCheck
            .CellPictureAlign(lRow, 10) = CType(2, ListBox.PictureHAlignments)
            mgExternal_id = .CellText(lRow, 2).ToString
          Else
            .CellPicture(lRow, 10) = Nothing
          End If
        Next
      Else

        For lRow = 0 To .ListCount - 1
          If .CellText(lRow, 4).ToString.ToUpper = "Y" Then
            .CellPicture(lRow, 10) = Me.pCheck
            .CellPictureAlign(lRow, 10) = CType(2, ListBox.PictureHAlignments)
            mgExternal_id = .CellText(lRow, 2).ToString
          Else
            .CellPicture(lRow, 10) = Nothing
          End If
        Next
      End If
      .BulkUpdate = False
    End With
    
    ' Column 11 mirrors column 5, column 12 mirrors column 6, column 13 mirrors column 7 and
    ' column 14 mirrors column 8, each rebuilt by clearing the display column and then re-checking
    ' the "Y" rows.
    With mclstMultipleRHIOs
      'Additional MPI System
      lTotal = .ListCount
      If lTotal = 0 Then Exit Sub
      .BulkUpdate = True
      For lRow = 0 To lTotal - 1
        .CellPicture(lRow, 11) = Nothing
      Next lRow
      .BulkUpdate = False
      For lRow = 0 To .ListCount - 1
        If .CellText(lRow, 5).ToString.ToUpper = "Y" Then
          .CellPicture(lRow, 11) = Me.pCheck
          .CellPictureAlign(lRow, 11) = CType(2, ListBox.PictureHAlignments)
        Else
          .CellPicture(lRow, 11) = Nothing
        End If
      Next
    End With

    With mclstMultipleRHIOs
      'eLearning Link
      lTotal = .ListCount
      If lTotal = 0 Then Exit Sub
      .BulkUpdate = True
      For lRow = 0 To lTotal - 1
        .CellPicture(lRow, 12) = Nothing
      Next lRow
      .BulkUpdate = False
      For lRow = 0 To .ListCount - 1
        If .CellText(lRow, 6).ToString.ToUpper = "Y" Then
          .CellPicture(lRow, 12) = Me.pCheck
          .CellPictureAlign(lRow, 12) = CType(2, ListBox.PictureHAlignments)
        Else
          .CellPicture(lRow, 12) = Nothing
        End If
      Next
    End With

    With mclstMultipleRHIOs
      'Statement
      lTotal = .ListCount
      If lTotal = 0 Then Exit Sub
      .BulkUpdate = True
      For lRow = 0 To lTotal - 1
        .CellPicture(lRow, 13) = Nothing
      Next lRow
      .BulkUpdate = False
      For lRow = 0 To .ListCount - 1
        If .CellText(lRow, 7).ToString.ToUpper = "Y" Then
          .CellPicture(lRow, 13) = Me.pCheck
          .CellPictureAlign(lRow, 13) = CType(2, ListBox.PictureHAlignments)
        Else
          .CellPicture(lRow, 13) = Nothing
        End If
      Next
    End With

    With mclstMultipleRHIOs
      'Immunization
      lTotal = .ListCount
      If lTotal = 0 Then Exit Sub
      .BulkUpdate = True
      For lRow = 0 To lTotal - 1
        .CellPicture(lRow, 14) = Nothing
      Next lRow
      .BulkUpdate = False
      For lRow = 0 To .ListCount - 1
        If .CellText(lRow, 8).ToString.ToUpper = "Y" Then
          .CellPicture(lRow, 14) = Me.pCheck
          .CellPictureAlign(lRow, 14) = CType(2, ListBox.PictureHAlignments)
        Else
          .CellPicture(lRow, 14) = Nothing
        End If
      Next
    End With
  End Sub

  ''' <summary>
  ''' Numbers the data steps from 1 to 6. The e-prefixed names reuse those values, so eGetPrefs and
  ''' mmSQLLoad are both 1 and land in the same branch of any Select Case on this enum.
  ''' </summary>
  Private Enum SQLCalls
    mmSQLLoad = 1
    mmSQLGetData
    mmSQLUpdate
    mmSQLUpdateICSStorageLocation
    mmSQLSaveClientDefinedInfo
    mmSQLLoadRHIOs
    ' The names the SQL steps of frmEnterprisePrefs.4.vb are written under.
    eExecute = mmSQLUpdateICSStorageLocation
    eGetPrefs = mmSQLLoad
    eGetPrefsII = mmSQLGetData
    eGetRHIOList = mmSQLLoadRHIOs
    eUpdatePrefs = mmSQLUpdate
  End Enum

  Private Sub chkBirthMothersFullName_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBirthMothersFullName.CheckStateChanged
    ' Check-state changes raised while preferences are being loaded must not count as user edits.
    If mbLoading Then Exit Sub
    mbDirty = True
  End Sub
End Class
