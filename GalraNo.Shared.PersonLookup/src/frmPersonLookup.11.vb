' Extends the shared query object mcTrans with order-table filters, sets listing row icons,
' reapplies a listing sort and lays out the form for one of two styles. ProcessOptikSearches
' rewrites mcTrans.Table and mcTrans.Where and appends three columns to mcTrans.Columns, so it has
' to run before that query executes. LoadPictures and SortListing work on mclstListing once rows
' are in it: icons come from columns 16 and 41, and the sort comes from the header pictures.
' SetupFormStyle and OnSizeChanged change layout and block repainting while controls move.
' Positions are computed in twips and converted back to pixels.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Implements System.Windows.Forms.IMessageFilter

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Picks one order table (opk_eyegls, opk_contax or opk_access) from the checked optOrders
    ''' option and joins it to the person query. Every filter that is present adds a condition: job
    ''' type (eyeglasses only), order number and order date. The first filter adds the table to
    ''' sTable and writes sWhere as mcTrans.Where plus the join "per.person_id = table.person_id".
    ''' Later filters only append their own condition. For example, order number "AB'1" with only a
    ''' start date gives "... and opk_eyegls.other_id_number = 'AB''1'  and opk_eyegls.date_ordered
    ''' &gt;= '&lt;start&gt;' ".
    ''' </summary>
    Private Sub ProcessOptikSearches()
        Dim sTable As String = String.Empty
        Dim sWhere As String = String.Empty
        Dim sColumns As String = String.Empty
        ' Len(Nothing) returns 0, so a Nothing value still reaches the null-columns branch at the
        ' end.
        sColumns = Nothing

        If optOrders(1).Checked Then
            ' ListIndex -1 means no job type is selected, so no job-type condition is added.
            If cboJobType.ListIndex <> -1 Then
                ' The table list is comma-separated and the join condition goes in the where
                ' clause. The "(nolock)" hint is added only for SQL Server; otherwise IIf yields
                ' Nothing, which concatenates as an empty string.
                sTable = mcTrans.Table & ", opk_eyegls " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                ' The job type value is read from combo column 1 of the current item and is not
                ' quote-escaped like the text-box values.
                sWhere = mcTrans.Where & " and per.person_id = opk_eyegls.person_id and opk_eyegls.job_type_id = '" & modPersonLookup.gcMisc.MMGetCurrentComboValue(cboJobType, 1, cboJobType.ListIndex) & "' "
                sColumns = ", opk_eyegls.date_ordered, opk_eyegls.other_id_number, opk_eyegls.remake_ind"
            End If
            If Len(txtOrderNbr.Text) > 0 Then
                ' An earlier job-type match may already have added opk_eyegls, and this check
                ' keeps the table from being listed twice.
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_eyegls " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    ' Single quotes are doubled so the typed order number stays inside its SQL
                    ' string literal.
                    sWhere = mcTrans.Where & " and per.person_id = opk_eyegls.person_id and opk_eyegls.other_id_number = '" & Replace(txtOrderNbr.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_eyegls.other_id_number = '" & Replace(txtOrderNbr.Text, "'", "''") & "' "
                End If
                sColumns = ", opk_eyegls.date_ordered, opk_eyegls.other_id_number, opk_eyegls.remake_ind"
            End If
            ' The three date cases exclude one another, using RawData to test for emptiness but
            ' Text for the value. Start only gives >=, end only gives <=, and both give BETWEEN,
            ' which includes both ends.
            If txtOrdStartDate.RawData <> "" And txtOrdEndDate.RawData = "" Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_eyegls " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_eyegls.person_id and opk_eyegls.date_ordered >= '" & Replace(txtOrdStartDate.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_eyegls.date_ordered >= '" & Replace(txtOrdStartDate.Text, "'", "''") & "' "
                End If
                ' Each filter sets the same three extra columns, so the last assignment in the
                ' branch has no different effect.
                sColumns = ", opk_eyegls.date_ordered, opk_eyegls.other_id_number, opk_eyegls.remake_ind"
            End If
            If txtOrdStartDate.RawData = "" And txtOrdEndDate.RawData <> "" Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_eyegls " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_eyegls.person_id and opk_eyegls.date_ordered <= '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_eyegls.date_ordered <= '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                End If
                sColumns = ", opk_eyegls.date_ordered, opk_eyegls.other_id_number, opk_eyegls.remake_ind"
            End If
            If txtOrdStartDate.RawData <> "" And txtOrdEndDate.RawData <> "" Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_eyegls " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_eyegls.person_id and opk_eyegls.date_ordered between '" & Replace(txtOrdStartDate.Text, "'", "''") & "' and '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_eyegls.date_ordered between '" & Replace(txtOrdStartDate.Text, "'", "''") & "' and '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                End If
                sColumns = ", opk_eyegls.date_ordered, opk_eyegls.other_id_number, opk_eyegls.remake_ind"
            End If
        End If

        ' Contact-order branch: it mirrors the eyeglass branch against opk_contax but has no
        ' job-type filter.
        If optOrders(2).Checked Then
            If Len(txtOrderNbr.Text) > 0 Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_contax " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_contax.person_id and opk_contax.other_id_number = '" & Replace(txtOrderNbr.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_contax.other_id_number = '" & Replace(txtOrderNbr.Text, "'", "''") & "' "
                End If
                sColumns = ", opk_contax.date_ordered, opk_contax.other_id_number, opk_contax.remake_ind"
            End If
            If txtOrdStartDate.RawData <> "" And txtOrdEndDate.RawData = "" Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_contax " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_contax.person_id and opk_contax.date_ordered >= '" & Replace(txtOrdStartDate.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_contax.date_ordered >= '" & Replace(txtOrdStartDate.Text, "'", "''") & "' "
                End If
                sColumns = ", opk_contax.date_ordered, opk_contax.other_id_number, opk_contax.remake_ind"
            End If
            If txtOrdStartDate.RawData = "" And txtOrdEndDate.RawData <> "" Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_contax " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_contax.person_id and opk_contax.date_ordered <= '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_contax.date_ordered <= '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                End If
                sColumns = ", opk_contax.date_ordered, opk_contax.other_id_number, opk_contax.remake_ind"
            End If
            If txtOrdStartDate.RawData <> "" And txtOrdEndDate.RawData <> "" Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_contax " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_contax.person_id and opk_contax.date_ordered between '" & Replace(txtOrdStartDate.Text, "'", "''") & "' and '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_contax.date_ordered between '" & Replace(txtOrdStartDate.Text, "'", "''") & "' and '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                End If
                sColumns = ", opk_contax.date_ordered, opk_contax.other_id_number, opk_contax.remake_ind"
            End If
        End If

        ' Accessory-order branch against opk_access, with no job-type filter.
        If optOrders(3).Checked Then
            If Len(txtOrderNbr.Text) > 0 Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_access " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_access.person_id and opk_access.other_id_number = '" & Replace(txtOrderNbr.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_access.other_id_number = '" & Replace(txtOrderNbr.Text, "'", "''") & "' "
                End If
                ' A literal null stands in for remake_ind so this branch still adds exactly three
                ' columns, like the others.
                sColumns = ", opk_access.date_ordered, opk_access.other_id_number, null"
            End If
            If txtOrdStartDate.RawData <> "" And txtOrdEndDate.RawData = "" Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_access " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_access.person_id and opk_access.date_ordered >= '" & Replace(txtOrdStartDate.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_access.date_ordered >= '" & Replace(txtOrdStartDate.Text, "'", "''") & "' "
                End If
                sColumns = ", opk_access.date_ordered, opk_access.other_id_number, null"
            End If
            If txtOrdStartDate.RawData = "" And txtOrdEndDate.RawData <> "" Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_access " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_access.person_id and opk_access.date_ordered <= '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_access.date_ordered <= '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                End If
                sColumns = ", opk_access.date_ordered, opk_access.other_id_number, null"
            End If
            If txtOrdStartDate.RawData <> "" And txtOrdEndDate.RawData <> "" Then
                If sTable = "" Then
                    sTable = mcTrans.Table & ", opk_access " & IIf(modPersonLookup.gcODBC.DBMS = Epm.Components.Odbc.DBMSList.ngSQLServer, "(nolock)", Nothing) & " "
                End If
                If sWhere = "" Then
                    sWhere = mcTrans.Where & " and per.person_id = opk_access.person_id and opk_access.date_ordered between '" & Replace(txtOrdStartDate.Text, "'", "''") & "' and '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                Else
                    sWhere = sWhere & " and opk_access.date_ordered between '" & Replace(txtOrdStartDate.Text, "'", "''") & "' and '" & Replace(txtOrdEndDate.Text, "'", "''") & "' "
                End If
                sColumns = ", opk_access.date_ordered, opk_access.other_id_number, null"
            End If
        End If

        ' sTable and sWhere are assigned together in every branch, so either both replace the
        ' mcTrans values or neither does. With no filters, the base query runs unchanged.
        If Len(sWhere) > 0 Then
            mcTrans.Where = sWhere
        End If
        If Len(sTable) > 0 Then
            mcTrans.Table = sTable
        End If
        ' Exactly three columns are always appended, either the order fields or three nulls, so
        ' the column count of the result set does not depend on which filters were used.
        If Len(sColumns) > 0 Then
            mcTrans.Columns = mcTrans.Columns & sColumns
        Else
            mcTrans.Columns = mcTrans.Columns & ", null, null, null"
        End If
    End Sub

    ''' <summary>
    ''' Skipped in patient-sync mode. For each row, column 0 gets pFolder when column 16 has text
    ''' and pEarth otherwise. When mbEntChartInd is set and the source is not NextMD, a "Y" in
    ''' column 41 replaces that picture with pEntChart. After the loop, the first row is selected.
    ''' </summary>
    Private Sub LoadPictures()
        If meSearchMode <> SearchMode.ngSearchPatientSync Then
            Dim iRow As Short
            Dim iLastRow As Short
            Dim sValue As String
            With mclstListing
                iLastRow = .ListCount - 1
                For iRow = 0 To iLastRow
                    sValue = .TextMatrix(iRow, 16, Nothing)
                    If sValue <> "" Then
                        .CellPicture(iRow, 0, Nothing) = pFolder
                    Else
                        .CellPicture(iRow, 0, Nothing) = pEarth
                    End If
                    If mbEntChartInd And Not (modPersonLookup.geSource = Epm.Components.Misc.SourceApplication.ngSourceNextMD) Then
                        sValue = .TextMatrix(iRow, 41, Nothing)
                        If sValue = "Y" Then
                            .CellPicture(iRow, 0, Nothing) = pEntChart
                        End If
                    End If
                Next iRow
                If .ListCount > 0 Then
                    ' Focus is only requested while the list is visible.
                    If lstListing.Visible Then
                        lstListing.Focus()
                    End If
                    .ListIndex = 0
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' For NextMD, always sorts descending on column 35 and records it in miSortCol. Otherwise,
    ''' scans the headers from column 4 upward and reapplies the first ascending or descending arrow
    ''' picture it finds. For example, pSortDesc on column 10 sorts descending by column 11. If no
    ''' header has an arrow, it defaults to ascending on column 4.
    ''' </summary>
    Private Sub SortListing()
        If modPersonLookup.geSource = Epm.Components.Misc.SourceApplication.ngSourceNextMD Then
            mclstListing.ColumnPicture(35) = pSortDesc
            mclstListing.SortDependents(-1, 35, Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
            miSortCol = 35
        Else
            Dim iCol As Short
            With mclstListing
                For iCol = 4 To .Columns - 1
                    If .ColumnPicture(iCol) IsNot Nothing AndAlso .ColumnPicture(iCol).Equals(pSortAsc) Then
                        ' Columns 10 and 14 are sorted through the next column (11 and 15), while
                        ' the arrow stays on the visible header.
                        If iCol <> 10 And iCol <> 14 Then
                            .SortDependents(-1, iCol, Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
                        ElseIf iCol = 10 Then
                            .SortDependents(-1, 11, Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
                        ElseIf iCol = 14 Then
                            .SortDependents(-1, 15, Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
                        End If
                        ' The first header with an arrow decides the sort; miSortCol is not
                        ' updated on this path.
                        Exit Sub
                    End If
                    If .ColumnPicture(iCol) IsNot Nothing AndAlso .ColumnPicture(iCol).Equals(pSortDesc) Then
                        If iCol <> 10 And iCol <> 14 Then
                            .SortDependents(-1, iCol, Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
                        ElseIf iCol = 10 Then
                            .SortDependents(-1, 11, Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
                        ElseIf iCol = 14 Then
                            .SortDependents(-1, 15, Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
                        End If
                        Exit Sub
                    End If
                Next iCol
                ' Default when no header carries an arrow: the ascending picture is placed on
                ' column 4 so later calls find it in the scan above.
                .ColumnPicture(4) = pSortAsc
                .SortDependents(-1, 4, Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
                miSortCol = 4
            End With
        End If
    End Sub

    ''' <summary>
    ''' Blocks window repainting before the base class resizes the form. The handle check avoids
    ''' reading Handle, which would otherwise force the window to be created.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        If Me.IsHandleCreated Then
            Epm.Components.UI.Utilities.LockWindowUpdateSafe(Me.Handle.ToInt32())
        End If
        MyBase.OnSizeChanged(e)
    End Sub

    ''' <summary>
    ''' Style 0 puts cmdClear under the search frame and leaves the list out of the tab order. Style
    ''' 1 stacks the results frame under the search frame for some sources, puts cmdClear under the
    ''' results frame and places cmdNew left of cmdOpen. Any other value shows an error and returns
    ''' before the shared layout below.
    ''' </summary>
    Private Sub SetupFormStyle(ByRef iStyle As Short)
        If Me.IsHandleCreated Then
            modPersonLookup.LockWindowUpdate(Me.Handle.ToInt32())
        End If
        Me.SuspendLayout()
        cmdClear.Visible = False
        Dim lLeft As Integer
        Select Case iStyle
            Case 0
                ' Each position is converted from pixels to twips, offset, then converted back. At
                ' 96 DPI (15 twips per pixel), the 120-twip gap is 8 pixels.
                cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 120))
                lstListing.TabStop = False
            Case 1
                lLeft = CInt(VB6.PixelsToTwipsX(Me.Left))
                ' The results frame is only moved up under the search frame for EDR, ICS or NextMD
                ' sources, secure lookup, or when label 47 is visible. Otherwise it keeps its
                ' designed position.
                If modPersonLookup.geSource = Epm.Components.Misc.SourceApplication.ngSourceEDR Or modPersonLookup.geSource = Epm.Components.Misc.SourceApplication.ngSourceICS Or modPersonLookup.geSource = Epm.Components.Misc.SourceApplication.ngSourceNextMD Or mbSecureLookupEnabled Or lblLabel(47).Visible Then
                    fraSearchResults.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 75))
                End If
                cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearchResults.Top) + VB6.PixelsToTwipsY(fraSearchResults.Height) + 120))
                ' Leaves a 90-twip gap between cmdNew's right edge and cmdOpen.
                cmdNew.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdOpen.Left) - VB6.PixelsToTwipsX(cmdNew.Width) - 90))
                ' New is enabled only with patient add access and when the MPI is not in external
                ' mode; nothing here disables it otherwise.
                If modPersonLookup.gcSecurity.CheckModuleAddAccess(Epm.Components.Security.PermPosModule.ngModPatient) And Not (modPersonLookup.gcEMPI.MPIMode = GalraNo.[Shared].ExternalMpi.NGCEMPI.ngMPIMode.ngMPIModeExternal) Then
                    cmdNew.Enabled = True
                End If
                lstListing.TabStop = True
            Case Else
                modPersonLookup.gcMisc.ShowMessageBox("Internal formatting error.  Unsupported appt search mode found." & vbCrLf & modPersonLookup.gcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                Exit Sub
        End Select

        ' Every bottom-row button is aligned to cmdClear's top. The form height is cmdClear's
        ' bottom plus 675 twips (45 pixels at 96 DPI) for the border and title bar.
        Dim lTop As Integer = CInt(VB6.PixelsToTwipsY(cmdClear.Top))
        Me.Height = CInt(VB6.TwipsToPixelsY(lTop + VB6.PixelsToTwipsY(cmdClear.Height) + 675))
        cmdFind.Top = CInt(VB6.TwipsToPixelsY(lTop))
        cmdArrow.Top = CInt(VB6.TwipsToPixelsY(lTop))
        cmdNew.Top = CInt(VB6.TwipsToPixelsY(lTop))
        cmdClose.Top = CInt(VB6.TwipsToPixelsY(lTop))
        cmdOK.Top = CInt(VB6.TwipsToPixelsY(lTop))
        cmdSelf.Top = CInt(VB6.TwipsToPixelsY(lTop))
        cmdAccept.Top = CInt(VB6.TwipsToPixelsY(lTop))
        cmdOpen.Top = CInt(VB6.TwipsToPixelsY(lTop))

        ' Controls are hidden while the window update is locked. Their final visibility is set by
        ' the Select after ResumeLayout, which for style 1 shows the list and the results frame
        ' again.
        Select Case iStyle
            Case 0
                fraSearchResults.Visible = False
            Case 1
                lstListing.Visible = False
                fraSearchResults.BackColor = System.Drawing.SystemColors.Control
        End Select

        ' cmdOK sits 90 twips left of cmdClose but starts hidden.
        cmdOK.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdClose.Left) - 90 - VB6.PixelsToTwipsX(cmdClose.Width)))
        cmdOK.Visible = False

        If modPersonLookup.gcEMPI.MPIMode = GalraNo.[Shared].ExternalMpi.NGCEMPI.ngMPIMode.ngMPIModeExternal Then
            ' In external MPI mode the form is moved to 1500 twips (100 pixels at 96 DPI) from the
            ' screen top.
            Me.Top = CInt(VB6.TwipsToPixelsY(1500))
        End If

        ' Passing 0 releases the window-update lock taken at the start so the new layout repaints.
        modPersonLookup.LockWindowUpdate(0)
        If iStyle = 1 Then
            lstListing.Visible = True
            cmdOpen.Visible = True
            cmdOpen.Enabled = True
        End If
        cmdClear.Visible = True
        Me.ResumeLayout()

        Select Case iStyle
            Case 0
                fraSearchResults.Visible = False
            Case 1
                fraSearchResults.Visible = True
        End Select
    End Sub
End Class
