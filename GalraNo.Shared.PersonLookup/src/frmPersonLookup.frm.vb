' Fills the person-lookup form's controls and prepares its type-ahead searches. LoadControls does
' most of the work: it sizes text boxes from database column definitions, builds the fixed and
' query-driven lists, writes the held msXxx search values back into the fields, and adds extra
' lists only for the workqueue, optical or document-management source. Every query goes through
' the one shared transaction object mcTrans, which each step re-initializes with Init before
' setting its table, columns and filter. InitSearch and InitUDPersonSearch each discard and
' rebuild a search object tied to a text box, button, list box and timer. InitSearch chooses its
' provider filter from the current View By value, and ClearViewByControls blanks the inputs that
' depend on that value.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Search
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Odbc.NGEPMCDB
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.ListBox

Partial Friend Class frmPersonLookup
    Inherits NGEPMBaseForm
    Implements IMessageFilter

    '#Region "Member Variables"
    ' =========================================================
    ' Member variables
    ' =========================================================
    Private msLastName, _
            msFirstName, _
            msMiddleName, _
            msEnrollStatus, _
            msPrevName, _
            msCity, _
            msAddress1, _
            msZip, _
            msMothersMaidenName As String
    ''' <summary>
    ''' Like the string fields above, these are written back into their text boxes in LoadControls.
    ''' msGender is the exception: it is not assigned directly but matched against the entries of
    ''' cboSex.
    ''' </summary>
    Private msSSN, _
            msHomePhone, _
            msMedRec, _
            msPolicyNbr, _
            msEncounterNbr, _
            msBirthDate, _
            msGender As String

    '#End Region

    '#Region "Method - Private LoadControls"
    Private Sub LoadControls()
        ' Any runtime error jumps to ErrorHandler, which reports it under the form's type name and
        ' "LoadControls" and then leaves the method, so every step after the failing one is
        ' skipped.
        On Error GoTo ErrorHandler

        Dim iListIndex As Short
        Dim iCol As Short
        Dim sEnrollStatus As String
        Dim sEnrollStatus_Remainder As String
        Dim ErrNumber As Short
        Dim vDocTypes() As String
        Dim intRowCount As Integer
        Dim arycat(,) As String
        Dim aryDocType(,) As String
        Dim i As Short
        Dim icount As Short

        ' Slots 1 to 9 of moTrans receive controls, and slots 6 to 8 also get a code-list name
        ' through CodeListFile at the same index, before the whole set is passed to
        ' DBSetMaxLengths with this person and external-id query.
        With mcTrans
            .Init()
            .Table = "person per left outer join person_external_xref pex on per.person_id = pex.person_id"
            .Columns = "first_name,middle_name,last_name,prior_last_name, pex.external_id, mothers_maiden_name"
            moTrans(1) = txtFirst '--first name
            moTrans(2) = txtMiddle '--middle name
            moTrans(3) = txtLast '--last
            moTrans(4) = txtPrev '--prior last name
            moTrans(5) = txtExternalID
            moTrans(6) = cboSex '--sex
            mcTrans.CodeListFile(6) = "ct_sex"
            moTrans(7) = cboRendering '--attending physician
            .CodeListFile(7) = "mfATT0"
            moTrans(8) = cboLocation '--location
            .CodeListFile(8) = "PMLOC0"
            moTrans(9) = txtMaidenName
        End With

        ErrNumber = gcMisc.Process(gcODBC.DBSetMaxLengths(moTrans, mcTrans))

        ' The second pass re-initializes mcTrans for the patient table but only replaces
        ' moTrans(1). Slots 2 to 9 still hold the controls set in the first pass.
        With mcTrans
            .Init()
            .Table = "patient"
            .Columns = "med_rec_nbr"
        End With

        moTrans(1) = txtMedRec
        ErrNumber = gcMisc.Process(gcODBC.DBSetMaxLengths(moTrans, mcTrans))

        ' The specialty list must be filled before the View By handling below, because a preset
        ' provider value may be looked up in cboSpecialty further down.
        PopulateSpecialty()
        PopulateExternalType()

        ' Items are added unsorted so each keeps its fixed position, and each item's ItemData
        ' carries its ViewByDefaultValues member. ListIndex 0 selects "All Patients" before the
        ' controls are positioned.
        With cboViewBy
            .Clear()
            .Visible = True
            .Sorted = False
            .Separator = ";"
            .ListItems.Add(Text:="All Patients", ItemData:=ViewByDefaultValues.ngViewByAllPatients)
            .ListItems.Add(Text:="Appointment", ItemData:=ViewByDefaultValues.ngViewByAppointment)
            .ListItems.Add(Text:="Default Location", ItemData:=ViewByDefaultValues.ngViewByDefaultLocation)
            .ListItems.Add(Text:="Preferred Provider", ItemData:=ViewByDefaultValues.ngViewByPreferredProvider)
            .ListItems.Add(Text:="Primary Care Provider", ItemData:=ViewByDefaultValues.ngViewByPrimaryCareProvider)
            .ListItems.Add(Text:="Provider", ItemData:=ViewByDefaultValues.ngViewByProvider)
            .ListItems.Add(Text:="Provider Specialty", ItemData:=ViewByDefaultValues.ngViewByProviderSpecialty)
            .ListItems.Add(Text:="Provider Appointment", ItemData:=ViewByDefaultValues.ngViewByProviderAppointment)
            .ListItems.Add(Text:="Referred By", ItemData:=ViewByDefaultValues.ngViewByReferredBy)
            .ListIndex = 0
            PositionViewByControls()
        End With

        'If this is called from AppCenter the gsViewBy variable should be set.
        'Otherwise we do not need this section at all.
        If geViewBy <> ViewByDefaultValues.ngViewByUndefined Then
            ' Both appointment values are looked up with the fixed text "5". Any other preset
            ' value is looked up by its own numeric text.
            If geViewBy = ViewByDefaultValues.ngViewByAppointment Or geViewBy = ViewByDefaultValues.ngViewByAppointmentsExpected Then
                gcMisc.ComboFindString(cboViewBy, CStr(5), 1)
            Else
                gcMisc.ComboFindString(cboViewBy, CStr(geViewBy), 1)
            End If

            ' The click handler is called directly so the controls for the chosen view are set up
            ' before a provider or specialty is matched below.
            Call cboViewBy_ClickEvent(cboViewBy, New System.EventArgs())

            ' The preset provider text is matched in cboRendering for the Provider and Provider
            ' Appointment views and in cboSpecialty for Provider Specialty. For any other view it
            ' is ignored.
            If gsViewByProvider <> vbNullString Then
                If geViewBy = ViewByDefaultValues.ngViewByProvider Then
                    gcMisc.ComboFindString(cboRendering, gsViewByProvider, 1)
                ElseIf geViewBy = ViewByDefaultValues.ngViewByProviderAppointment Then
                    gcMisc.ComboFindString(cboRendering, gsViewByProvider, 1)
                ElseIf geViewBy = ViewByDefaultValues.ngViewByProviderSpecialty Then
                    gcMisc.ComboFindString(cboSpecialty, gsViewByProvider, 1)
                End If
            End If
        End If

        ' mbLoading is False while the held values are written into the fields and is set back to
        ' True once they are all in place.
        mbLoading = False
        txtLast.Text = msLastName
        txtFirst.Text = msFirstName
        txtMiddle.Text = msMiddleName
        txtPrev.Text = msPrevName
        txtCity.Text = msCity
        txtAddress1.Text = msAddress1
        txtZipCode.Text = msZip
        txtMaidenName.Text = msMothersMaidenName
        txtSSN.Text = msSSN
        txtHomePhone.Text = msHomePhone
        txtMedRec.Text = msMedRec
        txtPolicyNbr.Text = msPolicyNbr
        txtEncounterNbr.Text = msEncounterNbr
        txtBirthDate.Text = msBirthDate
        ' The gender combo is searched only when a value is held, so an empty value leaves cboSex
        ' as it was.
        If msGender <> vbNullString Then
            gcMisc.ComboFindString(cboSex, msGender, Nothing)
        End If
        mbLoading = True

        ' The three entries carry ItemData 0, 1 and 2, equal to their list positions, and the
        ' ListIndex values set below use the same numbers.
        With cboSearchBy
            .Clear()
            .Sorted = False
            .Separator = ";"
            .ListItems.Add(Text:="Med Rec Nbr", ItemData:=CShort(0))
            .ListItems.Add(Text:="Person Nbr", ItemData:=CShort(1))
            .ListItems.Add(Text:="Other ID Nbr", ItemData:=CShort(2))
            ' When the practice preference is non-blank, "M", "P" or "O" sets the caption of label
            ' 7 and selects index 0, 1 or 2. Any other non-blank value changes neither. When the
            ' preference is blank, the source application decides: Capitation selects Med Rec Nbr
            ' and every other source selects Person Nbr.
            If Len(Trim(gcODBC.GetPracticePref(PreferenceKeyID.ngMedicalRecordIDType, False))) > 0 Then
                If gcODBC.GetPracticePref(PreferenceKeyID.ngMedicalRecordIDType, False) = "M" Then
                    'If the default customer id type is Med Rec, then the label should always be Med Rec Nbr
                    Me.lblLabel.Item(7).Text = "&Med Rec Nbr"
                    Me.cboSearchBy.ListIndex = 0
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.ngMedicalRecordIDType, False) = "P" Then
                    'If the default customer id type is Person Id, then the label should always be Person Nbr
                    Me.lblLabel.Item(7).Text = "&Person Nbr"
                    Me.cboSearchBy.ListIndex = 1
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.ngMedicalRecordIDType, False) = "O" Then
                    'If the default customer id type is Other Id, then the label should always be Other ID Nbr
                    Me.lblLabel.Item(7).Text = "&Other ID Nbr"
                    Me.cboSearchBy.ListIndex = 2
                End If
            Else
                If geSource <> SourceApplication.ngSourceCapitation Then
                    Me.lblLabel.Item(7).Text = "&Person Nbr"
                    .ListIndex = 1
                Else
                    Me.lblLabel.Item(7).Text = "&Med Rec Nbr"
                    .ListIndex = 0
                End If
            End If
        End With

        ' For the workqueue source, a held enroll-status string is read as a comma-separated list
        ' and each entry is checked in the list. For example, "1, 3" gives iCol = 2, so "1" is
        ' handled in the loop; the remainder " 3" has no comma, so the loop ends and " 3" is
        ' passed after it, where SetEnrollStatus trims it.
        If geSource = SourceApplication.ngSourceWorkqueue Then
            With cboEnrollStatus
                .Clear()
                .Sorted = False
                .CheckList = True
                .MultiSelect = True
                .Separator = ";"
                .ListItems.Add(Text:="Pending", ItemData:="1")
                .ListItems.Add(Text:="In Progress", ItemData:="2")
                .ListItems.Add(Text:="Complete", ItemData:="3")
                .ListItems.Add(Text:="Expired", ItemData:="4")
                .ListItems.Add(Text:="Not Enrolled", ItemData:="0")
            End With
            If msEnrollStatus <> vbNullString Then
                sEnrollStatus = msEnrollStatus
                iCol = InStr(1, sEnrollStatus, ",")
                Do While iCol > 0
                    sEnrollStatus_Remainder = Trim(Strings.Left(sEnrollStatus, iCol - 1))
                    SetEnrollStatus(sEnrollStatus_Remainder)
                    sEnrollStatus = Mid(sEnrollStatus, iCol + 1)
                    iCol = InStr(1, sEnrollStatus, ",")
                    'there might be more than one
                Loop

                sEnrollStatus_Remainder = sEnrollStatus
                SetEnrollStatus(sEnrollStatus_Remainder)
                ' After a preset status is applied, the combo is disabled and greyed so the preset
                ' selection stays as loaded.
                cboEnrollStatus.Enabled = False
                cboEnrollStatus.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
            End If
        End If

        If geSource = SourceApplication.ngSourceOptical Then
            With cboJobType
                .Clear()
                .Sorted = False
                .Separator = ";"
                .ListItems.Add(Text:="<none>", ItemData:=Nothing)
                .ListItems.Add(Text:="Complete", ItemData:="1")
                .ListItems.Add(Text:="Frame", ItemData:="2")
                .ListItems.Add(Text:="Halflens", ItemData:="4")
                .ListItems.Add(Text:="Lens", ItemData:="3")
            End With
        End If

        ' For document management, the doc types offered are those linked to one of the current
        ' user's security groups by a permission value with bit 2 set, within the current
        ' enterprise and practice. The bit test uses BITAND on Oracle and the & operator
        ' otherwise, and single quotes in the user, enterprise and practice values are doubled
        ' before they are placed in the SQL text.
        If geSource = SourceApplication.ngSourceMedicalDocManagement Then

            With cboDocType

                .Clear()
                .Sorted = False
                .MultiSelect = True
                .CheckList = True

                With mcTrans
                    .Init()
                    .Trans = "Select distinct"
                    .Columns = "dt.doc_type_id, dt.description "
                    .Table = "doc_type_mstr dt "
                    .Table = .Table & " inner join security_dynamic sd on dt.doc_type_id = sd.doc_type_id "
                    .Table = .Table & " inner join user_group_xref ugx on ugx.group_id = sd.group_id "
                    .Table = .Table & " inner join security_groups sg on sg.group_id = ugx.group_id "
                    If gcODBC.DBMS = DBMSList.ngOracle Then
                        .Where = " where ugx.user_id = '" & Replace(gcMisc.User, "'", "''") & "' and BITAND(sd.perm_value ,2)=2  and "
                    Else
                        .Where = " where ugx.user_id = '" & Replace(gcMisc.User, "'", "''") & "' and (sd.perm_value & 2 = 2)  and "
                    End If
                    .Where = .Where & " sg.enterprise_id= '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' and sg.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
                    .OrderBy = "order by dt.description"
                End With

                ' DBLoadArray fills aryDocType as (column, row) with rows starting at 1: column 1
                ' is doc_type_id and column 2 is the description. Each item shows the description,
                ' and its ItemData is the id and the description joined by a tab.
                ErrNumber = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, aryDocType, iListIndex, intRowCount))

                If intRowCount > 0 Then
                    For i = 1 To intRowCount
                        .ListItems.Add(-1, Nothing, aryDocType(2, i), Nothing, Nothing, 0, False, True, Nothing, aryDocType(1, i) & vbTab & aryDocType(2, i))
                    Next
                End If

            End With

            ' The profile list has its quotes removed and is split on commas. For example,
            ' "'12','15'" becomes "12" and "15". Each non-empty id is compared with the first tab
            ' field of every item's ItemData, and the first match is checked.
            If gcODBC.GetUserPref(PreferenceKeyID.ngSetDefaultToCurrentDocType, False) Then
                'if the pref for showing all doc types is set on this machine
                'and there is a default doc type in the user profile set each item matching to checked
                If (Not msDocTypeList = vbNullString) And (Not gbUseCustomChartXML) Then
                    vDocTypes = Split(Replace(msDocTypeList, "'", vbNullString), ",")
                    For i = 0 To UBound(vDocTypes)
                        'make sure not a NULL value
                        If vDocTypes(i) <> vbNullString Then
                            'loop through the list box of doc types to see if the doc type in the profile is present
                            For icount = 0 To cboDocType.ListCount - 1
                                'if so then set the list index versus highlighting the first item in the list
                                If gcMisc.StringParse(CStr(cboDocType.ItemData(CInt(icount))), vbTab, 1, 0) = vDocTypes(i) Then
                                    cboDocType.ListItems(CInt(icount)).Selected = True
                                    mbDocTypeDirty = True 'set flag so list doesn't save unchecked list
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                End If
            End If

            ' Categories are the distinct ones assigned with object_type 'O' whose delete_ind is
            ' not 'Y'. Their items use the same id-tab-description ItemData layout as the doc
            ' types.
            With cboCategory

                .Clear()
                .Sorted = False
                .MultiSelect = True
                .CheckList = True

                With mcTrans
                    .Init()
                    .Trans = "Select"
                    .Columns = "distinct vm.cat_id,vm.cat_desc"
                    .Table = "view_cat_assign_mstr va inner join view_categories_mstr vm on vm.cat_id=va.cat_id"
                    .Where = "Where va.object_type='O' and vm.delete_ind<>'Y'"
                    .OrderBy = "order by vm.cat_desc"
                End With

                ' intRowCount is overwritten here with the category row count, replacing the
                ' doc-type count from the earlier load.
                ErrNumber = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, arycat, iListIndex, intRowCount))

                If intRowCount > 0 Then
                    For i = 1 To intRowCount
                        .ListItems.Add(-1, Nothing, arycat(2, i), Nothing, Nothing, 0, False, True, Nothing, arycat(1, i) & vbTab & arycat(2, i))
                    Next
                End If

            End With
        End If

        'get the field length for the doc # to the max length of all doc types
        txtDocNbr.MaxLength = 38

        ' Exit Sub keeps a normal run from falling through into ErrorHandler.
        Exit Sub

ErrorHandler:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadControls")

    End Sub 'LoadControls

    ''' <summary>
    ''' sEnrollStatus is passed ByRef, so trimming it also rewrites the caller's variable. Only the
    ''' first item whose tab field 1 of TagVariant equals the trimmed value is checked; if nothing
    ''' matches, no item changes.
    ''' </summary>
    Private Sub SetEnrollStatus(ByRef sEnrollStatus As String)
        Dim iCounter As Short
        sEnrollStatus = Trim(sEnrollStatus)

        For iCounter = 0 To cboEnrollStatus.ListItems.Count - 1
            If Trim(gcMisc.StringParse(CStr(cboEnrollStatus.ListItems.Item(iCounter).TagVariant), vbTab, 1, 1)) = sEnrollStatus Then
                cboEnrollStatus.ListItems.Item(iCounter).Selected = True
                Exit For
            End If
        Next iCounter
    End Sub

    ''' <summary>
    ''' External system names are loaded into cboExtType in name order, with the id as the second
    ''' column. DBTransMulti is given the form-level miNumCols and mlNumRows, which
    ''' PopulateSpecialty passes to it as well.
    ''' </summary>
    Private Sub PopulateExternalType()
        Dim ErrNumber As Short

        With mcTrans
            .Init()
            .Trans = "Select"
            .Table = "external_system"
            .Columns = "external_system_name, external_system_id"
            .Where = Nothing
            .OrderBy = "order by external_system_name"
        End With

        ErrNumber = gcMisc.Process(gcODBC.DBTransMulti(cboExtType, mcTrans, miNumCols, mlNumRows))
    End Sub

    ''' <summary>
    ''' Rows with an empty description are left out, so every specialty entry has visible text.
    ''' </summary>
    Private Sub PopulateSpecialty()
        Dim ErrNumber As Short

        With mcTrans
            .Init()
            .Trans = "Select"
            .Table = "specialty_mstr"
            .Columns = "description, specialty_code"
            .Where = " WHERE description <> ''  "
            .OrderBy = "order by description"
        End With

        ErrNumber = gcMisc.Process(gcODBC.DBTransMulti(cboSpecialty, mcTrans, miNumCols, mlNumRows))
    End Sub
    '#End Region

    '#Region "Method - Private InitSearch"
    Private Sub InitSearch()
        ' Holds the View By value that is read below as a string and compared with fixed numeric
        ' text.
        Dim vCurrentViewBy As Object

        ' Each call drops any earlier provider search object and builds a new one, so all of its
        ' settings are applied again from scratch.
        mcProviderSearch = Nothing

        mcProviderSearch = New MITAREXSearch(gcMisc, gcODBC)

        With mcProviderSearch
            'Set the whole object information.
            .TextBox = txtProvider
            .Button = cmdProvider
            .ListBox = lstSearch
            .Timer = tmrSearch
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .ListBox.MMMisc = .MMMisc
            .ListBox.MMODBC = .MMODBC
            .FormCancel = cmdClose
            .SetDefault()
            ' The search offsets are in twips, so the form's pixel position is converted first. At
            ' 96 DPI, a Left of 100 px gives 1500 twips. The result is held at 32767 twips,
            ' about 2184 px, so a larger value does not overflow.
            .TextBoxLeftOffset = CShort(Math.Min(VB6.Support.PixelsToTwipsX(Me.Left), Short.MaxValue))
            .TextBoxTopOffset = CShort(Math.Min(VB6.Support.PixelsToTwipsY(Me.Top), Short.MaxValue))
            .SelectFromList = False
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            ' A value of "2" searches referring providers; in a multi-practice enterprise they are
            ' also limited through practice_mstr_files rows of type 'PR' for the current practice.
            ' The values "3", "6", "8" and "9" search attending providers linked to the practice
            ' that are not deleted. No other value sets TransTables or TransWhereBase here.
            vCurrentViewBy = gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex)
            Select Case vCurrentViewBy
                Case CStr(2)
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ngMultiPracticeOrganization, False) Then
                        .TransTables = "provider_mstr p, practice_mstr_files pmf"
                        .TransWhereBase = "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'" & " and pmf.mstr_file_type = 'PR'" & " and pmf.mstr_file_id = p.provider_id and provider_type_referring_ind = 'Y' and (delete_ind = 'N')"
                    Else
                        .TransTables = "provider_mstr p"
                        .TransWhereBase = "where (delete_ind = 'N') and provider_type_referring_ind = 'Y' "
                    End If
                Case CStr(3),
                     CStr(6),
                     CStr(8),
                     CStr(9)
                    .TransTables = "provider_mstr p, provider_practice_mstr ppm"
                    .TransWhereBase = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'" & " and attending_ind = 'Y' and ppm.provider_id = p.provider_id and (ppm.delete_ind IS NULL OR ppm.delete_ind <> 'Y') And (p.delete_ind = 'N')"
            End Select
            .TransColumns = "p.provider_id,description,address_line_1,address_line_2,city,state,zip,country_id"
            .TransFormat(3) = 63
            ' At most 30 rows are fetched. Column 0 holds provider_id with a width of 0, so it is
            ' kept but not shown, and the search matches on column 1.
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 100
            .ColumnWidth(2) = 7
            ' Go is called only after every property is set, so the search starts with the
            ' complete configuration.
            .Go()
        End With
    End Sub 'InitSearch

    ''' <summary>
    ''' Builds the user-defined search the same way as the provider search. It reads mstr_lists
    ''' entries of the list type returned by GetUDSearchFieldCriteria, excludes rows whose
    ''' delete_ind is 'Y' (null counts as not deleted), and limits rows to the current enterprise.
    ''' The item id is a zero-width hidden first column.
    ''' </summary>
    Private Sub InitUDPersonSearch()

        mcUDPersonSearch = Nothing

        mcUDPersonSearch = New MITAREXSearch(gcMisc, gcODBC)

        With mcUDPersonSearch
            .TextBox = txtUDSearch
            .Button = cmdUDSearch
            .ListBox = lstUDSearch
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .ListBox.MMMisc = .MMMisc
            .ListBox.MMODBC = .MMODBC
            .Timer = tmrUDSearch
            .FormCancel = cmdClose
            .SetDefault()
            .TextBoxLeftOffset = CShort(Math.Min(VB6.Support.PixelsToTwipsX(Me.Left), Short.MaxValue))
            .TextBoxTopOffset = CShort(Math.Min(VB6.Support.PixelsToTwipsY(Me.Top), Short.MaxValue))
            .SelectFromList = False
            .ListItems = 3
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = '" & Replace(gcAppHelper.GetUDSearchFieldCriteria(), "'", "''") & "'" & _
                  " and (delete_ind is null or delete_ind <> 'Y') " & _
                  " and enterprise_id='" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With
    End Sub 'InitUDPersonSearch
    '#End Region

    Private Sub ClearViewByControls()
        ' Each combo gets both ListIndex = -1 and an empty Text, which clears the selection and
        ' any typed text. msProvider and the provider, appointment-date and room boxes are reset
        ' as well.
        cboSpecialty.ListIndex = -1
        cboSpecialty.Text = vbNullString
        cboLocation.ListIndex = -1
        cboLocation.Text = vbNullString
        cboRendering.ListIndex = -1
        cboRendering.Text = vbNullString
        msProvider = Nothing
        txtProvider.Text = vbNullString
        txtApptDate.Text = vbNullString
        txtRoom.Text = vbNullString
    End Sub

End Class
