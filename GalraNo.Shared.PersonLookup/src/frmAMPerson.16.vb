#Region " Imports "

Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Shared.ExternalMpi

#End Region

Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    '**********************************************************************************
    '   Module:  frmAMPerson  (frmAMPerson.frm)
    ' 
    '   Description:  This Form holds all components related to the NG Demographics 
    '   form that will NOT be used in an NG2 production scenario.  There are other
    '   frmAMPerson* forms that will hold certain aspects of NG2 functionality, such as
    '   contact info view and edit functions.
    '************************************************************************************

#Region " Module-level Declarations "

    'This variable holds the person ID for the currently loaded family.

    ' Component object array and ODBC objects

    ' GalraNo List Box Control Objects

    ' Client Defined Search Objects

    'Stores hide icon

#End Region

#Region " Private Procedures"

    '*******************************************************************************
    '   Name:   LoadSupportRoles
    '
    '   Description:  This procedure will load the support roles/responsible
    '         party data into the listbox.
    '*******************************************************************************
    Private Sub LoadSupportRoles()
        Dim iNumCols As Short
        Dim lNumRows As Integer
        Dim cTrans As MITAREXTransType
        Dim lRtn As Short
        Dim iRows, iCols As Short
        Dim lst As KeyValuePair(Of String, String)
        Dim msDegreeList As String = String.Empty
        Dim msCurrentSupportRoles As String = String.Empty
        Dim msConcatenation As String = String.Empty
        Dim mdAllRecords As New Dictionary(Of String, String)

        On Error GoTo ErrHnd

        'No support roles/responsible parties to display.
        If msPersonID Is Nothing Then Exit Sub

        cTrans = New MITAREXTransType

        'Build transaction to get support crsponsible party roles 
        'currently associated with this person.  
        With cTrans
            .Init()
            .Trans = "SELECT"

            ' get all records associated with a person 
            .Columns = "support_role_id, delete_ind, row_timestamp, '', first_name, middle_name, last_name, relation_code, ''"

            .Table = "person_support_role"
            ' Single quotes are doubled so a practice or person ID containing a quote cannot end
            ' the SQL string literal early. The same escaping is used in every Where clause in
            ' this form.
            .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
            .Where = .Where & "AND person_id = '" & Replace(msPersonID, "'", "''") & "'"
            ' DESC binds only to first_name. Last and middle names still sort ascending.
            .OrderBy = "ORDER BY last_name, middle_name, first_name DESC"

            .FormatCol(3) = CType(32, TransTypeFormat)
            .FormatCol(5) = CType(16, TransTypeFormat)

            .CodeListFile(6) = "ct_relation"
            .CodeListFile(7) = "ct_support_role"
        End With

        'Do the transaction and return the results.
        lRtn = gcMisc.Process(gcODBC.DBTransMulti(lstSupportRoleInfo, cTrans, iNumCols, lNumRows))

        'Get a list of the current support roles/responsible parties for the passed 
        'in person.  This will be used to concatenate a list of degrees into one field, 
        'and set the degree assigned to the current support role/responsible party.  
        'This dictionary object will contain multiple entries for the same person if multiple
        'role combinations have been assigned.
        mdAllRecords = ConcatenateSupportRoles(msPersonID)

        'Loop through the dictionary collection of current support roles for this person
        'and match up the support role to the person that is currently being worked with in the 
        'support roles listbox on this screen.  
        For iRows = 0 To lstSupportRoleInfo.ListCount - 1

            'Loop through the dictionary collection of current support roles for this person
            For Each lst In mdAllRecords
                'Fill the listbox that shows the current support role(s) for that person.  
                If lst.Key = lstSupportRoleInfo.TextMatrix(iRows, 0, Nothing) Then
                    ' The dictionary key is compared with column 0, which holds support_role_id.
                    ' When a key matches, column 6 of that row receives the dictionary value.
                    mclstSupportRoleInfo.CellText(iRows, 6) = lst.Value
                End If
            Next

        Next

        'Hide (make invisible) the Role checkbox if the record is inactive.
        With mclstSupportRoleInfo
            ' iCols holds the number of rows here, not a column count.
            iCols = .ListCount
            .BulkUpdate = True
            For iRows = 0 To iCols - 1
                ' Column 1 is delete_ind. Because of UCase, both "Y" and "y" mark a row inactive.
                If UCase(.TextMatrix(iRows, 1, Nothing)) = "Y" Then
                    .CellText(iRows, 3) = vbNullString
                    .CellPicture(iRows, 3, vbNullString) = pHide
                End If
            Next
            .BulkUpdate = False
        End With

Cleanup:
        cTrans = Nothing
        Exit Sub

' The error is only reported. Execution then falls through Cleanup, so the caller gets no sign
' that the load failed.
ErrHnd:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSupportRoles")
        GoTo Cleanup

    End Sub

    Private Sub LoadEMPIDataFromForm()
        On Error GoTo PROC_ERR
        ' gcEMPI is filled only in MPI mode 1. In any other mode it is left exactly as it was.
        If gcEMPI.MPIMode = CType(1, NGCEMPI.ngMPIMode) Then
            With gcEMPI
                ' Clear runs first so any field not assigned below does not keep a value from a
                ' previously loaded person.
                .Clear()
                .MRN = txtMedRec.Text
                .SSN = txtSSN.Text
                .LastName = txtLast.Text
                .FirstName = txtFirst.Text
                .MiddleName = txtMiddle.Text
                .DOB = txtBirthDate.Text
                .Gender = cboSex.Text
                ' Phones and comments are read from their positions in the arrays: home 0, day
                ' (work) 1, secondary home 3, cell phone 4 with its comment in box 5.
                .HomePhone = txtContactPhone(0).Text
                ' Only the first address (index 0) is sent to the external index.
                .Address1 = txtAddress1(0).Text
                .Address2 = txtAddress2(0).Text
                .City = txtCity(0).Text
                .State = cboState(0).Text
                .Zip = txtZip(0).Text
                .Country = cboCountry(0).Text
                .County = cboCounty(0).Text
                .MaritalStatus = cboMrtlStat.Text
                .WorkPhone = txtContactPhone(1).Text
                .Age = txtAge.Text
                .MothersMaidenName = txtMothersMaidenName.Text
                .HomePhoneComment = txtContactComment(0).Text
                .SecondHomePhone = txtContactPhone(3).Text
                .SecondHomePhoneComment = txtContactComment(3).Text
                .MobilePhone = txtContactPhone(4).Text
                .MobilePhoneComment = txtContactComment(5).Text
                .WorkPhoneComment = txtContactComment(1).Text

                .Email = txtContactEmail.Text
            End With
        End If
PROC_EXIT:
        Exit Sub
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadEMPIDataFromForm")
        GoTo PROC_EXIT
    End Sub
    ' Loads EMPI Object from persistant object properties
    Private Sub LoadEMPIDataFromObjects()

        On Error GoTo PROC_ERR
        If gcEMPI.MPIMode = CType(1, NGCEMPI.ngMPIMode) Then
            With gcEMPI
                ' As above, Clear runs first so unassigned fields do not carry over from an
                ' earlier person.
                .Clear()
                .MRN = gcPatient.MedRecNbr
                .SSN = gcPerson.SSN
                .LastName = gcPerson.LastName
                .FirstName = gcPerson.FirstName
                .MiddleName = gcPerson.MiddleName
                .DOB = gcPerson.BirthDate
                .Gender = gcPerson.Sex
                .HomePhone = gcPerson.HomePhone
                .Address1 = gcPerson.Address1
                .Address2 = gcPerson.Address2
                .City = gcPerson.City
                .State = gcPerson.State
                .Zip = gcPerson.Zip
                .Country = gcPerson.Country
                .County = gcPerson.County
                .MaritalStatus = gcPerson.MaritalStatus
                .WorkPhone = gcPerson.DayPhone
                .HomePhoneComment = gcPerson.HomePhoneComment
                .SecondHomePhoneComment = gcPerson.SecondHomePhoneComment
                .MobilePhone = gcPerson.MobilePhone
                .MobilePhoneComment = gcPerson.MobilePhoneComment
                .WorkPhoneComment = gcPerson.WorkPhoneComment
            End With
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadEMPIDataFromObjects")
        GoTo PROC_EXIT
    End Sub
    ' Display existing patient history
    Private Sub GetEnterpriseHistory()

        Dim moEvent As GalraNo.Epm.Components.SignificantEvents.MITAREXEvent
        Dim mcEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXEvents
        Dim mcLayer As GalraNo.Epm.Components.SignificantEvents.MITAREXLayer
        Dim msID As Short

        ' The layer is temporary. It is removed by its index once the history list is filled, so
        ' each call adds one layer and removes it again.
        With gcSigEvents.MMLayers
            mcLayer = .Add(Nothing)
            If mcLayer Is Nothing Then
                Exit Sub
            End If

            'Get the index of the layer
            msID = mcLayer.Index

            'Initialize the events collection of the layer
            mcEvents = mcLayer.MMEvents

            'Set level identifiers for the events from this layer.
            With mcEvents.MMSourceIDs

                'Set the only level identifier that will be used by this layer.
                .Item(CType(1, GalraNo.Epm.Components.SignificantEvents.SourceIDConstants)).ID = msPersonID
            End With

            'Call the Broker to retrieve the events for this layer.
            With mcEvents
                ' EnterpriseEvents must be set before Load, because Load is what retrieves the
                ' events.
                .EnterpriseEvents = True
                .Load()
            End With

            mclstHistoryData.Clear()
            For Each moEvent In mcEvents
                ' Only events of source type 4 are listed. All other events for this person are
                ' skipped.
                If moEvent.SourceType = CType(4, GalraNo.Epm.Components.SignificantEvents.EventSourceTypeConstants) Then
                    With mclstHistoryData
                        .AddItem(CStr(moEvent.CreateDate), -333)
                        ' ListCount - 1 addresses the row AddItem just appended, so each event
                        ' fills its own row.
                        .CellText(.ListCount - 1, 1) = moEvent.DateStamp & " " & moEvent.TimeStamp
                        .CellText(.ListCount - 1, 2) = moEvent.Creator
                        .CellText(.ListCount - 1, 3) = moEvent.Message
                        .CellText(.ListCount - 1, 4) = moEvent.OldData
                        .CellText(.ListCount - 1, 5) = moEvent.NewData
                    End With
                End If
            Next
            moEvent = Nothing

            'Sort the list
            With mclstHistoryData
                ' The sort runs once, after all rows are added, instead of after each insert.
                .SortDependents(-1, 0, CType(1, ListBoxSort), False, "")
            End With
            moEvent = Nothing
            mcEvents = Nothing
            mcLayer = Nothing
            gcSigEvents.MMLayers.Remove(msID)
        End With
CleanUp:
        Exit Sub
    End Sub

    Private Sub GetPatientStatusDesignations()

        LoadPatientStatusDesignationList(msPersonID, True)
    End Sub

    Private Sub GetPatientProviders()

        LoadPatientProviderList(msPersonID, True)
        PatientProviderTabDisplay()
    End Sub

    Private Sub PatientProviderTabDisplay()
    End Sub

    Private Sub ClipTextLabel()

    End Sub

    Private Sub GetEmployers()
        Dim iRet As Short

        'Build transaction to retrieve all employers for this person.  The response 
        'needs to be in primary_ind DESC, name ASC order, so apply index "1" to 
        'the order by statement.
        With mcTrans

            .Init()
            .Trans = "Select"
            .Table = "person_employers PE, employer_mstr EM, person per"

            'Jotted Out 1st Response Column
            .Columns = "PE.employer_id, EM.name, PE.primary_ind, " & _
                "EM.address_line_1, EM.address_line_2, EM.city, EM.state, EM.zip, " & _
                "EM.country_id, EM.county_id, PE.occupation, PE.emp_status, PE.phone, " & _
                "PE.extension, PE.retire_date, per.day_phone, per.day_phone_ext"

            ' These are inner joins. A person with no person_employers rows, or whose employer_id
            ' has no employer_mstr row, shows no employer line.
            .Where = "where PE.person_id = '" & Replace(msPersonID, "'", "''") & "' and PE.employer_id = EM.employer_id" & _
              " and per.person_id = PE.person_id"
            .OrderBy = "order by PE.primary_ind DESC,EM.name"
            .FormatCol(3) = CType(45, TransTypeFormat)
            .FormatCol(4) = CType(18, TransTypeFormat)
            .CodeListFile(4) = "ml_country"
            .CodeListFile(5) = "ml_county"
            .CodeListFile(6) = "ml_occupation"
            .CodeListFile(7) = "ct_emp_status"
            .FormatCol(8) = CType(12, TransTypeFormat)
            .FormatCol(9) = CType(13, TransTypeFormat)
            .FormatCol(10) = CType(12, TransTypeFormat)
        End With
        ' DBTransMulti fills lstEmployers directly. It also overwrites the module-level miNumCols
        ' and mlNumRows.
        iRet = gcMisc.Process(gcODBC.DBTransMulti(lstEmployers, mcTrans, miNumCols, mlNumRows))

Cleanup:
        Exit Sub
    End Sub

    Private Function DoesPatientStatusExist() As Boolean

        Dim arData As String(,) = Nothing
        Dim iRetrieve As Short
        Dim iCol As Short
        Dim iRow As Integer
        ' The function returns False unless exactly one row comes back.
        DoesPatientStatusExist = False

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "patient_status"
            .Columns = "patient_status_id"
            .Where = "where person_id = '" & Replace(msPersonID, "'", "''") & "' and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        End With
        iRetrieve = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, arData, iCol, iRow, Nothing))
        ' Exactly one row counts as existing. Zero rows, or several rows for the same person and
        ' practice, both return False.
        If iRow = 1 Then
            DoesPatientStatusExist = True
        End If
    End Function

    Private Function GetPersonUDTrans() As String

        Dim cNewTrans As New MITAREXTransType
        Dim arData As String(,) = Nothing

        ' The default is update. It is replaced by insert unless exactly one person_ud row exists.
        GetPersonUDTrans = "update"

        Dim iRet As Short, iCol As Short, iRow As Integer
        With cNewTrans
            .Init()
            .Trans = "Select"
            .Columns = "person_id"
            .Table = "person_ud"
            .Where = "where person_id = '" & Replace(msPersonID, "'", "''") & "'"
        End With

        iRet = gcMisc.Process(gcODBC.DBLoadArray(cNewTrans, arData, iCol, iRow, Nothing))

        ' Exactly one row means the record exists. Zero rows, or duplicate rows, lead to an
        ' insert.
        If iRow = 1 Then
        Else
            GetPersonUDTrans = "insert"
        End If
        cNewTrans = Nothing

    End Function
    Private Sub ProcessClientDefined()
        Dim objDateTime As GalraNo.Data.ServerDateTime = New GalraNo.Data.ServerDateTime()
        Dim mRtn As Short
        Dim lvUTCCurrrentDate As Integer = 0
        ' The timestamp reference is taken only when time zones are enabled. Otherwise 0 is
        ' written to modify_timestamp_tz.
        If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
            lvUTCCurrrentDate = objDateTime.ReferenceId
        End If
        objDateTime = Nothing

        'Update/Add Person UD Record.
        With mcTrans
            .Init()
            ' This call runs its own query first. It must come before the VarColumns lines because
            ' they read .Trans to decide whether create_timestamp_tz is added.
            .Trans = GetPersonUDTrans()
            .Table = "person_ud"

            .VarColumns = "person_id"
            ' Vars(n) map by position to this list. For example, Vars(1) = person_id, Vars(2..15)
            ' = ud_demo1_id..ud_demo14_id, and Vars(16) = modify_timestamp_tz. Vars(17) =
            ' create_timestamp_tz exists only on insert.
            .VarColumns = "person_id, ud_demo1_id, ud_demo2_id, ud_demo3_id, ud_demo4_id, ud_demo5_id, ud_demo6_id, ud_demo7_id, ud_demo8_id, ud_demo9_id, ud_demo10_id, ud_demo11_id, ud_demo12_id, ud_demo13_id, ud_demo14_id, modify_timestamp_tz"
            If UCase(.Trans) = "INSERT" Then
                .VarColumns = .VarColumns & ", create_timestamp_tz"
            End If

            ' The Where clause restricts an update to this person's row.
            .Where = "where person_id = '" & Replace(msPersonID, "'", "''") & "'"

            .Vars(1) = msPersonID

            ' An empty search box stores an empty string. Otherwise the ID in column 0 of the
            ' selected search row is stored, so ListIndex must point at a valid row whenever the
            ' box has text. The same rule holds for the other thirteen client-defined fields
            ' below.
            If txtSearchUD(0).Text <> vbNullString Then
                .Vars(2) = mcClientDef1Search.TextMatrix(mcClientDef1Search.ListIndex, 0)
            Else
                .Vars(2) = vbNullString
            End If
            .VarFormat(2) = CType(82, TransTypeFormat)

            If txtSearchUD(1).Text <> vbNullString Then
                .Vars(3) = mcClientDef2Search.TextMatrix(mcClientDef2Search.ListIndex, 0)
            Else
                .Vars(3) = vbNullString
            End If
            .VarFormat(3) = CType(82, TransTypeFormat)

            If txtSearchUD(2).Text <> vbNullString Then
                .Vars(4) = mcClientDef3Search.TextMatrix(mcClientDef3Search.ListIndex, 0)
            Else
                .Vars(4) = vbNullString
            End If
            .VarFormat(4) = CType(82, TransTypeFormat)

            If txtSearchUD(3).Text <> vbNullString Then
                .Vars(5) = mcClientDef4Search.TextMatrix(mcClientDef4Search.ListIndex, 0)
            Else
                .Vars(5) = vbNullString
            End If
            .VarFormat(5) = CType(82, TransTypeFormat)

            If txtSearchUD(4).Text <> vbNullString Then
                .Vars(6) = mcClientDef5Search.TextMatrix(mcClientDef5Search.ListIndex, 0)
            Else
                .Vars(6) = vbNullString
            End If
            .VarFormat(6) = CType(82, TransTypeFormat)

            If txtSearchUD(5).Text <> vbNullString Then
                .Vars(7) = mcClientDef6Search.TextMatrix(mcClientDef6Search.ListIndex, 0)
            Else
                .Vars(7) = vbNullString
            End If
            .VarFormat(7) = CType(82, TransTypeFormat)

            If txtSearchUD(6).Text <> vbNullString Then
                .Vars(8) = mcClientDef7Search.TextMatrix(mcClientDef7Search.ListIndex, 0)
            Else
                .Vars(8) = vbNullString
            End If
            .VarFormat(8) = CType(82, TransTypeFormat)

            If txtSearchUD(7).Text <> vbNullString Then
                .Vars(9) = mcClientDef8Search.TextMatrix(mcClientDef8Search.ListIndex, 0)
            Else
                .Vars(9) = vbNullString
            End If
            .VarFormat(9) = CType(82, TransTypeFormat)

            If txtSearchUD(8).Text <> vbNullString Then
                .Vars(10) = mcClientDef9Search.TextMatrix(mcClientDef9Search.ListIndex, 0)
            Else
                .Vars(10) = vbNullString
            End If
            .VarFormat(10) = CType(82, TransTypeFormat)

            If txtSearchUD(9).Text <> vbNullString Then
                .Vars(11) = mcClientDef10Search.TextMatrix(mcClientDef10Search.ListIndex, 0)
            Else
                .Vars(11) = vbNullString
            End If
            .VarFormat(11) = CType(82, TransTypeFormat)

            If txtSearchUD(10).Text <> vbNullString Then
                .Vars(12) = mcClientDef11Search.TextMatrix(mcClientDef11Search.ListIndex, 0)
            Else
                .Vars(12) = vbNullString
            End If
            .VarFormat(12) = CType(82, TransTypeFormat)

            If txtSearchUD(11).Text <> vbNullString Then
                .Vars(13) = mcClientDef12Search.TextMatrix(mcClientDef12Search.ListIndex, 0)
            Else
                .Vars(13) = vbNullString
            End If
            .VarFormat(13) = CType(82, TransTypeFormat)

            If txtSearchUD(12).Text <> vbNullString Then
                .Vars(14) = mcClientDef13Search.TextMatrix(mcClientDef13Search.ListIndex, 0)
            Else
                .Vars(14) = vbNullString
            End If
            .VarFormat(14) = CType(82, TransTypeFormat)

            If txtSearchUD(13).Text <> vbNullString Then
                .Vars(15) = mcClientDef14Search.TextMatrix(mcClientDef14Search.ListIndex, 0)
            Else
                .Vars(15) = vbNullString
            End If
            .VarFormat(15) = CType(82, TransTypeFormat)

            ' The same reference value is used for both modify and create timestamps, so a newly
            ' inserted row starts with the two equal.
            .Vars(16) = CStr(lvUTCCurrrentDate)

            If UCase(.Trans) = "UPDATE" Then
                .Signature = CType(-1, SignatureFormat)
            Else
                .Signature = CType(-2, SignatureFormat)
                ' Vars(17) is set only on insert, to match the extra create_timestamp_tz column
                ' added to VarColumns.
                .Vars(17) = CStr(lvUTCCurrrentDate)
            End If

        End With

        'Execute this transaction as a single with the Person UD transaction
        mRtn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

    End Sub
#End Region

End Class
