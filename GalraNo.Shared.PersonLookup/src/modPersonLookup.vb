' Holds the global component objects and flags that the person lookup shares, plus helpers that
' query and change person data through them. Relationship handling is the main path.
' LoadRelationListBox fills a list, and HidePersonRelationship reads the chosen row into module
' fields that LogSigEvents then writes onto the event. DeletePersonRelationship runs guard queries
' before deleting the relationship and its payer exclusions. Each database call builds a
' MITAREXTransType, runs it through gcODBC and passes the result to gcMisc.Process.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Odbc.MITAREXTransType
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.SignificantEvents.MITAREXEvent
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.[Shared].Insurance
Imports GalraNo.[Shared].ExternalMpi

Module modPersonLookup
    Public Const ngBlankDate As String = "__/__/____"
    Public Const mmCancel As String = "CANCEL"
    Public Const ngMessageBoxTitle As String = "GalraNo Person Lookup"
    Public Const ngNewEncounter As String = "*ADD*"

    ''' <summary>
    ''' Shared component objects that the routines below read without checking for Nothing, so they
    ''' must be assigned before those routines run; of the component globals, only gcPatient and
    ''' gcPerson are created here, by CreatePatientObject and CreatePersonObject.
    ''' </summary>
    Public gcODBC As NGEPMCDB
    Public gcEventsSettings As MITAREXEventSettings
    Public gcTransMisc As MITAREXTransMisc

    Public gcMisc As MITAREXMisc
    Public gcPerson As ZENREROPerson
    Public gcPatient As ZENREROPatient
    Public gcEmployer As ZENREROEmployer
    Public gcPlaybook As MITAREXPlayBook
    Public gcSecurity As MITAREXSecurity

    Public gcSigEvents As MITAREXSigEvents
    Public gcLicense As ZENREROLicense
    Public gcAppHelper As MITAREXAppHelper
    Public gcInsuranceMaint As ZENREROInsurance

    Public gcActivePatient As ZENREROActiveObject
    Public gcActiveAccount As ZENREROActiveObject
    Public gcActiveStations As MITAREXActiveStation

    Public gcPreviousPatients As ZENREROActiveObjects
    Public gcPreviousAccounts As ZENREROActiveObjects

    Public gcSessionAlerts As MITAREXSessionAlerts

    Public geSourceForm As SourceCallingForm
    Public glMainApphWnd As Integer
    Public geSource As SourceApplication

    ''' <summary>
    ''' Win32 call that stops the window with the given handle from repainting; passing 0 releases
    ''' the lock so drawing resumes.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwnd As Integer) As Integer
    Public geViewBy As ViewByDefaultValues
    Public gsViewByProvider As String

    Public gcEMPI As NGCEMPI
    Public gsPatientSyncPersonIDs As String

#Region "Custom chart"
    Public gsCustomChartXML As String
    Public gbCustomChartSilentMode As Boolean
    Public gbUseCustomChartXML As Boolean
    Public gsOCRSearchString As String
    Public gbIncludeUnSignedDocumentsFilter As Boolean
    Public gbIncludeSignedDocumentsFilter As Boolean
    Public gbUseActivePatientFilter As Boolean
    Public gbSinceLastEncounterFilter As Boolean
    Public gsCustomChartPersonID As String
#End Region

    ''' <summary>
    ''' Relationship code and description of the last row handled by HidePersonRelationship.
    ''' LogSigEvents copies them onto every event it logs, so events logged from other paths carry
    ''' whatever values were last set, or Nothing if no hide has run yet.
    ''' </summary>
    Private msRelationship As String
    Private msDescription As String

    'Doubles single quotes so a value can be placed inside a quoted SQL literal
    Private Function SqlString(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    Public Sub OpenInsList(ByRef sEmployerId As String, ByRef sEmpName As String)

    End Sub

    ''' <summary>
    ''' Reports whether an array has been dimensioned. UBound raises an error on an unallocated
    ''' array, Resume Next then skips the whole assignment, and the function keeps its default of
    ''' False.
    ''' </summary>
    Public Function IsBounded(ByRef vntArray As Object) As Boolean
        On Error Resume Next
        IsBounded = IsNumeric(UBound(vntArray))
        On Error GoTo 0
    End Function

    Public Sub CreatePatientObject(ByRef sPersonID As String)
        ' Reuses the single global instance, so anything already holding gcPatient sees the newly
        ' loaded person once PopulateProperties runs.
        If gcPatient Is Nothing Then gcPatient = New ZENREROPatient
        With gcPatient
            .PersonID = sPersonID
            .PopulateProperties()
        End With
    End Sub

    Public Sub CreatePersonObject(ByRef sPersonID As String)
        ' Same reuse as CreatePatientObject: the existing gcPerson is repointed to the new ID and
        ' reloaded, not replaced.
        If gcPerson Is Nothing Then gcPerson = New ZENREROPerson
        With gcPerson
            .PersonID = sPersonID
            .PopulateProperties()
        End With
    End Sub

    Public Sub LogSigEvents(ByRef sMessage As String, ByRef sPersonID As String, ByRef tEventType As EventIDConstants)
        Dim hLayer As MITAREXLayer
        Dim oEvent As MITAREXEvent
        Dim oEvents As MITAREXEvents
        Dim i As MITAREXSourceIDs

        ' Each event is written through a temporary layer: add the layer, set the person ID as the
        ' event source, add one event, save, clear, then remove the layer by its index so
        ' gcSigEvents.MMLayers does not keep a leftover layer after every call.
        hLayer = gcSigEvents.MMLayers.Add
        oEvents = hLayer.MMEvents
        With oEvents
            i = .MMSourceIDs
            i.Item(SourceIDConstants.PersonID).ID = sPersonID

            oEvent = .Add()
            With oEvent
                .ID = tEventType
                .PracticeID = gcMisc.PracticeID
                .Message = sMessage
                .Relationship = msRelationship
                .RelationshipDescription = msDescription
            End With

            With oEvents
                .Save()
                .Clear()
            End With
        End With

        With gcSigEvents.MMLayers
            .Remove(hLayer.Index)
        End With

        oEvent = Nothing
        oEvents = Nothing
        hLayer = Nothing

    End Sub

    'Hide Patient to Contact relation
    Public Function HidePersonRelationship(ByRef oListBox As Object, ByRef sPersonID As String, ByRef sGuarID As String) As Boolean
        Dim sRelatedPerson As String
        HidePersonRelationship = False

        ' ListIndex is below zero when nothing is selected; the function then returns False
        ' without hiding anything.
        If (oListBox.ListIndex < 0) Then
            gcMisc.ShowMessageBox("You must select an item from the list!", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        ' Grid columns 5, 6 and 0 of the selected row give the description, relationship and
        ' related person ID; the first two go into module fields so LogSigEvents can attach them
        ' to the event.
        msDescription = oListBox.TextMatrix(oListBox.ListIndex, 5)
        msRelationship = oListBox.TextMatrix(oListBox.ListIndex, 6)
        sRelatedPerson = oListBox.TextMatrix(oListBox.ListIndex, 0)

        ' The chart guarantor can never be hidden; the function returns False here.
        If sRelatedPerson = sGuarID Then
            gcMisc.ShowMessageBox("Cannot hide chart guarantor", MsgBoxStyle.Exclamation, String.Empty)
            Exit Function
        End If

        ' The hide and its event happen only when HideList returns True, yet the function returns
        ' True either way, so True means the selection passed the checks, not that the row was
        ' hidden.
        If gcMisc.HideList(msDescription, True, 1) Then
            gcAppHelper.Hide("person_relationship", True, sPersonID, sRelatedPerson)
            LogSigEvents("Relationship to " & msRelationship & " (" & msDescription & ") hidden", sPersonID, EventIDConstants.mmRelationshipHidden)
        End If

        HidePersonRelationship = True

    End Function

    ''' <summary>
    ''' Returns -1 only when the delete statement fails; cancelling, a blocking guard query and a
    ''' successful delete all leave the result at 0.
    ''' </summary>
    Public Function DeletePersonRelationship(ByRef sPatientPersonID As String, ByRef sPersonID As String, ByRef sTimestamp As String) As Short
        Dim aDeleteData(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iReturn, x, nrows As Short
        Dim lRows As Integer
        aDeleteData = Nothing
        DeletePersonRelationship = 0
        iReturn = gcMisc.ShowMessageBox("Confirm removal of patient relationship?", MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2, "")
        ' Four guard queries run in turn, each stopping with a message if it finds any row. They
        ' check the person as the patient's 'P' guarantor, as the patient's contact, as the 'P'
        ' guarantor on a billable encounter, and as the insured on an encounter payer row.
        ' aDeleteData only receives rows; only nrows decides.
        If (iReturn = MsgBoxResult.Ok) Then
            With oTrans
                .Init()
                .Trans = "Select"
                .Columns = "guar_id"
                .Table = "patient"
                .Where = "where person_id = '" & SqlString(sPatientPersonID) & "' and guar_id = '" & SqlString(sPersonID) & "' and guar_type = 'P'"
            End With
            iReturn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, aDeleteData, x, nrows))
            If nrows > 0 Then
                iReturn = gcMisc.ShowMessageBox("This person is being used as a legal guarantor in this or another practice. The relationship cannot be removed.", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

            With oTrans
                .Init()
                .Trans = "Select"
                .Columns = "person_id"
                .Table = "patient"
                .Where = "where person_id = '" & SqlString(sPatientPersonID) & "' and contact_person_id = '" & SqlString(sPersonID) & "'"
            End With
            iReturn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, aDeleteData, x, nrows))
            If nrows > 0 Then
                iReturn = gcMisc.ShowMessageBox("This person is being used as a patient's contact in this or another practice. The relationship cannot be removed.", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

            With oTrans
                .Init()
                .Trans = "Select"
                .Columns = "person_id"
                .Table = "patient_encounter"
                .Where = "where person_id = '" & SqlString(sPatientPersonID) & "' and guar_id = '" & SqlString(sPersonID) & "' and guar_type = 'P' and billable_ind = 'Y'"
            End With
            iReturn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, aDeleteData, x, nrows))
            If nrows > 0 Then
                iReturn = gcMisc.ShowMessageBox("This person is being used as a guarantor for a patient's encounter in this or another practice. The relationship cannot be removed.", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

            'Check if person is an insured for this patients encounters
            With oTrans
                .Init()
                .Trans = "Select"
                .Columns = "person_id"
                .Table = "encounter_payer"
                .Where = "where person_id = '" & SqlString(sPatientPersonID) & "' and insured_person_id = '" & SqlString(sPersonID) & "' "
            End With
            iReturn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, aDeleteData, x, nrows))
            If nrows > 0 Then
                iReturn = gcMisc.ShowMessageBox("This person is being used as the insured for a patient's encounter in this or another practice. The relationship cannot be removed.", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            ' Element 0 of the array stays empty; the delete goes in element 1 together with the
            ' caller's timestamp for the row.
            Dim sTSQL(1) As MITAREXTransTSType
            sTSQL(1) = New MITAREXTransTSType
            ' The row is keyed the other way round from the guard queries: the related person is
            ' person_id and the patient is related_person_id. This matches LoadRelationListBox,
            ' which selects by related_person_id.
            sTSQL(1).Sql = "Delete from person_relationship where person_id = '" & SqlString(sPersonID) & "' and related_person_id = '" & SqlString(sPatientPersonID) & "'"
            sTSQL(1).Timestamp = sTimestamp

            iReturn = gcMisc.Process(gcODBC.DBExecManyTS(sTSQL, False, False))
            If gcMisc.Process(iReturn) = DevelopmentConstants.ngReturnFailed Then
                DeletePersonRelationship = -1
                Exit Function
            End If
            ' Payer exclusion rows for the pair are removed only after the relationship delete has
            ' succeeded.
            DeletePersonPayRelExclusions(sPatientPersonID, sPersonID)
        End If

        oTrans = Nothing

    End Function

    ''' <summary>
    ''' Deletes every person_payers_rel_exclud row for this patient and related person. Errors are
    ''' shown through MMErrorMsg and not returned, so the caller cannot see a failure here.
    ''' </summary>
    Private Sub DeletePersonPayRelExclusions(ByRef sPatientPersonID As String, ByRef sRelationPerson As String)

        Dim oODBCTrans As New MITAREXTransType
        Dim lRow As Short

        On Error GoTo ErrorHandler

        With oODBCTrans
            .Init()
            .Trans = "DELETE"
            .Table = "person_payers_rel_exclud"
            .Where = "WHERE person_id = '" & SqlString(sPatientPersonID) & "' and relation_person_id = '" & SqlString(sRelationPerson) & "'"
        End With

        lRow = gcMisc.Process(gcODBC.DBTransSingle((Nothing), oODBCTrans))

ExitHere:
        oODBCTrans = Nothing
        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, "frmAMPerson", "DeletePersonPayRelExclusions")
        GoTo ExitHere

    End Sub 'DeletePersonPayRelExclusions

    'Load the relation list box with the person's relationships.
    Public Sub LoadRelationListBox(ByRef lstRelations As Object, ByRef sPersonID As String)
        Dim oTransType As New MITAREXTransType
        Dim i, rowcnt As Short
        Dim lRows, x As Integer
        On Error GoTo ErrorHandler

        With oTransType
            .Init()
            .Trans = "Select"
            .Table = "person_relationship, person"

            ' Fills the caller's list through DBTransMulti with the relationships in which this
            ' person is related_person_id, joined to person for sex and names and sorted by last,
            ' middle and first name. The '' entry selects an empty value as a column of its own.
            ' Codelistfile(7) and the FormatCol settings apply a ct_relation lookup, business-date
            ' and upper-case formatting by column position.
            .Columns = "person.person_id, sex, person_relationship.delete_ind, person_relationship.row_timestamp, '', first_name, middle_name, last_name, relation_code"
            .Where = "where related_person_id = '" & SqlString(sPersonID) & "' AND person_relationship.person_id = person.person_id"
            .OrderBy = "ORDER BY last_name, middle_name, first_name"
            .Codelistfile(7) = "ct_relation"
            .FormatCol(4) = TransTypeFormat.eBusDate
            .FormatCol(6) = TransTypeFormat.eTransUpper
        End With
        i = gcMisc.Process(gcODBC.DBTransMulti(lstRelations, oTransType, 0, 0))

ExitHere:
        oTransType = Nothing
        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modPersonLookup", "LoadRelationListBox")
        GoTo ExitHere

    End Sub

    Public Function GetAssociationID(ByRef sPracticeID As String) As String
        Dim sResult As String
        Dim lRows, lRowCount As Integer
        Dim iReturn, iCol As Short
        Dim oTransType As New MITAREXTransType
        Dim aArray(,) As String
        aArray = Nothing
        On Error GoTo ErrorHandler

        With oTransType
            .Init()
            .Trans = "Select"
            .Table = "practice_assoc_xref"
            .Columns = "association_id"
            .Where = "where practice_id = '" & SqlString(sPracticeID) & "'"
        End With
        iReturn = gcMisc.Process(gcODBC.DBLoadArray(oTransType, aArray, iCol, lRowCount, ""))
        'should return one row practice belongs to no more than one association
        If lRowCount > 0 Then
            sResult = Trim(aArray(1, 1))
        End If

ExitHere:
        oTransType = Nothing
        Return sResult

ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modPersonLookup", "GetAssociationID")
        GoTo ExitHere
    End Function

    Public Function ConcatenateSupportRoles(ByRef sPersonID As String) As Dictionary(Of String, String)
        'Returns a dictionary of support role IDs (keys) and their comma-separated role descriptions (values)

        Dim iRow As Integer
        Dim iSelectReturn As Short
        Dim iReturn As Short
        Dim iRowCount As Integer
        Dim aSelectData(,) As String
        Dim oPSRText As String = String.Empty
        Dim oPSRCode As String = String.Empty
        Dim oTransTypeSelect As New MITAREXTransType
        Dim oReturnDictionary As New Dictionary(Of String, String)

        ' Only Nothing short-circuits here; an empty string still runs the query.
        If sPersonID Is Nothing Then

            Return oReturnDictionary
        End If

        With oTransTypeSelect
            .Init()
            .Trans = "SELECT"
            .Table = "person_supp_role_xref psrx INNER JOIN code_tables ct ON psrx.support_role_code = ct.code AND ct.code_type = 'support_role'"
            .Columns = "psrx.support_role_id, ct.description"
            .Where = "WHERE support_role_id in (SELECT support_role_id FROM person_support_role WHERE person_id = '" & SqlString(sPersonID) & "')"
            ' Sorting by support_role_id keeps all rows of one role together, which the grouping
            ' loop relies on. Rows for the same ID that were not adjacent would reach
            ' Dictionary.Add twice and raise an ArgumentException.
            .OrderBy = "ORDER BY 1"
        End With
        iReturn = gcMisc.Process(gcODBC.DBLoadArray(oTransTypeSelect, aSelectData, iSelectReturn, iRowCount))

        If iRowCount > 0 Then
            ' Groups adjacent rows: column 1 is the role ID, kept in oPSRText, and column 2 the
            ' description, joined into oPSRCode. For rows (R1,A), (R1,B), (R2,C), R1 maps to "A,B"
            ' and is added on reaching R2; the Add after the loop then stores R2 mapped to "C".
            For iRow = 1 To iRowCount
                If oPSRText = String.Empty Then
                    oPSRText = aSelectData(1, iRow)
                    oPSRCode = aSelectData(2, iRow)
                ElseIf aSelectData(1, iRow) = oPSRText Then
                    oPSRCode = oPSRCode & "," & aSelectData(2, iRow)
                Else
                    oReturnDictionary.Add(oPSRText, oPSRCode)
                    oPSRText = aSelectData(1, iRow)
                    oPSRCode = aSelectData(2, iRow)
                End If
            Next

            oReturnDictionary.Add(oPSRText, oPSRCode)
        End If

        Return oReturnDictionary

    End Function

    Public Enum PersonErrorCodes
        ngPersonNoErrors = 0
        ngPersonSyntaxError = 1
        ngPersonDupeKey = 2
        ngPersonUndefined = 50
    End Enum

    Public Function ProcessPersonError(ByRef iReturnCode As Short) As PersonErrorCodes
        Dim i As Short
        ' -1 means success. Code 0 and any unlisted code are passed to gcMisc.Process before being
        ' returned as syntax error or undefined. Code 2601 is returned as a duplicate key without
        ' that call, so any reporting of it is left to the caller.
        Select Case iReturnCode
            Case -1 'no errors
                ProcessPersonError = PersonErrorCodes.ngPersonNoErrors
            Case 0 'syntax error
                i = gcMisc.Process(iReturnCode)
                ProcessPersonError = PersonErrorCodes.ngPersonSyntaxError
            Case 2601 'duplicate key
                ProcessPersonError = PersonErrorCodes.ngPersonDupeKey
            Case Else
                i = gcMisc.Process(iReturnCode)
                ProcessPersonError = PersonErrorCodes.ngPersonUndefined
        End Select
    End Function

    ''' <summary>
    ''' Hands the shared globals to a late-bound object; Resume Next lets an object that lacks one
    ''' of these properties skip that assignment and still receive the rest.
    ''' </summary>
    Public Sub InitPass(ByRef oTmp As Object)
        On Error Resume Next
        With oTmp
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .MMPlaybook = gcPlaybook
            .MMEventsSettings = gcEventsSettings
        End With
        On Error GoTo 0
    End Sub

    Public Function FormLoaded(ByRef sFormName As String) As Boolean
        Dim i As Short
        FormLoaded = False

        ' Compares names case-insensitively against every open form and returns False if none
        ' match.
        For i = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
            If UCase(System.Windows.Forms.Application.OpenForms.Item(i).Name) = UCase(sFormName) Then
                FormLoaded = True
                Exit For
            End If
        Next i
    End Function

    Public Sub AddPersonAssocXref(ByRef msPersonID As String)
        Dim iTransReturn, iReturn As Short
        Dim lRows, lrowcnt As Integer
        Dim oTransType As New MITAREXTransType
        Dim aDeleteData(,) As String
        On Error GoTo ErrorHandler

        aDeleteData = Nothing

        With oTransType
            .Init()
            .Trans = "Select"
            .Table = "person_association_xref"
            .Columns = "person_id, association_id"
            .Where = "where person_id = '" & SqlString(msPersonID) & "' and association_id = '" & SqlString(gcMisc.AssociationID) & "'"
        End With
        iReturn = gcMisc.Process(gcODBC.DBLoadArray(oTransType, aDeleteData, iTransReturn, lrowcnt))

        ' The link to gcMisc.AssociationID is inserted only when the select finds no existing
        ' pair, so repeated calls for the same person do not add duplicate rows.
        If lrowcnt = 0 Then
            With oTransType
                .Init()
                .Trans = "INSERT"
                .Table = "person_association_xref"
                .VarColumns = "person_id, association_id"
                .Vars(1) = msPersonID
                .Vars(2) = gcMisc.AssociationID
                .FormatCol(1) = TransTypeFormat.eImmutable
                .Signature = SignatureFormat.eNoSignature
            End With

            iReturn = gcMisc.Process(gcODBC.DBTransSingle((Nothing), oTransType))

        End If

ExitHere:
        oTransType = Nothing
        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modPersonLookup", "AddPersonAssocXref")
        GoTo ExitHere

    End Sub

    Public Function GetSystemInfo(ByRef sColumn As String) As Short
        Dim oTransType As New MITAREXTransType
        Dim iReturn, iSysReturn As Short

        With oTransType
            .Init()
            .Trans = "SELECT "
            .VarColumns = sColumn
            .Table = "sys_info "
        End With

        ' Reads one sys_info column into Vars(1). DBTransSingle is given no list, so the value
        ' comes back on the transaction object.
        iSysReturn = gcMisc.Process(gcODBC.DBTransSingle((Nothing), oTransType))

        ' secure_lookup_ind gives 0 for "N" and 1 for any other value. Other columns go through
        ' Val, so "12" gives 12 and non-numeric text gives 0. A value outside the Short range
        ' raises an overflow when it is assigned to iReturn.
        If (sColumn = "secure_lookup_ind") Then
            iReturn = IIf(oTransType.Vars(1) = "N", 0, 1)
        Else
            iReturn = Val(oTransType.Vars(1))
        End If

        oTransType = Nothing

        Return iReturn

    End Function

    'This sub checks the View, Update, Add, and Delete permissions of a forms module.
    'If the user does not have View/Update permission, then all of the controls are set
    'to disabled - the only enabled control is the close form button.  If a user does
    'not have delete permissions then the hide checkbox is disabled.
    'ONLY CallS THIS function if you have set the form's User Security Enabled property TRUE
    Public Sub CheckFormPermissions(ByRef oForm As Object, ByRef eSecurityItem As PermPosModule)
        Dim oTmp As Object

        ' The form is reached late-bound, so it must expose cmdCancel, cmdOK and chkHide or these
        ' lines raise a runtime error. The delete check below runs whatever the view and update
        ' results were.
        If Not gcSecurity.CheckModuleViewAccess(eSecurityItem) Or Not gcSecurity.CheckModuleUpdateAccess(eSecurityItem) Then
            oTmp = oForm
            oTmp.cmdCancel.text = "Close"
            oTmp.cmdOK.Enabled = False

            gcMisc.SetReadOnlyForm(oForm)
            oTmp = Nothing
        End If
        If Not gcSecurity.CheckModuleDeleteAccess(eSecurityItem) Then
            oForm.chkHide.Enabled = False
        End If

    End Sub
End Module
