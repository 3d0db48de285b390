' Keeps the multi-view groups and default resources behind the appointment preferences form in
' step with the database. Multi-view groups are created, renamed and deleted through cboMultiview,
' with cboDefMultiview, the as_prefs default column and msCurrMultiGroup updated to match. The
' default-resources grid lists resources first and classifications after, with a type code of R or
' C in column 3. It is loaded from user_resource_defaults, checked by ValidateData and written
' back by deleting and reinserting the user's rows. When mbDefaultUserPrefMode is set, every query
' uses -97 as the user id instead of the current user, together with practice_id and msKeyID.
Partial Friend Class frmApptPref
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

  'Data for most recent view
  'Form wide variables

  'PRIVATE COLLECTIONS
  Private Sub MMCreateMultiGroup(ByRef sName As String)

    ' Names are compared case-insensitively against column 1 of each combo entry, so "Front" and
    ' "FRONT" count as the same group.
    Dim iLoop As Short
    Dim sCurrentItem As String

    'Check if this people group exists
    With cboMultiview
      For iLoop = 0 To .ListCount - 1
        If UCase(sName) = UCase(modPass.gcMisc.MMGetCurrentComboValue(cboMultiview, 1, iLoop)) Then
          Call modPass.gcMisc.ShowMessageBox("You already have a multi-view group named " & sName & " in this practice.", MsgBoxStyle.Information, "")
          Exit Sub
        End If
      Next iLoop

      ' Update multi-groups to old one
      Call MMUpdateMultiGroups(msCurrMultiGroup)
      'Update current to new one
      msCurrMultiGroup = sName
      .ListItems.Add(-1, vbNullString, sName, vbNullString, Nothing, 0, False, True, sName, Nothing)
      Call modPass.gcMisc.ComboFindString(cboMultiview, sName, Nothing)
    End With

    'Add new item to the default resources combo and select it if you can
    With cboDefMultiview
      ' The default combo's current text is kept because adding an entry can move items, so the
      ' old selection is found again by name rather than by index.
      sCurrentItem = .Text

      'Add new name alphabetically to the combo
      .ListItems.Add(-1, vbNullString, sName, vbNullString, Nothing, 0, False, True, sName, Nothing)

      'Select default - we don't know that we can so we shold check for the one that was selected
      For iLoop = 0 To .ListCount - 1
        If UCase(sCurrentItem) = UCase(modPass.gcMisc.MMGetCurrentComboValue(cboDefMultiview, 1, iLoop)) Then
          .ListIndex = iLoop
          Exit For
        End If
      Next iLoop
    End With

    'New group so no resource will be checked, so clear them all out
    mclstResource.CheckAll(False)

  End Sub

  Private Sub MMRenameMultiGroup(ByRef sNewID As String)

    Dim oTransTS() As Odbc.MITAREXTransTSType
    Dim iLoop As Short
    Dim iReason As Short
    Dim sCurrentItem As String

    'Check if this multi-view group exists
    sCurrentItem = cboMultiview.Text
    ' Renaming to the current name, ignoring case and surrounding spaces on the new name, does
    ' nothing.
    If UCase(Trim(sNewID)) = UCase(sCurrentItem) Then
      Exit Sub
    Else
      With cboMultiview
        For iLoop = 0 To .ListCount - 1
          If UCase(sNewID) = UCase(modPass.gcMisc.MMGetCurrentComboValue(cboMultiview, 1, iLoop)) Then
            Call modPass.gcMisc.ShowMessageBox("You already have a multi-view group named " & sNewID & " in this practice.", MsgBoxStyle.Information, "")
            Exit Sub
          End If
        Next iLoop
      End With

      ' Only slot 1 is filled; slot 0 of the transaction array is left unused.
      ReDim oTransTS(1)
      oTransTS(1) = New Odbc.MITAREXTransTSType
      ' Moves every resource row of the old group to the new name for this practice, user and
      ' preference key.
      oTransTS(1).Sql = "update sched_user_resources set" & " multiview_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(sNewID) & "'" & " where practice_id = '" & modPass.gcMisc.PracticeID & "'" & " and user_id = '" & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & "'" & " and multiview_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(sCurrentItem) & "'" & " and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
      iReason = modPass.gcMisc.Process(modPass.gcOdbc.DBExecManyTS(oTransTS, False, False))
      ' A duplicate-key result stops the rename before any combo changes, so the lists still show
      ' the old name.
      If iReason = modPass.gcOdbc.mmErrorDupeKey Then
        modPass.gcMisc.ShowMessageBox("This would create duplicate records." & vbNewLine & "Multi-View group was not renamed.", MsgBoxStyle.Exclamation, "")
      Else

        ' mbLoading stays True while the entry's text and tag are rewritten and the combo is
        ' refilled and reselected by the new name.
        mbLoading = True

        cboMultiview.ListItems.Item(cboMultiview.ListIndex).Text = CStr(sNewID)
        cboMultiview.ListItems.Item(cboMultiview.ListIndex).TagVariant = sNewID
        cboMultiview.Refill()
        cboMultiview.ListIndex = -1
        Call modPass.gcMisc.ComboFindString(cboMultiview, CStr(sNewID), Nothing)
        mbLoading = False

        ' If the renamed group is also in the default combo, that entry is renamed and reselected;
        ' a single remaining entry is then always selected.
        With cboDefMultiview
          For iLoop = 0 To .ListCount - 1
            If UCase(modPass.gcMisc.MMGetCurrentComboValue(cboDefMultiview, 1, iLoop)) _
              = UCase(sCurrentItem) Then
              .ListItems.Item(iLoop).Text = CStr(sNewID)
              .ListItems.Item(iLoop).TagVariant = sNewID
              .Refill()
              .ListIndex = -1
              Call modPass.gcMisc.ComboFindString(cboDefMultiview, CStr(sNewID), Nothing)
              Exit For
            End If
          Next iLoop
          If .ListCount = 1 Then .ListIndex = 0
        End With

        ' The default multi-view in as_prefs is written from cboDefMultiview, so it picks up the
        ' renamed entry selected above.
        With mcTrans
          .Init()
          .Trans = "update"
          .Table = "as_prefs"
          .Columns = "as_def_multiview_id"
          .Where = "where practice_id = '" & modPass.gcMisc.PracticeID & "'" & " and user_id = " & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & " and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
          moTrans(1) = cboDefMultiview
          .Signature = Odbc.SignatureFormat.FULL_FORMAT
        End With
        iReason = modPass.gcMisc.Process(modPass.gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
        msCurrMultiGroup = CStr(sNewID)
        ' Saved under the new name once msCurrMultiGroup has been updated.
        Call MMUpdateMultiGroups(msCurrMultiGroup)
      End If
    End If

    Erase oTransTS

  End Sub

  Private Sub MMDeleteMultiGroup()

    Dim oTransTS() As Odbc.MITAREXTransTSType
    Dim iFunctResult As Short
    Dim sCurrGroup As String

    sCurrGroup = cboMultiview.Text

    ' DefaultButton2 makes Cancel the default button, so pressing Enter does not delete.
    iFunctResult = modPass.gcMisc.ShowMessageBox("Confirm delete of " & sCurrGroup & "?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2, "")

    If iFunctResult = MsgBoxResult.Ok Then
      ReDim oTransTS(1)
      oTransTS(1) = New Odbc.MITAREXTransTSType
      ' Removes all resource rows stored for this group under the current practice, user and
      ' preference key.
      oTransTS(1).Sql = "delete from sched_user_resources where practice_id = '" & modPass.gcMisc.PracticeID & "' and user_id = '" & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & "' and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'" & " and multiview_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(sCurrGroup) & "'"

      iFunctResult = modPass.gcMisc.Process(modPass.gcOdbc.DBExecManyTS(oTransTS, False, False))

      'This will redirect saving to the default group
      mbLoading = True
      'Now we have to reload the combo
      Call MMLoadComboMultiviews()

      ' After the reload the first group becomes current and its resources are loaded while
      ' mbLoading is set.
      cboMultiview.ListIndex = 0
      msCurrMultiGroup = cboMultiview.Text

      MMLoadResources(msCurrMultiGroup)
      mbLoading = False

      ' The as_prefs default is rewritten from whatever cboDefMultiview holds after the reload.
      With mcTrans
        .Init()
        .Trans = "update"
        .Table = "as_prefs"
        .Columns = "as_def_multiview_id"
        .Where = "where practice_id = '" & modPass.gcMisc.PracticeID & "'" & " and user_id = " & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & " and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
        moTrans(1) = cboDefMultiview
        .Signature = Odbc.SignatureFormat.FULL_FORMAT
      End With
      iFunctResult = modPass.gcMisc.Process(modPass.gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
    End If

    Erase oTransTS

  End Sub

  ''' <summary>
  ''' Returns False on the first rule that fails. Mixing checked resources and classes fails, as
  ''' does checking more than one class. Then required fields are checked through ValidateForm using
  ''' 1-based control and label arrays. For example, checking rows of type R and C fails, and
  ''' checking two C rows gives iClassCount 2 and fails. bFlag is passed through to ValidateForm
  ''' and, outside default mode, also moves to tab 1 on failure.
  ''' </summary>
  Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
    Dim bClassification, bResource As Boolean
    Dim vNoBlank() As Object
    Dim vObjArray() As Object
    Dim iClassCount As Short
    Dim iLoop As Short

    vNoBlank = Nothing
    vObjArray = Nothing
    iClassCount = 0

    ' Column 3 holds the row type set by MMLoadUserResourceDefaults: R for a resource, C for a
    ' classification.
    With mclstDefaultResources
      For iLoop = 0 To .ListCount - 1
        If .Checked(iLoop) Then
          If ((.TextMatrix(iLoop, 3, Nothing) = "R")) Then
            bResource = True
          End If
          If ((.TextMatrix(iLoop, 3, Nothing) = "C")) Then
            bClassification = True
            iClassCount = iClassCount + 1
          End If
        End If
      Next iLoop
    End With

    If (bResource = True) And (bClassification = True) Then
      Call modPass.gcMisc.ShowMessageBox("Can not select default resource(s) and classes.  Please select one or the other.", vbOKOnly, "Appointment Preferences Error")
      ValidateData = False
    ElseIf iClassCount > 1 Then
      Call modPass.gcMisc.ShowMessageBox("Can not select more than one default class.  Please select only one.", vbOKOnly, "Appointment Preferences Error")
      ValidateData = False
    ElseIf mbDefaultUserPrefMode Then
      ' In default-preference mode the preference name is always required, and the default
      ' multi-view is required too when multi-view is on.
      ReDim vNoBlank(1)
      ReDim vObjArray(1)
      vNoBlank(1) = txtUserPrefName
      vObjArray(1) = lblUserPrefName
      If mbMultiView Then
        ReDim Preserve vNoBlank(2)
        ReDim Preserve vObjArray(2)
        vNoBlank(2) = cboDefMultiview
        vObjArray(2) = lblDefMultiview
      End If
      ' The extra parentheses pass the array references by value, so ValidateForm cannot replace
      ' these local variables.
      ValidateData = modPass.gcMisc.ValidateForm((vNoBlank), (vObjArray), bFlag)
    Else
      If mbMultiView Then
        ReDim vNoBlank(1)
        ReDim vObjArray(1)
        vNoBlank(1) = cboDefMultiview
        vObjArray(1) = lblDefMultiview
        ValidateData = modPass.gcMisc.ValidateForm((vNoBlank), (vObjArray), bFlag)
      Else
        ValidateData = True
      End If
      If bFlag And Not ValidateData Then
        tabPrefs.CurrTab = 1
      End If
    End If

    If Not vNoBlank Is Nothing And Not vObjArray Is Nothing Then
      Array.Clear(vNoBlank, 0, vNoBlank.Length)
      Array.Clear(vObjArray, 0, vObjArray.Length)
    End If
    bResource = False
    bClassification = False
  End Function

  ''' <summary>
  ''' True when any of the three dirty flags is set.
  ''' </summary>
  Public Function CCOWDirtyFlag() As Boolean
    If mbDirty Or mbGroupsDirty Or mbDailyDirty Then
      Return True
    Else
      Return False
    End If

  End Function

  ''' <summary>
  ''' Returns the form caption and, when the CCOW helper exists, blocks user context changes.
  ''' </summary>
  Public Function CCOWDefinedMessage() As String
    Dim sData As String
    sData = Me.Text
    If Not gcCCOWMisc Is Nothing Then
      gcCCOWMisc.PreventUserContextChange = True
    End If
    Return sData
  End Function

  Private Sub MMLoadUserResourceDefaults()

    Dim iFunctResult, iClassCnt As Short
    Dim iRow, iClassCount As Short

    With mclstDefaultResources
      .Clear()
    End With

    ' Note: We are actually setting the column SOURCE_TYPE in the table USER_RESOURCE_DEFAULTS

    mcTrans.Init()

    With mcTrans
      .Trans = "select"
      .Table = "resources r"
      ' Resource rows get the id in column 0, empty columns 1 and 2, type R in column 3 and the
      ' description in column 4, the same layout used for class rows below.
      .Columns = "r.resource_id, '', '', 'R', r.description"
      .Where = "where r.practice_id = '" & modPass.gcMisc.PracticeID & "' and isnull(r.delete_ind,'') <> 'Y'"
      .OrderBy = "order by description"
    End With

    ' DBTransMulti fills the list directly, so resources always come before the classifications
    ' added next.
    iFunctResult = modPass.gcMisc.Process(modPass.gcOdbc.DBTransMulti(mclstDefaultResources, mcTrans, miNumCols, mlNumRows))

    'Now get classes
    mcTrans.Init()
    With mcTrans
      .Trans = "select"
      .Columns = "cl.class_id,  cl.description"
      .Table = "classifications cl "
      .Where = "where cl.practice_id = '" & modPass.gcMisc.PracticeID & "' "
      .OrderBy = "order by cl.description "
    End With

    iFunctResult = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

    ' masSQLData is read as (column, row) with both starting at 1.
    For iRow = 1 To mlNumRows Step 1
      mclstDefaultResources.AddItem(Trim(CStr(masSQLData(1, iRow))) & vbTab & "" & vbTab & "" & vbTab & "C" & vbTab & Trim(CStr(masSQLData(2, iRow))), -333)
      mclstDefaultResources.SetRowFontBold(mclstDefaultResources.ListCount - 1, True)
    Next iRow

    'Next, pick up the resource defaults from the database table if available
    mcTrans.Init()

    With mcTrans
      .Trans = "select"
      .Table = "user_resource_defaults urd, resources r"
      .Columns = "urd.source_id "
      .Where = "where r.practice_id = '" & modPass.gcMisc.PracticeID & "' " & _
          "and urd.practice_id = r.practice_id " & _
          "and r.resource_id = urd.source_id " & _
          "and urd.user_id = " & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & _
              "and r.delete_ind = 'N' and urd.source_type = 'R' and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
    End With

    ' The user's saved resource defaults; the id from column 1 of each result row is matched to a
    ' list row.
    iFunctResult = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

    With mclstDefaultResources
      iClassCount = .ListCount
      For iRow = 1 To mlNumRows
        Dim sResourceID As String
        sResourceID = Trim(masSQLData(1, iRow))
        ' Only the type R query feeds this loop, and resources come before classes in the list. A
        ' class sharing the id of a listed resource is therefore never checked by this match; the
        ' first matching row is.
        For iClassCnt = 0 To iClassCount - 1
          If .TextMatrix(iClassCnt, 0, Nothing) = sResourceID Then
            .Checked(iClassCnt) = True
            Exit For
          End If
        Next iClassCnt
      Next iRow
    End With

    'Second get the defaults that are classifications.
    mcTrans.Init()

    With mcTrans
      .Trans = "select"
      .Table = "user_resource_defaults urd, classifications c"
      .Columns = "urd.source_id "
      .Where = "where c.practice_id = '" & modPass.gcMisc.PracticeID & "' " & _
          "and urd.practice_id = c.practice_id " & _
          "and c.class_id = urd.source_id " & _
          "and urd.user_id = " & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & _
              "and urd.source_type = 'C' and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
    End With

    iFunctResult = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

    With mclstDefaultResources
      iClassCount = .ListCount
      For iRow = 1 To mlNumRows
        Dim sResourceID As String
        sResourceID = Trim(masSQLData(1, iRow))
        For iClassCnt = 0 To iClassCount - 1
          ' The type test keeps a class id from checking a resource row that has the same id.
          If .TextMatrix(iClassCnt, 0, Nothing) = sResourceID AndAlso .TextMatrix(iClassCnt, 3, Nothing) = "C" Then
            .Checked(iClassCnt) = True
            Exit For
          End If
        Next iClassCnt
      Next iRow
      ' The first row is selected once loading is done.
      .ListIndex = 0
      .Selected(.ListIndex) = True
    End With
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

  End Sub

  ''' <summary>
  ''' Replaces the user's saved default resources with the rows checked in mclstDefaultResources,
  ''' storing each row's column 3 type as source_type so the loader can read it back.
  ''' </summary>
  Private Sub MMUpdateDefaultResources()

    Dim iLoop, iTotalRecords, iLoop2, iFunctResult As Short
    Dim oTransTS() As Odbc.MITAREXTransTSType
    Dim sSQL As String

    With mclstDefaultResources

      iTotalRecords = .ListCount
      ' With an empty list nothing is deleted or written.
      If iTotalRecords < 1 Then Exit Sub

      ' Slots run 1 to ListCount + 1: slot 1 holds the delete and each checked row takes the next
      ' slot. For example, 5 rows with 2 checked fill slots 1 to 3 and leave 4 to 6 without SQL.
      ReDim oTransTS(iTotalRecords + 1)

      For iLoop = 1 To UBound(oTransTS)
        oTransTS(iLoop) = New Odbc.MITAREXTransTSType
      Next iLoop


      ' Deleting first clears the previous defaults, so unchecked rows are dropped and checked
      ' ones are inserted fresh in the same batch.
      oTransTS(1).Sql = "delete from user_resource_defaults where practice_id = '" & modPass.gcMisc.PracticeID & "'" & " and user_id = " & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & " and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"

      iLoop2 = 1
      For iLoop = 0 To iTotalRecords - 1 Step 1

        If .Checked(iLoop) Then 'Only updates recs that are checked
          iLoop2 = iLoop2 + 1
          sSQL = "insert into user_resource_defaults " & "(practice_id,user_id,source_id,source_type,user_pref_id) " & "values " & "(" & "'" & modPass.gcMisc.PracticeID & "'" & "," & "'" & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & "','" & modPass.gcOdbc.DBCheckSingleQuotes(.TextMatrix(iLoop, 0, Nothing)) & "','" & modPass.gcOdbc.DBCheckSingleQuotes(.TextMatrix(iLoop, 3, Nothing)) & "','" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "')"

          oTransTS(iLoop2).Sql = sSQL
          oTransTS(iLoop2).Signature = Odbc.SignatureFormat.FULL_FORMAT

        End If
      Next iLoop
      iFunctResult = modPass.gcMisc.Process(modPass.gcOdbc.DBExecManyTS(oTransTS, False, False))

    End With

    Erase oTransTS
  End Sub
End Class
