' Runs a modal dialog that adds or edits one support-role contact for a person: name, birth date,
' address, relationship, three phone numbers with comments, and a multi-select list of support
' role codes. The caller sets PersonID and optionally SupportRoleID, RelationCode and
' RelatedPersonID, calls Go, and then reads Status. Load fills the controls through the SQL
' dispatcher, either by copying a related person's details or by reading the existing row. While
' it does so, mbLoading stops the change handlers from marking the form dirty. Saving runs from
' cmdOK_Click or the closing prompt: validation, a duplicate check, then either a direct insert or
' a queued delete, update and insert batch built in macTransTS.
Imports GalraNo.Epm
Imports GalraNo.Epm.Components.AppHelper

Partial Public Class NGSupportRoleInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each value selects one Case branch of the SQL routine. Delete and Update are meant to run as
    ''' a pair, in that order.
    ''' </summary>
    Private Enum SQLConstants 'Local enumurations
        ngSQLSetMaxLengths = 1
        ngSQLOpen = 2
        ngSQLInsert = 3
        ngSQLUpdate = 4
        ngSQLDelete = 5
        ngSQLLoad = 6
    End Enum

    ''' <summary>
    ''' Statement builder shared by the max-length setup and by the support role code query in the
    ''' open branch. Each use calls Init first, so settings from an earlier use do not carry over.
    ''' </summary>
    Private mcTrans As New Components.Odbc.MITAREXTransType
    ''' <summary>
    ''' Created in InitZip. The txtZip Enter and Leave handlers call into it, so InitZip has to run
    ''' before those controls can take focus.
    ''' </summary>
    Private mcZip As Components.ZipCode.MITAREXZipCode
    ''' <summary>
    ''' Value exposed through Status. The buttons and the closing prompt set it to 3011 or 3006, and
    ''' the SQL error path resets it to 0, which is how callers inside this form detect a failed
    ''' database step.
    ''' </summary>
    Private miStatus As Short
    ''' <summary>
    ''' Cleared after a successful insert or update, so that FormClosing does not ask to save again.
    ''' </summary>
    Private mbDirty As Boolean 'Flag set if any changes are made on the form
    Private mbLoading As Boolean 'Flag,true if form is loading
    ''' <summary>
    ''' Set by ValidateData and CheckDuplicate. cmdOK_Click resets it to False before each attempt
    ''' and stops when it comes back True.
    ''' </summary>
    Private mbCancel As Boolean 'Cancel flag,used to bail out of functions
    ''' <summary>
    ''' True only when a SupportRoleID was supplied before Load. It chooses update over insert and
    ''' suppresses the duplicate prompt.
    ''' </summary>
    Private mbSupportRoleExists As Boolean
    Private msPersonID As String
    Private msRelationCode As String
    Private msSupportRoleID As String
    Private msRelatedPersonID As String
    ''' <summary>
    ''' Result grid filled by CheckDuplicate; element (1,1) holds the row count.
    ''' </summary>
    Private masTemp(,) As String
    ''' <summary>
    ''' Batch shared by the delete and update modes. Slot 1 holds the delete of the old role codes,
    ''' slot 2 the row update, and slot 3 onward the new code inserts. Slot 0 is left unused.
    ''' </summary>
    Private macTransTS() As Components.Odbc.MITAREXTransTSType

#Region "Local Constants"
    'used to map to summary grids, will reduce code changes when inserting line items
    'used to make base entries in array
    Private Const ngHomePhone As Short = 0
    ''' <summary>
    ''' These values match the indexes this file uses on txtContactPhone and txtContactComment: 0
    ''' home, 1 work, 2 cell.
    ''' </summary>
    Private Const ngWorkPhone As Short = 1
    Private Const ngCellPhone As Short = 2
#End Region

    ''' <summary>
    ''' Builds the zip lookup helper and points it at this form's address controls. Once a zip is
    ''' entered, the helper can fill city, state, country and county, move focus to the home phone,
    ''' and apply the area code to each registered phone box.
    ''' </summary>
    Private Sub InitZip()
        'call to use global common dialog object
        mcZip = New Components.ZipCode.MITAREXZipCode(gcMisc, gcODBC, gcEventsSettings, gcPlaybook)

        'set our objects to be traversed
        With mcZip
            .Zip = txtZip(0)
            .City = txtCity(0)

            'included here to support countries other than US
            .State = _cboState_0
            .Country = _cboCountry_0
            .County = _cboCounty_0
            .NextFocus = txtContactPhone(0)
            .Cancel = cmdCancel

            ' All three phone boxes are registered, so one zip lookup can supply the area code for
            ' home, work and cell.
            .AddAreaCode(CType(txtContactPhone(0), Components.UI.MITAREXMaskedTextBoxEx))
            .AddAreaCode(CType(txtContactPhone(1), Components.UI.MITAREXMaskedTextBoxEx))
            .AddAreaCode(CType(txtContactPhone(2), Components.UI.MITAREXMaskedTextBoxEx))
            .SetDefault()

            'included here to support countries other than US
            .TabIndexBlankZip = txtZip(0).TabIndex
            ' Called last, after every target control and the tab index have been assigned.
            .MMInit()
        End With

    End Sub

    ''' <summary>
    ''' Applies the shared form defaults and restricts the three phone boxes to numeric input. It
    ''' also caps the birth date at the database server's current date rather than the local clock.
    ''' </summary>
    Private Sub FormUseObjects()

        With gcMisc
            .SetFormDefaults(Me, True)
        End With

        With gcEventsSettings
            .UseObject(txtContactPhone(0), GalraNo.Epm.Components.EventSettings.EventAction.ngNumbers, Nothing)
            .UseObject(txtContactPhone(1), GalraNo.Epm.Components.EventSettings.EventAction.ngNumbers, Nothing)
            .UseObject(txtContactPhone(2), GalraNo.Epm.Components.EventSettings.EventAction.ngNumbers, Nothing)
        End With

        'set maxdate to current date
        txtBirthDate.MaxDate = CDate(gcODBC.DBGetDateTime("MM/DD/YYYY"))

    End Sub

    ''' <summary>
    ''' Single data-access routine for the form, switched on eMode. Each branch names a table and
    ''' columns on a statement builder and lists the controls in the same order as the columns, so
    ''' slot N of the control array pairs with the Nth column. Open and Load fill controls from the
    ''' database; Insert, Update and Delete write to it. An error in any branch goes to LocalError.
    ''' </summary>
    Private Sub SQL(ByRef eMode As SQLConstants)

        Dim iHold As Short
        Dim iCount As Integer
        Dim iRowIdx As Integer
        Dim iRows As Integer
        Dim iColumns As Short
        Dim iCol As Short
        Dim iRow As Short
        Dim iListIndex As Short
        Dim iLoop As Integer

        ' Slots are used from 1 upward and slot 0 is unused. The longest column list here has 18
        ' entries, which fits within slots 1 to 21.
        Dim asTrans(21) As Object
        ' Used from slot 1 to slot 19, one slot per column in the max-length list.
        Dim aiSaveText(19) As Object
        Dim cTrans As New Components.Odbc.MITAREXTransType
        ' Stays Nothing until Insert finds a selected role, then grows by one slot per selected
        ' role.
        Dim acTransTS() As Components.Odbc.MITAREXTransTSType

        Dim sGUID As String

        Dim curServerDateTime As Data.ServerDateTime
        ' Stays 0 unless time zones are enabled, so the timestamp variables are written as "0" in
        ' that case.
        Dim modifyTime As Integer


        ' Errors jump to LocalError and are shown through MMErrorMsg. This routine does not raise
        ' them again; it resets miStatus to 0, which callers such as cmdOK_Click check before closing.
        On Error GoTo LocalError

        Select Case eMode
            Case SQLConstants.ngSQLSetMaxLengths
                ' Adds support for using the text length from ml_table_column
                ' instead of the hard-coded length issue on the screen.
                iCol = 1
                ' Pairs each control with its table column so that the helper can apply the
                ' column's maximum length to the control.
                With mcTrans
                    .Init()
                    .Table = "person_support_role"
                    .Columns = "first_name, last_name, middle_name, date_of_birth, address_type, address_line_1, address_line_2"
                    .Columns = .Columns & ", city, state, zip, relation_code, support_role_id, home_phone, home_phone_comment"
                    .Columns = .Columns & ", work_phone, work_phone_ext, work_phone_comment, cell_phone, cell_phone_comment"

                    ' Slot order must match the column order above. For example, slot 5 is
                    ' cboAddressType against address_type, and slot 12 is cboSupportRole against
                    ' support_role_id.
                    aiSaveText(iCol) = txtFirst
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtLast
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtMiddle
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtBirthDate
                    iCol = iCol + 1
                    aiSaveText(iCol) = cboAddressType
                    ' CodeListFile is set at the same index as its control, here slot 5, and
                    ' likewise at 9, 11 and 12 for state, relation and support role.
                    .CodeListFile(iCol) = "ml_address_type"
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtAddress1
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtAddress2
                    iCol = iCol + 1
                    aiSaveText(iCol) = _txtCity_0
                    iCol = iCol + 1
                    aiSaveText(iCol) = _cboState_0
                    .CodeListFile(iCol) = "ct_state"
                    iCol = iCol + 1
                    aiSaveText(iCol) = _txtZip_0
                    iCol = iCol + 1
                    aiSaveText(iCol) = cboRelationship
                    .CodeListFile(iCol) = "ct_relation"
                    .CodeListFileFormat(iCol) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText
                    iCol = iCol + 1
                    aiSaveText(iCol) = cboSupportRole
                    .CodeListFile(iCol) = "ct_support_role" ' NonEntity code list
                    .CodeListFileFormat(iCol) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtContactPhone(0) 'home
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtContactComment(0)
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtContactPhone(1) 'work
                    iCol = iCol + 1
                    aiSaveText(iCol) = _txtContactExt_0
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtContactComment(1)
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtContactPhone(2) 'cell
                    iCol = iCol + 1
                    aiSaveText(iCol) = txtContactComment(2)


                End With
                ' Uses mcTrans and aiSaveText together; neither is used again in this branch.
                gcMisc.Process(gcODBC.DBSetMaxLengths(aiSaveText, mcTrans, Nothing))

            ' Reads the existing row for this person and support role into the controls, then
            ' marks the list items whose codes are stored in the cross-reference table.
            Case SQLConstants.ngSQLOpen
                With cTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "person_support_role"
                    .Columns = "last_name, first_name, middle_name, date_of_birth"
                    .Columns = .Columns & ", address_line_1, address_line_2, city, state, zip, relation_code, address_type"
                    .Columns = .Columns & ", home_phone, home_phone_comment, work_phone, work_phone_ext, work_phone_comment"
                    .Columns = .Columns & ", cell_phone, cell_phone_comment"
                    ' Single quotes in the keys are doubled so that the values stay inside the SQL
                    ' string literals.
                    .Where = "WHERE person_id = '" & Replace(msPersonID, "'", "''") & "' and support_role_id = '" & Replace(msSupportRoleID, "'", "''") & "'"
                    asTrans(1) = txtLast
                    asTrans(2) = txtFirst
                    asTrans(3) = txtMiddle
                    asTrans(4) = txtBirthDate
                    asTrans(5) = txtAddress1
                    asTrans(6) = txtAddress2
                    asTrans(7) = _txtCity_0
                    asTrans(8) = _cboState_0
                    asTrans(9) = txtZip(0)
                    asTrans(10) = cboRelationship
                    asTrans(11) = cboAddressType
                    asTrans(12) = txtContactPhone(0) 'home
                    asTrans(13) = txtContactComment(0)
                    asTrans(14) = txtContactPhone(1) 'work
                    asTrans(15) = _txtContactExt_0
                    asTrans(16) = txtContactComment(1)
                    asTrans(17) = txtContactPhone(2) 'cell
                    asTrans(18) = txtContactComment(2)

                    ' Column 4 is date_of_birth, matching asTrans(4) = txtBirthDate.
                    .FormatCol(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDate

                End With
                ' Fills the 18 controls in slot order from the row that matches the WHERE clause.
                gcMisc.Process(gcODBC.DBTransSingle(asTrans, cTrans, Nothing))

                'load support roles
                Dim iSelect As Integer
                Dim asType(0, 0) As String

                ' mcTrans is re-initialised here, so the max-length setup from Load must have
                ' finished using it first.
                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .Columns = "support_role_code"
                    .Table = "person_supp_role_xref"
                    .Where = "where support_role_id = '" & Replace(msSupportRoleID, "'", "''") & "' "
                    aiSaveText(1) = cboSupportRole
                End With
                'load the array
                gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asType, iColumns, iRows, Nothing))

                'now loop through the array and set the appropriate boxes on
                'if the list items are selected
                If iRows > 0 And cboSupportRole.ListCount > 0 Then
                    ' Remembers the index of the last list item matched, or -1 if none matched.
                    iSelect = -1
                    ' asType is indexed (column, row) and rows start at 1, so asType(1, iLoop) is
                    ' the code in row iLoop.
                    For iLoop = 1 To iRows 'row array starts with 1 to columns
                        'see if value in array is in the cboSupportRole's itemdata and highlight it
                        For iRow = 0 To cboSupportRole.ListItems.Count - 1
                            ' The code is compared, ignoring case, with the first tab-separated
                            ' field of the item's TagVariant. For example, a stored code "ABC"
                            ' matches an item whose tag is "abc", followed by a tab and other
                            ' fields.
                            If LCase(gcMisc.StringParse(cboSupportRole.ListItems(iRow).TagVariant, vbTab, 1, 1)) = LCase(asType(1, iLoop)) Then
                                ' Set while items are selected from code and cleared after the
                                ' loop.
                                cboSupportRole.mbProcessing = True
                                cboSupportRole.ListItems.Item(iRow).Selected = True
                                iSelect = iRow
                                Exit For
                            End If
                        Next
                    Next
                    cboSupportRole.mbProcessing = False
                    'set the last item as the selected row to set the correct text
                    If iSelect > -1 Then
                        ' Selecting the last match again makes the combo's text reflect that item.
                        ' With matches at items 2 and 5, iSelect ends at 5.
                        cboSupportRole.ListItems(iSelect).Selected = True
                    End If
                End If

            Case SQLConstants.ngSQLInsert
                ' The server reference id is used as the timestamp value only when time zones are
                ' enabled.
                curServerDateTime = New Data.ServerDateTime
                If Data.TimeZoneDbHelper.TimeZonesEnabled Then
                    modifyTime = curServerDateTime.ReferenceId
                End If

                ' The new GUID becomes this row's support_role_id and is reused below as the key
                ' for every cross-reference row.
                sGUID = gcODBC.CreateGUID()

                With cTrans
                    .Init()
                    .Trans = "INSERT"
                    .Table = "person_support_role "
                    .Columns = "last_name, first_name, middle_name, date_of_birth, address_type_id"
                    .Columns = .Columns & ", address_line_1, address_line_2, city, state, zip, relation_code"
                    .Columns = .Columns & ", home_phone, home_phone_comment, work_phone, work_phone_ext"
                    .Columns = .Columns & ", work_phone_comment, cell_phone, cell_phone_comment"
                    ' These columns take their values from Vars, not from controls. Vars(1) to
                    ' Vars(6) follow this order.
                    .VarColumns = "practice_id, person_id, support_role_id, address_type, create_timestamp_tz, modify_timestamp_tz"
                    .Vars(1) = gcMisc.PracticeID
                    .Vars(2) = msPersonID
                    .Vars(3) = sGUID
                    .Vars(4) = cboAddressType.Text
                    .Vars(5) = CStr(modifyTime)
                    .Vars(6) = CStr(modifyTime)

                    asTrans(1) = txtLast
                    asTrans(2) = txtFirst
                    asTrans(3) = txtMiddle
                    asTrans(4) = txtBirthDate

                    ' cboAddressType feeds two columns: address_type_id through FormatCol(5), and
                    ' address_type as plain text through Vars(4).
                    asTrans(5) = cboAddressType
                    asTrans(6) = txtAddress1
                    asTrans(7) = txtAddress2
                    asTrans(8) = txtCity(0)
                    asTrans(9) = _cboState_0
                    asTrans(10) = txtZip(0)
                    asTrans(11) = cboRelationship
                    asTrans(12) = txtContactPhone(0) 'home
                    asTrans(13) = txtContactComment(0)
                    asTrans(14) = txtContactPhone(1) 'work
                    asTrans(15) = _txtContactExt_0
                    asTrans(16) = txtContactComment(1)
                    asTrans(17) = txtContactPhone(2) 'cell
                    asTrans(18) = txtContactComment(2)
                    .FormatCol(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDate
                    .FormatCol(5) = GalraNo.Epm.Components.Odbc.TransTypeFormat.STP_CT_ADDRESS_TYPE
                    .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.ngSIGTIMESTAMP_TZ
                End With
                ' No GenSQL flag is set here. The main row goes through DBTransSingle directly,
                ' before any role rows are built.
                gcMisc.Process(gcODBC.DBTransSingle(asTrans, cTrans, Nothing))

                'Add support rolls
                'had an invalid listcount for first round(cboSupportRole.ListCount=0) on inserting a new support
                'This would cause failure on the first one inserted and activated the rollback flag to not save the person
                ' fix is to match the update logic to use listcount-1, makes more sense as value is a 0 based index
                iListIndex = 0
                ' Role rows go into slots 1 upward. The first selected role makes the array two
                ' slots long (indices 0 and 1).
                iHold = 0
                For iLoop = 0 To cboSupportRole.ListCount - 1
                    If cboSupportRole.Items(iLoop).Selected Then
                        iHold = iHold + 1
                        ReDim Preserve acTransTS(iHold)

                        acTransTS(iHold) = New Components.Odbc.MITAREXTransTSType
                        With cTrans
                            .Init()
                            .Trans = "INSERT"
                            .Table = "person_supp_role_xref"
                            .VarColumns = "support_role_id, support_role_code"
                            .Vars(1) = sGUID
                            .Vars(2) = cboSupportRole.Items(iLoop).TagVariant
                            .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.ngSIGTIMESTAMP_TZ
                            ' With GenSQL set to -1, the statement text is read from cTrans.Sql
                            ' after this call and placed in the batch.
                            .GenSQL = -1
                        End With
                        gcMisc.Process(gcODBC.DBTransSingle(asTrans, cTrans, Nothing))

                        acTransTS(iHold).Sql = cTrans.Sql
                    End If
                Next

                ' Runs the queued cross-reference inserts, one per selected role, in list order.
                gcMisc.Process(gcODBC.DBExecManyTS(acTransTS, False, False))

            Case SQLConstants.ngSQLUpdate

                ' Preserve keeps slot 1, which the Delete branch has just filled. Without that
                ' prior call, slot 1 would be empty when the batch runs.
                ReDim Preserve macTransTS(2)
                curServerDateTime = New Data.ServerDateTime()
                If Data.TimeZoneDbHelper.TimeZonesEnabled Then
                    modifyTime = curServerDateTime.ReferenceId
                End If

                ' Slot 2 receives the row update, so it runs after the delete in slot 1.
                macTransTS(2) = New Components.Odbc.MITAREXTransTSType
                With cTrans
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "person_support_role"
                    ' Identifies the existing row by person and support role id, both
                    ' quote-escaped.
                    .Where = "WHERE person_id = '" & Replace(msPersonID, "'", "''") & "' and support_role_id = '" & Replace(msSupportRoleID, "'", "''") & "'"
                    .Columns = "last_name, first_name, middle_name, date_of_birth, address_line_1, address_line_2"
                    .Columns = .Columns & ", city, state, zip, relation_code, address_type_id, home_phone"
                    .Columns = .Columns & ", home_phone_comment, work_phone, work_phone_ext, work_phone_comment"
                    .Columns = .Columns & ", cell_phone, cell_phone_comment"
                    .VarColumns = "address_type, modify_timestamp_tz"
                    .Vars(1) = cboAddressType.Text
                    .Vars(2) = CStr(modifyTime)
                    asTrans(1) = txtLast
                    asTrans(2) = txtFirst
                    asTrans(3) = txtMiddle
                    asTrans(4) = txtBirthDate

                    asTrans(5) = txtAddress1
                    asTrans(6) = txtAddress2
                    asTrans(7) = _txtCity_0
                    asTrans(8) = _cboState_0
                    asTrans(9) = txtZip(0)
                    asTrans(10) = cboRelationship
                    asTrans(11) = cboAddressType
                    asTrans(12) = txtContactPhone(0) 'home
                    asTrans(13) = txtContactComment(0)
                    asTrans(14) = txtContactPhone(1) 'work
                    asTrans(15) = _txtContactExt_0
                    asTrans(16) = txtContactComment(1)
                    asTrans(17) = txtContactPhone(2) 'cell
                    asTrans(18) = txtContactComment(2)
                    .FormatCol(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDate
                    .FormatCol(11) = GalraNo.Epm.Components.Odbc.TransTypeFormat.STP_CT_ADDRESS_TYPE
                    .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.ngSIGTIMESTAMP_TZ
                    ' The update is only built here; it runs later as part of the batch.
                    .GenSQL = -1
                End With
                gcMisc.Process(gcODBC.DBTransSingle(asTrans, cTrans, Nothing))

                macTransTS(2).Sql = cTrans.Sql
                ' Role inserts are queued only when the combo shows a selection. The old codes are
                ' still deleted through slot 1 either way.
                If cboSupportRole.Text <> String.Empty Then
                    'Add support rolls
                    iHold = 2
                    ' Each selected item adds one insert, keyed by the existing support role id,
                    ' starting at slot 3. For example, two selections fill slots 3 and 4.
                    For iLoop = 0 To cboSupportRole.ListCount - 1
                        If cboSupportRole.Items(iLoop).Selected Then
                            iHold = iHold + 1
                            ReDim Preserve macTransTS(iHold)

                            macTransTS(iHold) = New Components.Odbc.MITAREXTransTSType
                            With cTrans
                                .Init()
                                .Trans = "INSERT"
                                .Table = "person_supp_role_xref"
                                .VarColumns = "support_role_id, support_role_code"
                                .Vars(1) = msSupportRoleID
                                .Vars(2) = cboSupportRole.Items(iLoop).TagVariant
                                .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.ngSIGTIMESTAMP_TZ
                                .GenSQL = -1
                            End With
                            gcMisc.Process(gcODBC.DBTransSingle(asTrans, cTrans, Nothing))

                            macTransTS(iHold).Sql = cTrans.Sql
                        End If
                    Next
                End If

                ' Runs the delete, the update and the inserts in slot order, so the stored role
                ' codes are replaced by the current selection.
                gcMisc.Process(gcODBC.DBExecManyTS(macTransTS, False, False))

            Case SQLConstants.ngSQLDelete
                'delete support roles
                ReDim Preserve macTransTS(1)
                ' This branch only queues the DELETE; the Update branch runs it as part of the
                ' batch. The routine that calls Delete must call Update next.
                macTransTS(1) = New Components.Odbc.MITAREXTransTSType
                macTransTS(1).Sql = "DELETE FROM person_supp_role_xref WHERE support_role_id = '" & Replace(msSupportRoleID, "'", "''") & "'"

            ' Copies a related person's details from the person table into the empty form. Its
            ' day_phone columns fill the work phone, extension and comment controls.
            Case SQLConstants.ngSQLLoad
                With cTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "person"
                    .Columns = "last_name, first_name, middle_name, date_of_birth"
                    .Columns = .Columns & ", address_line_1, address_line_2, city, state, zip,  address_type"
                    .Columns = .Columns & ", home_phone, home_phone_comment, day_phone, day_phone_ext, day_phone_comment"
                    .Columns = .Columns & ", cell_phone, cell_phone_comment"
                    ' Filters on the related person's id, not on msPersonID.
                    .Where = "WHERE person_id = '" & Replace(msRelatedPersonID, "'", "''") & "'"
                    asTrans(1) = txtLast
                    asTrans(2) = txtFirst
                    asTrans(3) = txtMiddle
                    asTrans(4) = txtBirthDate
                    asTrans(5) = txtAddress1
                    asTrans(6) = txtAddress2
                    asTrans(7) = _txtCity_0
                    asTrans(8) = _cboState_0
                    asTrans(9) = txtZip(0)
                    asTrans(10) = cboAddressType
                    asTrans(11) = txtContactPhone(0) 'home
                    asTrans(12) = txtContactComment(0)
                    asTrans(13) = txtContactPhone(1) 'work
                    asTrans(14) = _txtContactExt_0
                    asTrans(15) = txtContactComment(1)
                    asTrans(16) = txtContactPhone(2) 'cell
                    asTrans(17) = txtContactComment(2)

                    .FormatCol(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDate
                End With
                gcMisc.Process(gcODBC.DBTransSingle(asTrans, cTrans, Nothing))

                iCount = -1

                ' iCount runs in step with iRowIdx, from 0 to Count-1.
                For iRowIdx = 0 To cboRelationship.ListItems.Count - 1
                    iCount = iCount + 1
                    ' Selects the item whose text equals the supplied relation code, and does so
                    ' only when no relationship is chosen yet. The loop stops at the first match.
                    If msRelationCode = cboRelationship.Items(iCount).Text And cboRelationship.Text = vbNullString Then
                        cboRelationship.SelectedIndex = cboRelationship.Items(iCount).Index
                        Exit For
                    End If
                Next
        End Select

        ' Skips the error handler when no error occurred.
        GoTo ExitSub

LocalError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
        ' A failed step resets the status to 0; the cmdOK_Click and FormClosing code checks for
        ' 3011 to detect the failure.
        miStatus = 0

ExitSub:
        cTrans = Nothing
        ' Runs on both the normal and the error path, and clears the control references held in
        ' asTrans.
        System.Array.Clear(asTrans, 0, asTrans.Length)

    End Sub

    ''' <summary>
    ''' Shows the dialog modally. The properties must be set before this call because Load reads
    ''' them.
    ''' </summary>
    Public Sub Go()
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Counts the rows for this person with the same trimmed first and last name. For a new record
    ''' with a nonzero count, it asks whether to continue; Cancel sets mbCancel.
    ''' </summary>
    Private Sub CheckDuplicate()

        ' This local variable hides the shared mcTrans field, so the query here leaves the field
        ' untouched.
        Dim mcTrans As New Components.Odbc.MITAREXTransType
        Dim iRows As Integer
        Dim iColumns As Short
        Dim iAnswer As Short

        mbCancel = False
        Try
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "person_support_role"
                .Columns = "count(*)"

                .Where = "WHERE person_id = '" & Replace(msPersonID, "'", "''") & "'"
                .Where = .Where & "AND first_name = '" & Replace(Trim$(txtFirst.Text), "'", "''") & "'"
                .Where = .Where & "AND last_name = '" & Replace(Trim$(txtLast.Text), "'", "''") & "'"
            End With
            gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masTemp, iColumns, iRows, Nothing))

            ' masTemp(1,1) is the count(*) value. A count of 0, or an existing record, skips the
            ' prompt.
            If CDbl(masTemp(1, 1)) <> 0 AndAlso Not mbSupportRoleExists Then
                iAnswer = MsgBox("Potential duplicate support role records have been found.  To continue entry of the current person click OK.  To update one of the existing records click Cancel, then re-open the existing support role record and edit the appropriate field.", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "GalraNo")
            End If

            ' With no prompt, iAnswer stays 0, neither case matches, and mbCancel remains False.
            Select Case iAnswer
                Case MsgBoxResult.Ok
                    Exit Sub
                Case MsgBoxResult.Cancel 'cancel
                    mbCancel = True
            End Select

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Checks that first name, last name, relationship and support role are filled in, then sets
    ''' mbCancel if any check fails. bFlag is passed on to ValidateForm; Load passes False and OK
    ''' passes True.
    ''' </summary>
    Private Sub ValidateData(ByRef bFlag As Boolean)
        Dim bResult As Boolean
        ' Slots 1 to 4 each belong to one required field. A slot left Nothing means that field
        ' passed.
        Dim aoFocus(4) As Object
        Dim avLabel(4) As Object

        If txtFirst.Text = String.Empty Then
            aoFocus(1) = txtFirst
            avLabel(1) = lblFirst
        End If

        If txtLast.Text = String.Empty Then
            aoFocus(2) = txtLast
            avLabel(2) = lblLast
        End If

        If cboRelationship.Value = String.Empty Then
            aoFocus(3) = cboRelationship
            avLabel(3) = lblRelationship
        End If

        If cboSupportRole.Value = String.Empty Then
            aoFocus(4) = cboSupportRole
            avLabel(4) = lblSupportRole
        End If

        If bFlag Then
            bResult = gcMisc.ValidateForm(aoFocus, avLabel, True)
        Else
            bResult = gcMisc.ValidateForm(aoFocus, avLabel, False)
        End If

        ' When ValidateForm passes, the combos' displayed text is checked as well. An empty one
        ' triggers a message, takes the focus and cancels the save.
        If Not bResult Then
            mbCancel = True
        ElseIf cboRelationship.Text = vbNullString Or cboSupportRole.Text = vbNullString Then
            MsgBox("Please select a relationship and support role.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Add Support Role")
            If cboRelationship.Text = vbNullString Then
                cboRelationship.Focus()
            Else
                cboSupportRole.Focus()
            End If
            mbCancel = True
        End If
    End Sub


    ''' <summary>
    ''' These write-only properties store values that Load and the SQL branches read, so they must
    ''' be set before Go.
    ''' </summary>
    Public WriteOnly Property SupportRoleID() As String
        Set(ByVal Value As String)
            msSupportRoleID = Value
        End Set
    End Property

    Public WriteOnly Property PersonID() As String
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    Public WriteOnly Property RelationCode() As String
        Set(ByVal Value As String)
            msRelationCode = Value
        End Set
    End Property

    Public WriteOnly Property RelatedPersonID() As String
        Set(ByVal Value As String)
            msRelatedPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' 3011 after OK is pressed or a save is confirmed on close, 3006 on Cancel or when the save is
    ''' declined, and 0 if neither happened or a database step failed.
    ''' </summary>
    Public ReadOnly Property Status() As Short
        Get
            Status = miStatus
        End Get
    End Property

    ''' <summary>
    ''' Sets the declined status before Close. If the form is dirty, FormClosing still asks about
    ''' saving and can change the status.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        miStatus = 3006
        Me.Close()
    End Sub

    ''' <summary>
    ''' The zip helper receives focus changes so that it can run its lookup when the user leaves the
    ''' box.
    ''' </summary>
    Private Sub txtZip_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZip.Enter
        mcZip.ZipGotFocus()
    End Sub
    Private Sub txtZip_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZip.Leave
        mcZip.ZipLostFocus()
    End Sub
    'UPGRADE_WARNING: Event txtZip.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtZip_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZip.TextChanged
        ' Edits made while Load fills the form are not counted as user changes.
        If mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub txtCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCity.TextChanged
        Dim iIndex As Short = txtCity.GetIndex(eventSender)

        If mbLoading Then Exit Sub
        mbDirty = True
        ' The index is used to capitalise the city box that raised the event.
        gcEventsSettings.CapitalizeFirstCharacter(txtCity.Item(iIndex))
    End Sub

    ''' <summary>
    ''' A text change in the state combo is handled the same way as a click.
    ''' </summary>
    Private Sub cboState_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.Change
        Dim Index As Short = cboState.GetIndex(eventSender)
        cboState_ClickEvent(cboState.Item(Index), New System.EventArgs())
    End Sub

    Private Sub cboState_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.ClickEvent
        Dim Index As Short = cboState.GetIndex(eventSender)
        If mbLoading Then Exit Sub
        ' Runs the shared combo-click handling, then marks the form dirty, but only after loading
        ' has finished.
        gcEventsSettings.UseObject(cboState.Item(Index), GalraNo.Epm.Components.EventSettings.EventAction.ngEAClickCombo, Nothing)
        mbDirty = True

    End Sub

    Private Sub cboState_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboState.KeyDownEvent
        Dim Index As Short = cboState.GetIndex(eventSender)
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboState.Item(Index), GalraNo.Epm.Components.EventSettings.EventAction.ngEADownArrowCombo, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Leaving the state combo runs the click handling and then validates its value against
    ''' ct_state.
    ''' </summary>
    Private Sub cboState_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.Leave
        Dim Index As Short = cboState.GetIndex(eventSender)
        cboState_ClickEvent(cboState.Item(Index), New System.EventArgs())
        gcEventsSettings.UseObject(cboState.Item(Index), GalraNo.Epm.Components.EventSettings.EventAction.ngValidate, "ct_state")
    End Sub

    ''' <summary>
    ''' Save path. Status is set to 3011 first, so a SQL failure, which resets it to 0, can be
    ''' detected afterwards. A failed validation leaves the form open; a cancelled duplicate prompt
    ''' closes it.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        mbCancel = False

        miStatus = 3011

        Me.ValidateData(True)

        ' A failed validation leaves the form open and does not close it.
        If mbCancel Then Exit Sub

        Me.CheckDuplicate()

        ' A Cancel answer to the duplicate prompt closes the form. If the form is dirty,
        ' FormClosing asks about saving again.
        If mbCancel Then
            Me.Close()
        Else
            ' Delete then Update runs here only for an existing record that has no unsaved edits.
            ' An existing record with edits is closed, and FormClosing's prompt saves it.
            If mbSupportRoleExists And Not mbDirty Then
                Me.SQL(SQLConstants.ngSQLDelete)
                Me.SQL(SQLConstants.ngSQLUpdate)
                ' Stays open on a database failure so that the user can retry.
                If miStatus <> 3011 Then Exit Sub
            ElseIf Not mbSupportRoleExists Then
                ' A successful insert clears mbDirty, so the Close below does not prompt again.
                Me.SQL(SQLConstants.ngSQLInsert)
                If miStatus <> 3011 Then Exit Sub
                'Change mode to updating
                mbDirty = False
            End If
            Me.Close()
        End If

    End Sub

    Private Sub txtLast_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLast.TextChanged
        If mbLoading Then Exit Sub
        gcEventsSettings.CapitalizeFirstCharacter(txtLast)
        mbDirty = True
    End Sub

    Private Sub txtFirst_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFirst.TextChanged
        If mbLoading Then Exit Sub
        gcEventsSettings.CapitalizeFirstCharacter(txtFirst)
        mbDirty = True
    End Sub

    Private Sub txtMiddle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMiddle.TextChanged
        If mbLoading Then Exit Sub
        gcEventsSettings.CapitalizeFirstCharacter(txtMiddle)
        mbDirty = True
    End Sub

    Private Sub _txtCity_0_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtCity_0.TextChanged
        If mbLoading Then Exit Sub
        gcEventsSettings.CapitalizeFirstCharacter(_txtCity_0)
        mbDirty = True
    End Sub

    Private Sub txtAddress1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress1.TextChanged
        If mbLoading Then Exit Sub
        gcEventsSettings.CapitalizeFirstCharacter(txtAddress1)
        mbDirty = True
    End Sub
    Private Sub txtAddress2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress2.TextChanged
        If mbLoading Then Exit Sub
        gcEventsSettings.CapitalizeFirstCharacter(txtAddress2)
        mbDirty = True
    End Sub

    Private Sub txtContactComment_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactComment.TextChanged
        Dim Index As Short = txtContactComment.GetIndex(eventSender)
        If Not mbLoading Then
            mbDirty = True
        End If
        ' Unlike the other handlers, capitalisation here also runs during loading; only the dirty
        ' flag is skipped.
        gcEventsSettings.CapitalizeFirstCharacter(txtContactComment.Item(Index))

    End Sub

    Private Sub txtContactPhone_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactPhone.TextChanged
        Dim Index As Short = txtContactPhone.GetIndex(eventSender)
        ' The index is read before the loading check, although this handler only sets the dirty
        ' flag.
        If mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub txtContactPhone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactPhone.Enter
        Dim Index As Short = txtContactPhone.GetIndex(eventSender)
        ' Runs the shared phone-focus handling for the specific phone box entered or left.
        gcEventsSettings.UseObject(txtContactPhone.Item(Index), GalraNo.Epm.Components.EventSettings.EventAction.ngEAGotFocusPhone, Nothing)
    End Sub
    Private Sub txtContactPhone_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactPhone.Leave
        Dim Index As Short = txtContactPhone.GetIndex(eventSender)
        gcEventsSettings.UseObject(txtContactPhone.Item(Index), GalraNo.Epm.Components.EventSettings.EventAction.ngEALostFocusPhone, Nothing)
    End Sub

    Private Sub _txtContactExt_0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _txtContactExt_0.TextChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Prompts to save unsaved edits. The local Cancel value is copied back to e.Cancel in Finally,
    ''' so every exit path, including Exit Sub, applies it.
    ''' </summary>
    Private Sub NGSupportRoleInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim iAnswer As Short
        Dim Cancel As Boolean = e.Cancel
        Try
            If mbDirty Then
                ' OkCancel (1) combined with AbortRetryIgnore (2) gives 3, the Yes/No/Cancel
                ' button set, so Case Else below handles Yes.
                iAnswer = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")
                Select Case iAnswer

                    ' Cancel keeps the form open and records a declined status.
                    Case MsgBoxResult.Cancel 'cancel
                        miStatus = 3006
                        Cancel = True
                        Exit Sub

                    ' No closes the form without saving.
                    Case MsgBoxResult.No 'no
                        miStatus = 3006
                        Exit Sub

                    Case Else 'yes
                        ' An existing record is saved as a delete followed by an update; the dirty
                        ' flag is cleared only if the status survived as 3011.
                        If mbSupportRoleExists Then
                            miStatus = 3011
                            Me.SQL(SQLConstants.ngSQLDelete)
                            Me.SQL(SQLConstants.ngSQLUpdate)
                            If miStatus = 3011 Then mbDirty = False
                        Else 'inserting support role
                            'IF they hit the small 'X' instead of the cancel button then call the cmdOK_Click then unload
                            cmdOK_Click(cmdOK, New System.EventArgs())
                        End If

                        ' A still-dirty form means the save failed or was stopped, so closing is
                        ' cancelled and the user's edits are kept.
                        If mbDirty Then
                            Cancel = True
                            Exit Sub
                        End If

                End Select
            End If
        Catch ex As Exception
            Throw ex
        Finally
            e.Cancel = Cancel
        End Try


    End Sub
    ''' <summary>
    ''' Sets up the form in order. First the zip helper, then column lengths, then input rules. Next
    ''' the related person's details if an id was supplied, then the existing row, which overwrites
    ''' those details when a support role id is set. Last come validation and the audit entry.
    ''' </summary>
    Private Sub NGSupportRoleInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Suppresses the dirty flag in every change handler until the end of Load.
        mbLoading = True

        mbSupportRoleExists = False

        ' Init the zip code object by setting  various properties
        InitZip()

        ' Support for using the text length from ml_table_column
        ' instead of the hard-coded length issue on the screen.
        Call Me.SQL(SQLConstants.ngSQLSetMaxLengths)

        'Assign form objects to various objects created from the components
        FormUseObjects()

        ' Runs before the open branch, so an existing support role row takes precedence over the
        ' related person's data.
        If Not msRelatedPersonID = vbNullString Then 'select the appropriate relationship code from the other person to this person
            Me.SQL(SQLConstants.ngSQLLoad)
        End If

        ' A supplied id switches the dialog to modify mode and makes mbSupportRoleExists True.
        If msSupportRoleID <> vbNullString Then
            Me.Text = "Modify Support Role Information"
            mbSupportRoleExists = True
            Me.SQL(SQLConstants.ngSQLOpen)
        End If

        ' Passes False, the non-OK setting, to ValidateForm.
        Me.ValidateData(False)

        ' In VB, a string compared with Nothing is compared as an empty string, so this test
        ' matches the one above.
        If msSupportRoleID <> Nothing Then
            LogAdvAuditSigEvent()
        End If

        mbLoading = False

    End Sub

    ''' <summary>
    ''' Records one significant event showing that the screen was opened for this person. It uses a
    ''' temporary layer that is saved, cleared and then removed from the shared layer collection.
    ''' </summary>
    Private Sub LogAdvAuditSigEvent()

        Dim layer As Components.SignificantEvents.MITAREXLayer
        Dim events As Components.SignificantEvents.MITAREXEvents
        Dim nEvent As Components.SignificantEvents.MITAREXEvent

        layer = modPersonLookup.gcSigEvents.MMLayers.Add(Nothing)
        events = layer.MMEvents

        With events.MMSourceIDs
            ' Tags the event with the person id as its person source.
            .Item(GalraNo.Epm.Components.SignificantEvents.SourceIDConstants.ngSourcePerson).ID = msPersonID
        End With

        nEvent = events.Add(Nothing)
        With nEvent
            .ID = GalraNo.Epm.Components.SignificantEvents.EventIDConstants.ngAdvAuditPersonSupport
            .Message = "Person Supporting Role Screen is Accessed"
        End With

        With events
            ' Saves before Clear, so the event is written before the collection is emptied.
            .Save()
            .Clear()
        End With

        With modPersonLookup.gcSigEvents.MMLayers
            ' Removes the layer by its index so that the shared collection does not keep it.
            .Remove(layer.Index)
        End With

        nEvent = Nothing
        events = Nothing
        layer = Nothing

    End Sub

    'UPGRADE_WARNING: Event cboRelationship.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: Event cboRelationship.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cboRelationship_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRelationship.Change
        ' Combo and date changes count as user edits only after loading has finished.
        If mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    'UPGRADE_WARNING: Event cboSupportRole.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: Event cboSupportRole.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cboSupportRole_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSupportRole.Change
        If mbLoading Then Exit Sub
        mbDirty = True
    End Sub


    'UPGRADE_WARNING: Event txtBirthDate.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtBirthDate_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBirthDate.Change
        If mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    'UPGRADE_WARNING: Event cboAddressType.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: Event cboAddressType.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cboAddressType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAddressType.Change
        If mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    'UPGRADE_WARNING: Event _cboState_0.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: Event _cboState_0.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub _cboState_0_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cboState_0.Change
        If mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub _txtZip_0_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _txtZip_0.Change
        If mbLoading Then Exit Sub
        mbDirty = True
    End Sub
End Class
