' Fills a list box or combo control from a code-list spec string whose first two characters choose
' the source. CT and ML specs copy rows from the cached masCodeTables and masMasterLists arrays,
' after DBRefreshMasters and DBGetMasterIndex locate the row range for the named master. MF and PM
' specs either load an array through DBLoadCodeListFileArray or build a SELECT that DBTransMulti
' runs straight into the control. The control is used late-bound, and its uppercased type name
' decides whether each row goes in as tab-joined text through Items.Add or as display text plus a
' tab-joined extra value through ListItems.Add.
#Region "Imports"

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI

#End Region

Partial Public Class NGEPMCDBODBCAPI
    Implements INGEPMCDB
#Region "DBLoadCodeListFile"

    ''' <summary>
    ''' Returns -1 for CT, ML and any unrecognised prefix, because only the MF and PM paths assign
    ''' result. Rows whose column 4 trims to "Y" (any case) are skipped unless bShowHiddenItems is
    ''' True. When it is True, column 4 is also written into each row's text or extra value.
    ''' </summary>
    Function DBLoadCodeListFile(ByVal cCtrl As Object, ByVal sCodeListFile As String, ByVal iFormat As Integer, Optional ByVal bShowHiddenItems As Boolean = False) As Short Implements INGEPMCDB.DBLoadCodeListFile
        Dim trans As New MITAREXTransType
        Dim result, i, j As Short
        Dim mstrComboListAppend As String
        Dim iRet, iMLListIndex, iMLIndex As Short
        Dim bDelInd As Boolean
        Dim iRows As Short
        Dim lRows As Integer

        Dim sCodeTab As String = String.Empty
        Dim sMaster As String = String.Empty
        Dim sCtrl As String = String.Empty
        Dim vColList As String = String.Empty


        Dim sCodeVal(,) As String
        sMaster = String.Empty
        sCtrl = String.Empty
        vColList = String.Empty
        bDelInd = True


        ' -1 is the default result and stays unchanged for CT, ML and unknown prefixes.
        result = -1
        ' Gives sCodeVal bounds 0..2 by 0..0 before DBLoadCodeListFileArray fills it. If no rows
        ' come back, the second bound stays 0 and the copy loops below, which start at 1, do not
        ' run.
        ReDim sCodeVal(2, 0)

        ' sCodeListFile must have at least two characters, otherwise Substring throws before
        ' anything is loaded.
        sCodeTab = sCodeListFile.Substring(0, 2).ToUpper
        ' TypeName gives the runtime class name of the late-bound control, so every branch below
        ' dispatches on that name rather than on a declared type.
        sCtrl = TypeName(cCtrl).Trim().ToUpper
        Select Case sCodeTab
            Case "CT"
                ' *****   Code table item
                iRet = DBRefreshMasters(sCodeTab)
                ' Skips the prefix and its separator character, e.g. "CT_STATE" gives Mid(…, 4, 8
                ' - 3) = "STATE".
                sMaster = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                iMLIndex = DBGetMasterIndex(sMaster, sCodeTab)
                cCtrl.Items.Clear()
                ' Integer division reads the ten-thousands digit: 10005 \ 10000 = 1 suppresses the
                ' deselect entry, while 5 (0) or 20000 (2) still adds it.
                If iFormat \ 10000 <> 1 Then
                    DBAddComboDeselect(cCtrl)
                End If
                If iMLIndex > 0 Then
                    ' Masters in this list take the inverted layout in the Else branch below, with
                    ' column 3 first. Every other master puts column 2 first for combos and other
                    ' controls.
                    If (UCase(sMaster) <> "STATE") And (UCase(sMaster) <> "OCCURRENCE_CODES") And (UCase(sMaster) <> "VALUE_CODES") And (UCase(sMaster) <> "UB92_BILL_CLASS") And (UCase(sMaster) <> "UB92_FACILITY_TYPE") And (UCase(sMaster) <> "SYS_UB92_FREQUENCY") And (UCase(sMaster) <> "UB92_TYPE_OF_ADMISSION") And (UCase(sMaster) <> "SOURCE_OF_ADMISSION") And (UCase(sMaster) <> "MSP") And (UCase(sMaster) <> "TOOTH") And (UCase(sMaster) <> "SURFACE") And (UCase(sMaster) <> "QUADRANT") Then
                        If sCtrl = "NGEPMCLISTBOX" Then
                            ' In the list box, column 3 comes before column 2, the reverse of the
                            ' other controls in this branch.
                            For i = matCTIndex(iMLIndex).iStart To matCTIndex(iMLIndex).iEnd
                                If bShowHiddenItems Then
                                    cCtrl.Items.Add(QPTrim(masCodeTables(3, i)) & vbTab & QPTrim(masCodeTables(4, i)) & vbTab & QPTrim(masCodeTables(2, i)))
                                Else
                                    If UCase(QPTrim(masCodeTables(4, i))) <> "Y" Then
                                        cCtrl.Items.Add(QPTrim(masCodeTables(3, i)) & vbTab & QPTrim(masCodeTables(2, i)))
                                    End If
                                End If
                            Next i
                        ElseIf sCtrl = "SSCOMBOBOXEX" Or sCtrl = "AXSSCOMBOBOXEX" Or sCtrl = "NGEPMCCOMBOEX" Then
                            For i = matCTIndex(iMLIndex).iStart To matCTIndex(iMLIndex).iEnd
                                If bShowHiddenItems Then
                                    ' In hidden-items mode, the extra value carries column 4 ahead
                                    ' of column 3, so callers can tell hidden rows apart.
                                    cCtrl.ListItems.Add(, , QPTrim(masCodeTables(2, i)), , , , , , QPTrim(masCodeTables(4, i)) & vbTab & QPTrim(masCodeTables(3, i)))
                                Else
                                    If UCase(QPTrim(masCodeTables(4, i))) <> "Y" Then
                                        Select Case UCase(sMaster)
                                            Case "SYS_CLRQST"
                                                ' Pads so the description starts at the same offset
                                                ' for 7- and 8-character codes: an 8-char code gets
                                                ' 4 spaces and a 7-char code gets 5, both reaching
                                                ' 12 characters.
                                                cCtrl.ListItems.Add(, , QPTrim(masCodeTables(2, i)) & Space(IIf(Len(QPTrim(masCodeTables(2, i))) = 8, 4, 5)) & QPTrim(masCodeTables(3, i)), , , , , , QPTrim(masCodeTables(3, i)))

                                            Case "CLAIM_TYPE", "PROV_SEC_REF_QUAL", "DELAY_RSN_CD", "NDC_MEASURE"
                                                ' These masters show column 3 in parentheses after
                                                ' column 2, e.g. "X  (text)", while the extra value
                                                ' still holds column 3 alone.
                                                cCtrl.ListItems.Add(, , QPTrim(masCodeTables(2, i)) & "  (" & QPTrim(masCodeTables(3, i)) & ")", , , , , , QPTrim(masCodeTables(3, i)))

                                            Case Else
                                                cCtrl.ListItems.Add(, , QPTrim(masCodeTables(2, i)), , , , , , QPTrim(masCodeTables(3, i)))
                                        End Select
                                    End If
                                End If
                            Next i
                        Else
                            ' Any other control type gets column 2 then column 3 as one
                            ' tab-separated string.
                            For i = matCTIndex(iMLIndex).iStart To matCTIndex(iMLIndex).iEnd
                                If bShowHiddenItems Then
                                    cCtrl.Items.Add(QPTrim(masCodeTables(2, i)) & vbTab & QPTrim(masCodeTables(4, i)) & vbTab & QPTrim(masCodeTables(3, i)))
                                Else
                                    If UCase(QPTrim(masCodeTables(4, i))) <> "Y" Then
                                        cCtrl.Items.Add(QPTrim(masCodeTables(2, i)) & vbTab & QPTrim(masCodeTables(3, i)))
                                    End If
                                End If
                            Next i
                        End If
                    Else
                        If sCtrl = "SSCOMBOBOXEX" Or sCtrl = "AXSSCOMBOBOXEX" Or sCtrl = "NGEPMCCOMBOEX" Then
                            For i = matCTIndex(iMLIndex).iStart To matCTIndex(iMLIndex).iEnd
                                If bShowHiddenItems Then
                                    ' Display text for the listed masters is column 3 followed by
                                    ' column 2 in parentheses.
                                    cCtrl.ListItems.Add(, , QPTrim(masCodeTables(3, i)) & "  (" & QPTrim(masCodeTables(2, i)) & ")", , , , , , QPTrim(masCodeTables(3, i)) & vbTab & QPTrim(masCodeTables(4, i)))
                                Else
                                    If UCase(QPTrim(masCodeTables(4, i))) <> "Y" Then
                                        ' Uses a literal "N" where hidden-items mode puts column
                                        ' 4, so the extra value keeps the same two-field shape.
                                        cCtrl.ListItems.Add(, , QPTrim(masCodeTables(3, i)) & "  (" & QPTrim(masCodeTables(2, i)) & ")", , , , , , QPTrim(masCodeTables(3, i)) & vbTab & "N")
                                    End If
                                End If
                            Next i
                        Else
                            For i = matCTIndex(iMLIndex).iStart To matCTIndex(iMLIndex).iEnd
                                If bShowHiddenItems Then
                                    cCtrl.Items.Add(QPTrim(masCodeTables(3, i)) & vbTab & QPTrim(masCodeTables(4, i)) & vbTab & QPTrim(masCodeTables(2, i)))
                                Else
                                    If UCase(QPTrim(masCodeTables(4, i))) <> "Y" Then
                                        cCtrl.Items.Add(QPTrim(masCodeTables(3, i)) & vbTab & QPTrim(masCodeTables(2, i)))
                                    End If
                                End If
                            Next i
                        End If
                    End If
                End If

            Case "ML"
                ' *****   Master List Item
                iRet = DBRefreshMasters(sCodeTab)
                sMaster = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                ' The "fin_class_no_self" alias loads the fin_class master but clears bDelInd,
                ' which stops the extra SELF entry being appended further down.
                If sMaster = "fin_class_no_self" Then
                    sMaster = "fin_class"
                    bDelInd = False
                End If
                iMLIndex = DBGetMasterIndex(sMaster, sCodeTab)
                cCtrl.Items.Clear()
                If iFormat \ 10000 <> 1 Then
                    DBAddComboDeselect(cCtrl)
                End If
                If iMLIndex > 0 Then
                    If sCtrl = "NGEPMCLISTBOX" Then
                        For i = matMLIndex(iMLIndex).iStart To matMLIndex(iMLIndex).iEnd
                            If bShowHiddenItems Then
                                cCtrl.Items.Add(QPTrim(masMasterLists(3, i)) & vbTab & QPTrim(masMasterLists(4, i)) & vbTab & QPTrim(masMasterLists(2, i)))
                            Else
                                If UCase(QPTrim(masMasterLists(4, i))) <> "Y" Then
                                    cCtrl.Items.Add(QPTrim(masMasterLists(3, i)) & vbTab & QPTrim(masMasterLists(2, i)))
                                End If
                            End If
                        Next i
                    ElseIf sCtrl = "SSCOMBOBOXEX" Or sCtrl = "AXSSCOMBOBOXEX" Or sCtrl = "NGEPMCCOMBOEX" Then
                        ' Sizes the list from the index range plus spare room, e.g. iStart 5 and
                        ' iEnd 14 (10 rows) give 9 + 10 = 19.
                        cCtrl.MaxListItems = (matMLIndex(iMLIndex).iEnd - matMLIndex(iMLIndex).iStart) + 10
                        For i = matMLIndex(iMLIndex).iStart To matMLIndex(iMLIndex).iEnd
                            If bShowHiddenItems Then
                                cCtrl.ListItems.Add(, , QPTrim(masMasterLists(2, i)), , , , , , QPTrim(masMasterLists(4, i)) & vbTab & QPTrim(masMasterLists(3, i)))
                            Else
                                If UCase(QPTrim(masMasterLists(4, i))) <> "Y" Then
                                    cCtrl.ListItems.Add(, , QPTrim(masMasterLists(2, i)), , , , , , QPTrim(masMasterLists(3, i)))
                                End If
                            End If
                        Next i
                        ' Only Style 0 controls get this mask setup, a 30-character "C" mask with
                        ' the prompt character set to a space.
                        If cCtrl.Style = 0 Then
                            cCtrl.mask = "CCCCCCCCCCCCCCCCCCCCCCCCCCCCCC"
                            cCtrl.MaskType = 0
                            cCtrl.MaskDisplayMode = 3
                            cCtrl.MaskClipMode = 3
                            cCtrl.MaskDataMode = 3
                            cCtrl.PromptChar = Space(1)
                        End If

                        ' Appends an entry whose extra value is "SELF". Its text comes from the
                        ' CLAIM_PAID_INS_DEF enterprise preference, or "Patient Pay" when that
                        ' preference is empty.
                        If sMaster = "fin_class" And bDelInd = True Then
                            If GetEnterprisePref(EnterprisePreferenceKeyID.CLAIM_PAID_INS_DEF, False) <> String.Empty Then
                                cCtrl.ListItems.Add(, , GetEnterprisePref(EnterprisePreferenceKeyID.CLAIM_PAID_INS_DEF, False), , , , , , "SELF")
                            Else
                                cCtrl.ListItems.Add(, , "Patient Pay", , , , , , "SELF")
                            End If
                            ' Sorting is switched on after the SELF entry is added, so it takes
                            ' its place among the master rows.
                            cCtrl.Sorted = True
                        End If
                    Else
                        For i = matMLIndex(iMLIndex).iStart To matMLIndex(iMLIndex).iEnd
                            If bShowHiddenItems Then
                                cCtrl.Items.Add(QPTrim(masMasterLists(2, i)) & vbTab & QPTrim(masMasterLists(4, i)) & vbTab & QPTrim(masMasterLists(3, i)))
                            Else
                                If UCase(QPTrim(masMasterLists(4, i))) <> "Y" Then
                                    cCtrl.Items.Add(QPTrim(masMasterLists(2, i)) & vbTab & QPTrim(masMasterLists(3, i)))
                                End If
                            End If
                        Next i
                    End If
                End If

            Case "MF", "PM"
                ' *****   Matrix File Item
                mstrComboListAppend = UCase(Left(sCodeListFile, 5))
                cCtrl.Items.Clear()
                Select Case mstrComboListAppend
                    Case "MFTCM", "MFATT", "PMLOC"
                        ' result takes the array loader's return value. sCodeVal holds fields in
                        ' its first dimension and records in its second, and both are read from
                        ' index 1.
                        result = DBLoadCodeListFileArray(sCodeVal, sCodeListFile, 0, True, False)

                        ' For these combos the deselect entry is added here, after Items.Clear,
                        ' rather than by the caller.
                        If sCtrl = "SSCOMBOBOXEX" Or sCtrl = "AXSSCOMBOBOXEX" Or sCtrl = "NGEPMCCOMBOEX" Then
                            cCtrl.MaxListItems = UBound(sCodeVal, 2) + 10
                            If iFormat \ 10000 <> 1 Then
                                DBAddComboDeselect(cCtrl)
                            End If
                            If cCtrl.MultiSelect = True Then
                                ' Only a multi-select control with a "PMLOCA" spec gets a leading
                                ' "All" entry. vColList is still empty at this point, so that
                                ' entry carries an empty extra value, and the following rows are
                                ' added with 5 in the sixth argument instead of 0.
                                If UCase(Left(sCodeListFile, 6)) = "PMLOCA" Then
                                    cCtrl.ListItems.Add(, , "All", , , , , , vColList)
                                    iMLListIndex = 5
                                Else
                                    iMLListIndex = 0
                                End If
                            Else
                                iMLListIndex = 0
                            End If

                            For j = 1 To UBound(sCodeVal, 2)
                                vColList = ""
                                For i = 2 To UBound(sCodeVal, 1)
                                    ' Fields 2 onward go into the extra value, each followed by a
                                    ' tab, and the trailing tab is kept.
                                    vColList = vColList & sCodeVal(i, j) & vbTab
                                Next i
                                cCtrl.ListItems.Add(, , sCodeVal(1, j), , , iMLListIndex, , , vColList)
                            Next j
                        Else
                            For j = 1 To UBound(sCodeVal, 2)
                                vColList = ""
                                ' Non-combo controls get every field, including field 1, in the
                                ' row text.
                                For i = 1 To UBound(sCodeVal, 1)
                                    vColList = vColList & sCodeVal(i, j) & vbTab
                                Next i

                                ' Drops the last trailing tab, e.g. "A" & vbTab & "B" & vbTab
                                ' becomes "A" & vbTab & "B".
                                cCtrl.Items.Add(Left(vColList, Len(vColList) - 1))
                            Next j
                        End If

                    Case Else
                        ' *****   Combo/List Box Item
                        sMaster = Mid(sCodeListFile, 4, InStr(1, Trim(sCodeListFile), ",") - 4)
                        trans.Trans = "SELECT"
                        trans.Table = sMaster

                        If sMaster = "revenue_code_mstr" Then
                            ' These two tables get a computed display column, "code
                            ' (description)", joined with the operator from GetDBConcat, followed
                            ' by the id column. All other tables take their column list from the
                            ' spec string.
                            trans.Columns = "revenue_code_id " & GetDBConcat() & " ' ' " & GetDBConcat() & " '(' " & GetDBConcat() & " description " & GetDBConcat() & " ')', revenue_code_id"
                        ElseIf sMaster = "taxonomy_mstr" Then
                            trans.Columns = "taxonomy_code " & GetDBConcat() & " ' ' " & GetDBConcat() & " '(' " & GetDBConcat() & " taxonomy_desc " & GetDBConcat() & " ')', taxonomy_id"
                        Else
                            trans.Columns = Trim(String_parse(sCodeListFile, ",", 2, ParseCount(sCodeListFile, ",")))
                        End If

                        Select Case sCodeTab
                            Case "MF"
                                ' MF specs drop the delete_ind filter for PRACTICES or in
                                ' hidden-items mode. PM specs below always filter on delete_ind
                                ' and the current practice, whatever bShowHiddenItems says.
                                If UCase(sMaster) = "PRACTICES" Or bShowHiddenItems = True Then
                                    trans.Where = String.Empty
                                Else
                                    trans.Where = "WHERE delete_ind = 'N' "
                                End If
                            Case "PM"
                                ' Single quotes in the practice id are doubled so the value stays
                                ' inside the SQL string literal.
                                trans.Where = "WHERE practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND delete_ind = 'N' "
                        End Select

                        trans.FormatCol(1) = iFormat
                        ' The ORDER BY field comes from the spec via String_parse: position 4 or 3
                        ' for the list box depending on bShowHiddenItems, and position 2 for every
                        ' other control.
                        If sCtrl = "NGEPMCLISTBOX" Then
                            If bShowHiddenItems Then
                                trans.OrderBy = "ORDER BY " & Trim(String_parse(sCodeListFile, ",", 4, 4))
                            Else
                                trans.OrderBy = "ORDER BY " & Trim(String_parse(sCodeListFile, ",", 3, 3))
                            End If
                        Else
                            trans.OrderBy = "ORDER BY " & Trim(String_parse(sCodeListFile, ",", 2, 2))
                        End If
                        ' On this path no DBAddComboDeselect call is made; suppressing the
                        ' deselect entry is passed to DBTransMulti through FormatCol(0) instead.
                        If iFormat \ 10000 = 1 Then
                            trans.FormatCol(0) = TransTypeFormat.mmFormatNoDeselect
                        End If
                        iRet = DBTransMulti(cCtrl, trans, iRows, lRows)
                        ' FormatCol(0) is set back to plain text after the call, so the NoDeselect
                        ' setting does not remain on trans once the query has run.
                        trans.FormatCol(0) = TransTypeFormat.mmFormatText
                        result = iRet
                End Select
        End Select

        ' Releases the transaction object before returning the result chosen above.
        trans = Nothing
        Return result
    End Function
#End Region

End Class
