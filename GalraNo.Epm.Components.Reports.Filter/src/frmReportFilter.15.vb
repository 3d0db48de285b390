' Builds the filter tabs of the report filter form from the entries of macTempTbls, giving a tab
' to each entry flagged for filtering, then lays out the controls on those tabs. For each entry,
' the routine adds or reuses a tab at the entry's one-based TempTblFilterIndex and binds the
' matching lstTempTable list to a numbered mclstTempTable field. It then readies the drill button
' and list box, and either loads saved values or marks the tab as all-inclusive. It works on form
' state shared with the rest of the class: the control arrays lstTempTable, chkTempTable,
' chkNotExist and cmdDrill, plus miPracIndex and tabFilter. The control arrays are zero-based
' while the stored index is one-based, so every control access subtracts one.
#Region " Imports "

Imports NGEventServices
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Functions
Imports NGEPM.Reports.Generation
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

#End Region

Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

#Region " Filter Data "

#Region " Setup Filter "

    ''' <summary>
    ''' Reads macTempTbls from element 1 upward, so element 0 is never treated as a filter entry.
    ''' The number of entries counted in iTabCount picks a layout band at TheExit. The last
    ''' iTabIndex assigned decides the final argument passed to StringParse for the tab text. A
    ''' runtime error outside the Resume Next block jumps to ErrorHandler, and any tabs already
    ''' built stay in place.
    ''' </summary>
    Private Sub MMSetupFilterTables()

        On Error GoTo ErrorHandler

        Dim iWizTabLoop As Short
        Dim iTableCount As Short
        Dim iTabCount As Short
        Dim sTempTblName As String
        Dim cTempTblFilterVal As String
        ' Its default of 0 matters: if no entry ever sets it, the tab text at the end is parsed
        ' with 5, the same value the empty-array exit uses.
        Dim iTabIndex As Short
        ' Byte is wide enough for every type code compared here, the largest being 102.
        Dim cTempTblType As Byte

        ' An upper bound below 1 means there are no entries past slot 0. In that case the last tab
        ' page is removed, the tab text is parsed with 5, and no layout pass runs.
        If UBound(macTempTbls) < 1 Then
            tabFilter.Text = mcMisc.StringParse(tabFilter.Text, "|", 1, 5)
            tabFilter.TabPages.RemoveAt(tabFilter.TabPages.Count - 1)
            Exit Sub
        End If

        iTabCount = 0
        ' -1 means no type-6 entry has been seen. A type-6 entry later stores its zero-based tab
        ' position here.
        miPracIndex = -1
        For iWizTabLoop = 1 To UBound(macTempTbls)

            ' Entries not flagged for filtering never get a tab. Type 101 is routed to the Else
            ' branch below, so each flagged entry is handled by exactly one of the two branches.
            If macTempTbls(iWizTabLoop).TempTblFilter = True And macTempTbls(iWizTabLoop).TempTblType <> 101 Then

                ' The count is taken before the type split, so type 29 and 102 entries raise the
                ' count that selects the layout band even though they get no tab here.
                iTabCount += 1
                If macTempTbls(iWizTabLoop).TempTblType = 29 Then

                    ' A type 29 entry only has its role listing table created; no tab, list or
                    ' check box is touched for it.
                    MMCreateRoleListingTempTable(macTempTbls(iWizTabLoop).TempTblName)

                ElseIf macTempTbls(iWizTabLoop).TempTblType = 102 Then

                Else

                    sTempTblName = macTempTbls(iWizTabLoop).TempTblName
                    cTempTblType = macTempTbls(iWizTabLoop).TempTblType
                    cTempTblFilterVal = macTempTbls(iWizTabLoop).TempTblFilterVal
                    iTabIndex = macTempTbls(iWizTabLoop).TempTblFilterIndex
                    If cTempTblType = 6 Then
                        ' Stored zero-based to match the control arrays; for example, an entry at
                        ' index 4 gives miPracIndex 3.
                        miPracIndex = iTabIndex - 1
                    End If

                    ' Tab 1 already exists on the form, so its list is bound directly. Any other
                    ' index gets a new tab added and then set up, and both calls take the
                    ' zero-based position.
                    If iTabIndex = 1 Then
                        mclstTempTable0 = lstTempTable(0)
                    Else
                        MMAddFilterTab(CShort(iTabIndex - 1S))
                        MMSetupNewFilterTab(CShort(iTabIndex - 1S))
                    End If

                    'CC20-5153: Hiding Universe Uses Filter
                    If macTempTbls(iWizTabLoop).TempTblType = 12 And mbHideExcludeFilter = True Then
                        ' Only the visibility changes here. The check box's enabled and checked
                        ' state is still set further down like any other tab's.
                        chkNotExist(iTabIndex - 1S).Visible = False
                    End If

                    ' Binds the list at the zero-based position to the field numbered one lower
                    ' than the stored index; for example, index 5 fills mclstTempTable4. An index
                    ' outside 1 to 38 shows the error message and jumps to TheExit. That skips all
                    ' remaining entries, but the layout still runs with the count reached so far.
                    Select Case iTabIndex
                        Case 1
                        Case 2
                            mclstTempTable1 = lstTempTable(iTabIndex - 1)
                        Case 3
                            mclstTempTable2 = lstTempTable(iTabIndex - 1)
                        Case 4
                            mclstTempTable3 = lstTempTable(iTabIndex - 1)
                        Case 5
                            mclstTempTable4 = lstTempTable(iTabIndex - 1)
                        Case 6
                            mclstTempTable5 = lstTempTable(iTabIndex - 1)
                        Case 7
                            mclstTempTable6 = lstTempTable(iTabIndex - 1)
                        Case 8
                            mclstTempTable7 = lstTempTable(iTabIndex - 1)
                        Case 9
                            mclstTempTable8 = lstTempTable(iTabIndex - 1)
                        Case 10
                            mclstTempTable9 = lstTempTable(iTabIndex - 1)
                        Case 11
                            mclstTempTable10 = lstTempTable(iTabIndex - 1)
                        Case 12
                            mclstTempTable11 = lstTempTable(iTabIndex - 1)
                        Case 13
                            mclstTempTable12 = lstTempTable(iTabIndex - 1)
                        Case 14
                            mclstTempTable13 = lstTempTable(iTabIndex - 1)
                        Case 15
                            mclstTempTable14 = lstTempTable(iTabIndex - 1)
                        Case 16
                            mclstTempTable15 = lstTempTable(iTabIndex - 1)
                        Case 17
                            mclstTempTable16 = lstTempTable(iTabIndex - 1)
                        Case 18
                            mclstTempTable17 = lstTempTable(iTabIndex - 1)
                        Case 19
                            mclstTempTable18 = lstTempTable(iTabIndex - 1)
                        Case 20
                            mclstTempTable19 = lstTempTable(iTabIndex - 1)
                        Case 21
                            mclstTempTable20 = lstTempTable(iTabIndex - 1)
                        Case 22
                            mclstTempTable21 = lstTempTable(iTabIndex - 1)
                        Case 23
                            mclstTempTable22 = lstTempTable(iTabIndex - 1)
                        Case 24
                            mclstTempTable23 = lstTempTable(iTabIndex - 1)
                        Case 25
                            mclstTempTable24 = lstTempTable(iTabIndex - 1)
                        Case 26
                            mclstTempTable25 = lstTempTable(iTabIndex - 1)
                        Case 27
                            mclstTempTable26 = lstTempTable(iTabIndex - 1)
                        Case 28
                            mclstTempTable27 = lstTempTable(iTabIndex - 1)
                        Case 29
                            mclstTempTable28 = lstTempTable(iTabIndex - 1)
                        Case 30
                            mclstTempTable29 = lstTempTable(iTabIndex - 1)
                        Case 31
                            mclstTempTable30 = lstTempTable(iTabIndex - 1)
                        Case 32
                            mclstTempTable31 = lstTempTable(iTabIndex - 1)
                        Case 33
                            mclstTempTable32 = lstTempTable(iTabIndex - 1)
                        Case 34
                            mclstTempTable33 = lstTempTable(iTabIndex - 1)
                        Case 35
                            mclstTempTable34 = lstTempTable(iTabIndex - 1)
                        Case 36
                            mclstTempTable35 = lstTempTable(iTabIndex - 1)
                        Case 37
                            mclstTempTable36 = lstTempTable(iTabIndex - 1)
                        Case 38
                            mclstTempTable37 = lstTempTable(iTabIndex - 1)
                        Case Else
                            mcMisc.ShowMessageBox(mmMsgFilterTableError, MsgBoxStyle.Exclamation, "")
                            GoTo TheExit
                    End Select

                    ' cmdDrill is indexed zero-based like the list, while MMSetupFilterListbox is
                    ' given the one-based index.
                    MITAREXImages.SetupCommandButton(cmdDrill(iTabIndex - 1), "")

                    MMSetupFilterListbox(cTempTblType, iTabIndex)

                    ' An entry marked all-inclusive and an entry whose table has no rows end in
                    ' the same state: the tab's chkTempTable ticked, and chkNotExist cleared and
                    ' disabled.
                    If macTempTbls(iWizTabLoop).TempTblAll = False Then
                        ' Set immediately before the count, so the shared object holds this
                        ' entry's type rather than the previous entry's when ReportTempTableCount
                        ' runs.
                        mcReportMisc.TempTblType = cTempTblType
                        If mcReportMisc.ReportTempTableCount(sTempTblName) > 0 Then
                            chkNotExist(iTabIndex - 1S).Enabled = True
                            ' IIf gives 1 for True and 0 for False, which cast to Checked and
                            ' Unchecked.
                            chkNotExist(iTabIndex - 1S).CheckState = CType(IIf(macTempTbls(iWizTabLoop).TempTblFilterNotExist, 1, 0), System.Windows.Forms.CheckState)
                            ' Rows exist, so the listing is loaded into this tab's list using the
                            ' entry's stored filter value.
                            MMRptTempTableLoadListing(sTempTblName, cTempTblType, lstTempTable(iTabIndex - 1), cTempTblFilterVal)
                        Else
                            chkTempTable(iTabIndex - 1S).CheckState = Windows.Forms.CheckState.Checked
                            chkNotExist(iTabIndex - 1S).CheckState = Windows.Forms.CheckState.Unchecked
                            chkNotExist(iTabIndex - 1S).Enabled = False
                        End If
                    Else
                        chkTempTable(iTabIndex - 1S).CheckState = Windows.Forms.CheckState.Checked
                        chkNotExist(iTabIndex - 1S).CheckState = Windows.Forms.CheckState.Unchecked
                        chkNotExist(iTabIndex - 1S).Enabled = False

                    End If

                End If

            Else

                'DE-146-PLAYBOOK questions
                If macTempTbls(iWizTabLoop).TempTblFilter = True And (macTempTbls(iWizTabLoop).TempTblType = 101) Then

                    ' Type 101 entries are counted and set up with the same steps as other types,
                    ' except that the type-12 hide check is not applied.
                    iTabCount += 1

                    If macTempTbls(iWizTabLoop).TempTblType = 29 Then

                        MMCreateRoleListingTempTable(macTempTbls(iWizTabLoop).TempTblName)

                    ElseIf macTempTbls(iWizTabLoop).TempTblType = 102 Then

                    Else

                        sTempTblName = macTempTbls(iWizTabLoop).TempTblName

                        cTempTblType = macTempTbls(iWizTabLoop).TempTblType
                        cTempTblFilterVal = macTempTbls(iWizTabLoop).TempTblFilterVal
                        iTabIndex = macTempTbls(iWizTabLoop).TempTblFilterIndex
                        If cTempTblType = 6 Then
                            miPracIndex = iTabIndex - 1
                        End If

                        If iTabIndex = 1 Then
                            mclstTempTable0 = lstTempTable(0)
                        Else
                            MMAddFilterTab(CShort(iTabIndex - 1S))
                            MMSetupNewFilterTab(CShort(iTabIndex - 1S))
                        End If

                        ' Same mapping from stored index to numbered field as the branch above,
                        ' with the same error exit for an index outside 1 to 38.
                        Select Case iTabIndex
                            Case 1
                            Case 2
                                mclstTempTable1 = lstTempTable(iTabIndex - 1)
                            Case 3
                                mclstTempTable2 = lstTempTable(iTabIndex - 1)
                            Case 4
                                mclstTempTable3 = lstTempTable(iTabIndex - 1)
                            Case 5
                                mclstTempTable4 = lstTempTable(iTabIndex - 1)
                            Case 6
                                mclstTempTable5 = lstTempTable(iTabIndex - 1)
                            Case 7
                                mclstTempTable6 = lstTempTable(iTabIndex - 1)
                            Case 8
                                mclstTempTable7 = lstTempTable(iTabIndex - 1)
                            Case 9
                                mclstTempTable8 = lstTempTable(iTabIndex - 1)
                            Case 10
                                mclstTempTable9 = lstTempTable(iTabIndex - 1)
                            Case 11
                                mclstTempTable10 = lstTempTable(iTabIndex - 1)
                            Case 12
                                mclstTempTable11 = lstTempTable(iTabIndex - 1)
                            Case 13
                                mclstTempTable12 = lstTempTable(iTabIndex - 1)
                            Case 14
                                mclstTempTable13 = lstTempTable(iTabIndex - 1)
                            Case 15
                                mclstTempTable14 = lstTempTable(iTabIndex - 1)
                            Case 16
                                mclstTempTable15 = lstTempTable(iTabIndex - 1)
                            Case 17
                                mclstTempTable16 = lstTempTable(iTabIndex - 1)
                            Case 18
                                mclstTempTable17 = lstTempTable(iTabIndex - 1)
                            Case 19
                                mclstTempTable18 = lstTempTable(iTabIndex - 1)
                            Case 20
                                mclstTempTable19 = lstTempTable(iTabIndex - 1)
                            Case 21
                                mclstTempTable20 = lstTempTable(iTabIndex - 1)
                            Case 22
                                mclstTempTable21 = lstTempTable(iTabIndex - 1)
                            Case 23
                                mclstTempTable22 = lstTempTable(iTabIndex - 1)
                            Case 24
                                mclstTempTable23 = lstTempTable(iTabIndex - 1)
                            Case 25
                                mclstTempTable24 = lstTempTable(iTabIndex - 1)
                            Case 26
                                mclstTempTable25 = lstTempTable(iTabIndex - 1)
                            Case 27
                                mclstTempTable26 = lstTempTable(iTabIndex - 1)
                            Case 28
                                mclstTempTable27 = lstTempTable(iTabIndex - 1)
                            Case 29
                                mclstTempTable28 = lstTempTable(iTabIndex - 1)
                            Case 30
                                mclstTempTable29 = lstTempTable(iTabIndex - 1)
                            Case 31
                                mclstTempTable30 = lstTempTable(iTabIndex - 1)
                            Case 32
                                mclstTempTable31 = lstTempTable(iTabIndex - 1)
                            Case 33
                                mclstTempTable32 = lstTempTable(iTabIndex - 1)
                            Case 34
                                mclstTempTable33 = lstTempTable(iTabIndex - 1)
                            Case 35
                                mclstTempTable34 = lstTempTable(iTabIndex - 1)
                            Case 36
                                mclstTempTable35 = lstTempTable(iTabIndex - 1)
                            Case 37
                                mclstTempTable36 = lstTempTable(iTabIndex - 1)
                            Case 38
                                mclstTempTable37 = lstTempTable(iTabIndex - 1)
                            Case Else
                                mcMisc.ShowMessageBox(mmMsgFilterTableError, MsgBoxStyle.Exclamation, "")
                                GoTo TheExit
                        End Select

                        MITAREXImages.SetupCommandButton(cmdDrill(iTabIndex - 1), "")

                        MMSetupFilterListbox(cTempTblType, iTabIndex)

                        ' Same all-inclusive and empty-table handling as the branch above; only a
                        ' table with rows gets its listing loaded.
                        If macTempTbls(iWizTabLoop).TempTblAll = False Then
                            mcReportMisc.TempTblType = cTempTblType
                            If mcReportMisc.ReportTempTableCount(sTempTblName) > 0 Then
                                chkNotExist(iTabIndex - 1S).Enabled = True
                                chkNotExist(iTabIndex - 1S).CheckState = CType(IIf(macTempTbls(iWizTabLoop).TempTblFilterNotExist, 1, 0), System.Windows.Forms.CheckState)
                                MMRptTempTableLoadListing(sTempTblName, cTempTblType, lstTempTable(iTabIndex - 1), cTempTblFilterVal)
                            Else
                                chkTempTable(iTabIndex - 1S).CheckState = Windows.Forms.CheckState.Checked
                                chkNotExist(iTabIndex - 1S).CheckState = Windows.Forms.CheckState.Unchecked
                                chkNotExist(iTabIndex - 1S).Enabled = False
                            End If
                        Else
                            chkTempTable(iTabIndex - 1S).CheckState = Windows.Forms.CheckState.Checked
                            chkNotExist(iTabIndex - 1S).CheckState = Windows.Forms.CheckState.Unchecked
                            chkNotExist(iTabIndex - 1S).Enabled = False

                        End If

                    End If
                End If


            End If

        Next iWizTabLoop
' Layout pass, reached after the loop or on an out-of-range tab number. The bands of iTabCount
' differ only in error handling. A count of 0 or above 30 resizes nothing.
TheExit:
        ' iTabCount includes type 29, 101 and 102 entries, so the band chosen can be higher than
        ' the number of entries resized.
        Select Case iTabCount
            Case 1, 2, 3
                For iTableCount = 1 To UBound(macTempTbls)

                    ' Types 29, 101 and 102 are skipped in every band, as they have no set-up
                    ' controls to resize.
                    If macTempTbls(iTableCount).TempTblFilter = True And macTempTbls(iTableCount).TempTblType <> 29 And macTempTbls(iTableCount).TempTblType <> 101 And macTempTbls(iTableCount).TempTblType <> 102 Then

                        iTabIndex = macTempTbls(iTableCount).TempTblFilterIndex
                        ' In this band a failure on a stored index is skipped, while the other
                        ' bands send it to ErrorHandler. On Error GoTo 0 also turns off
                        ' ErrorHandler, so after this band an error in the tab text update is
                        ' raised to the caller.
                        On Error Resume Next
                        ' The width is fixed at 6645 twips, converted to pixels for the current
                        ' screen.
                        lstTempTable(iTabIndex - 1).Width = CInt(VB6.TwipsToPixelsX(6645))
                        ' Stacks the two check boxes under the list with a 75-twip gap each,
                        ' computed in twips. For example, with the list Top at 1000 and Height
                        ' 3000 twips, chkTempTable Top becomes 4075, and chkNotExist sits 75 twips
                        ' below chkTempTable's bottom.
                        chkTempTable(iTabIndex - 1S).Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lstTempTable(iTabIndex - 1).Top) + VB6.PixelsToTwipsY(lstTempTable(iTabIndex - 1).Height) + 75))
                        chkNotExist(iTabIndex - 1S).Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(chkTempTable(iTabIndex - 1S).Top) + VB6.PixelsToTwipsY(chkTempTable(iTabIndex - 1S).Height) + 75))
                        On Error GoTo 0

                    End If

                Next iTableCount
            ' Same resizing as the first band, but without Resume Next, so a failure here reaches
            ' ErrorHandler.
            Case 4, 5, 6, 7
                For iTableCount = 1 To UBound(macTempTbls)

                    If macTempTbls(iTableCount).TempTblFilter = True And macTempTbls(iTableCount).TempTblType <> 29 And macTempTbls(iTableCount).TempTblType <> 101 And macTempTbls(iTableCount).TempTblType <> 102 Then

                        iTabIndex = macTempTbls(iTableCount).TempTblFilterIndex
                        lstTempTable(iTabIndex - 1).Width = CInt(VB6.TwipsToPixelsX(6645))
                        chkTempTable(iTabIndex - 1S).Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lstTempTable(iTabIndex - 1).Top) + VB6.PixelsToTwipsY(lstTempTable(iTabIndex - 1).Height) + 75))
                        chkNotExist(iTabIndex - 1S).Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(chkTempTable(iTabIndex - 1S).Top) + VB6.PixelsToTwipsY(chkTempTable(iTabIndex - 1S).Height) + 75))

                    End If

                Next iTableCount
            Case 8, 9, 10, 11

                For iTableCount = 1 To UBound(macTempTbls)

                    If macTempTbls(iTableCount).TempTblFilter = True And macTempTbls(iTableCount).TempTblType <> 29 And macTempTbls(iTableCount).TempTblType <> 101 And macTempTbls(iTableCount).TempTblType <> 102 Then

                        iTabIndex = macTempTbls(iTableCount).TempTblFilterIndex
                        lstTempTable(iTabIndex - 1).Width = CInt(VB6.TwipsToPixelsX(6645))
                        chkTempTable(iTabIndex - 1S).Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lstTempTable(iTabIndex - 1).Top) + VB6.PixelsToTwipsY(lstTempTable(iTabIndex - 1).Height) + 75))
                        chkNotExist(iTabIndex - 1S).Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(chkTempTable(iTabIndex - 1S).Top) + VB6.PixelsToTwipsY(chkTempTable(iTabIndex - 1S).Height) + 75))

                    End If

                Next iTableCount
            Case 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30

                For iTableCount = 1 To UBound(macTempTbls)

                    If macTempTbls(iTableCount).TempTblFilter = True And macTempTbls(iTableCount).TempTblType <> 29 And macTempTbls(iTableCount).TempTblType <> 101 And macTempTbls(iTableCount).TempTblType <> 102 Then

                        iTabIndex = macTempTbls(iTableCount).TempTblFilterIndex
                        lstTempTable(iTabIndex - 1).Width = CInt(VB6.TwipsToPixelsX(6645))
                        chkTempTable(iTabIndex - 1S).Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lstTempTable(iTabIndex - 1).Top) + VB6.PixelsToTwipsY(lstTempTable(iTabIndex - 1).Height) + 75))
                        chkNotExist(iTabIndex - 1S).Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(chkTempTable(iTabIndex - 1S).Top) + VB6.PixelsToTwipsY(chkTempTable(iTabIndex - 1S).Height) + 75))

                    End If

                Next iTableCount
            Case Else
                ' Hides the tab page at zero-based position 5, the sixth page. This also happens
                ' with a count of 0, when no entry was counted at all.
                tabFilter.TabPages(5).Visible = False

        End Select
        ' iTabIndex holds the index of the last entry handled: after a band loop, the last resized
        ' entry; after Case Else, the last entry set up in the main loop; or 0 if none was. The
        ' argument is 5 plus that value; for example, 8 when the last entry sits at index 3.
        tabFilter.Text = mcMisc.StringParse(tabFilter.Text, "|", 1, 5 + iTabIndex)
        Exit Sub

ErrorHandler:
        ' Reports the error with the class and routine names. The routine then ends without the
        ' tab text update.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupFilterTables")

    End Sub

#End Region

#End Region

End Class
