' Holds document types: ZENRERODocTypes.Go runs ng_get_document_types and turns each row into a
' ZENRERODocType keyed by its GUID. CreateDocType builds a new dirty type, which the caller must
' pass to Add itself. Each type loads its index fields lazily through Fields and its security
' through Security, using the MITAREXMisc and NGEPMCDB objects it was constructed with. Save asks
' each dirty type to append its stored-procedure calls to one '|'-separated string, then splits
' that string and runs the calls through ExecuteManySQL_. Option Compare Text makes the '=' string
' tests below case-insensitive, so an indicator of 'y' counts as 'Y'.
Option Compare Text
Option Explicit On
''' <summary>
''' One document type as loaded from ng_get_document_types or built by CreateDocType. Changes reach
''' the database only through ZENRERODocTypes.Save, and only while IsDirty is True.
''' </summary>
Public Class ZENRERODocType
    ''' <summary>
    ''' Passed in by the constructor and handed on to the ZENREROFields and ZENREROSecurity objects
    ''' that Fields and Security create on first read.
    ''' </summary>
    Private mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    Private mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB
    Private msColKey As String = String.Empty
    Private moFields As ZENREROFields
    Private moSecurity As ZENREROSecurity
    Private msGUID As String = String.Empty
    Private msDescription As String = String.Empty
    Private mbHidden As Boolean
    Private mbIsDirty As Boolean
    Private mbWorkFlow As Boolean
    Private miDocTypeNumber As Integer
    Private mbOrphan As Boolean
    Private miPermValue As Integer
    Private mbSignatureRequired As Boolean
    Private mbEobDocType As Boolean
    Private msTaskSubject As String = String.Empty
    Private msTaskDescription As String = String.Empty
    Private mbCreateWorkflowTask As Boolean
    Private mbSuppressWorkflowPrompt As Boolean
    Private miDefaultUserID As Integer
    Private msDefaultGroupID As String = String.Empty
    Private mbOCREnabled As Boolean
    Private mbPrintWithClaims As Boolean
    Private mbEMRUpdate As Boolean
    Private msEMRTemplate As String = String.Empty
    Private msEMRDateField As String = String.Empty
    Private mbPatientPortalAccessible As Boolean
    Private _AllowDups As Boolean


    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    ''' <summary>
    ''' Reading ColKey before it is set fixes it to the current GUID, and the setter then throws. A
    ''' custom key must therefore be assigned before anything reads ColKey, including
    ''' ZENRERODocTypes.Add.
    ''' </summary>
    Public Property ColKey() As String
        Get
            If String.IsNullOrEmpty(msColKey) Then
                msColKey = GUID
            End If
            Return msColKey
        End Get
        Set(ByVal Value As String)
            If Not String.IsNullOrEmpty(msColKey) Then
                Throw New ApplicationException("The ColKey property is already set.  If you would like to use a custom ColKey value, it must be set before the Name property.")
            End If
            ' Numeric keys are stored as given. ZENRERODocTypes.Item treats a numeric string as a
            ' position, so such a key cannot be looked up by value there.
            If IsNumeric(Value) Then
                msColKey = Value
            Else
                ' Non-numeric keys go through FixGUID_, the same step the GUID property applies to
                ' its values.
                msColKey = FixGUID_(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FixGUID_ is applied both when the value is stored and again when it is read.
    ''' </summary>
    Public Property GUID() As String
        Get
            Return FixGUID_(msGUID)
        End Get
        Set(ByVal sGUID As String)
            msGUID = FixGUID_(sGUID)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return msDescription
        End Get
        Set(ByVal sDescription As String)
            msDescription = sDescription
        End Set
    End Property

    Public Property Fields() As ZENREROFields
        Get
            ' Loads only on the first read, with DocTypeId taken from msGUID at that moment. The
            ' GUID must be set before Fields is first touched, because changing GUID later does
            ' not reload the fields. Assigning Nothing through the setter makes the next read load
            ' from the database again.
            If moFields Is Nothing Then
                moFields = New ZENREROFields(mcMisc, mcODBC)
                moFields.DocTypeId = msGUID
                moFields.Go()
            End If
            Return moFields
        End Get
        Set(ByVal oFields As ZENREROFields)
            moFields = oFields
        End Set
    End Property

    Public Property EOBDocType() As Boolean
        Get
            Return mbEobDocType
        End Get
        Set(ByVal value As Boolean)
            mbEobDocType = value
        End Set
    End Property


    Public Property Hidden() As Boolean
        Get
            Return mbHidden
        End Get
        Set(ByVal bHidden As Boolean)
            mbHidden = bHidden
        End Set
    End Property

    Public Property IsDirty() As Boolean
        Get
            Return mbIsDirty
        End Get
        Set(ByVal bIsDirty As Boolean)
            mbIsDirty = bIsDirty
        End Set
    End Property

    ''' <summary>
    ''' Bit flags tested against PermValue. Example: a mask of 5 (1+4) makes Create and Update True
    ''' and Delete and AllowPrint False. View and Access only need the mask to be nonzero.
    ''' </summary>
    Private Enum SecurityValues
        mbCreate = 1
        mbView = 2
        mbUpdate = 4
        mbDelete = 8
        mbAllowPrint = 16
    End Enum

    Public Property PermValue() As Integer
        Get
            Return miPermValue
        End Get
        Set(ByVal iPermValue As Integer)
            miPermValue = iPermValue
        End Set
    End Property

    Public Property SignatureRequired() As Boolean
        Get
            Return mbSignatureRequired
        End Get
        Set(ByVal bSignatureRequired As Boolean)
            mbSignatureRequired = bSignatureRequired
        End Set
    End Property

    Public Property WorkFlow() As Boolean
        Get
            Return mbWorkFlow
        End Get
        Set(ByVal bWorkFlow As Boolean)
            mbWorkFlow = bWorkFlow
        End Set
    End Property

    ''' <summary>
    ''' Set only through SetDocTypeNumber, which BuildDocTypes calls with doc_type_nbr. A type made
    ''' by CreateDocType keeps 0.
    ''' </summary>
    Public ReadOnly Property DocTypeNumber() As Integer
        Get
            Return miDocTypeNumber
        End Get
    End Property

    Public Property Orphan() As Boolean
        Get
            Return mbOrphan
        End Get
        Set(ByVal value As Boolean)
            mbOrphan = value
        End Set
    End Property

    Public Property CreateWorkflowTask() As Boolean
        Get
            Return mbCreateWorkflowTask
        End Get
        Set(ByVal bCreateWorkflow As Boolean)
            mbCreateWorkflowTask = bCreateWorkflow
        End Set
    End Property

    Public Property OCREnabled() As Boolean
        Get
            Return mbOCREnabled
        End Get
        Set(ByVal bOCREnabled As Boolean)
            mbOCREnabled = bOCREnabled
        End Set
    End Property

    Public Property PatientPortalAccessible() As Boolean
        Get
            Return mbPatientPortalAccessible
        End Get
        Set(value As Boolean)
            mbPatientPortalAccessible = value
        End Set
    End Property

    Public Property SuppressWorkflowPrompt() As Boolean
        Get
            Return mbSuppressWorkflowPrompt
        End Get
        Set(ByVal bSuppress As Boolean)
            mbSuppressWorkflowPrompt = bSuppress
        End Set
    End Property

    Public Property DefaultUserID() As Integer
        Get
            Return miDefaultUserID
        End Get
        Set(ByVal iUserID As Integer)
            miDefaultUserID = iUserID
        End Set
    End Property

    Public Property DefaultGroupID() As String
        Get
            Return msDefaultGroupID
        End Get
        Set(ByVal sGroupID As String)
            msDefaultGroupID = sGroupID
        End Set
    End Property

    Public Property TaskSubject() As String
        Get
            Return msTaskSubject
        End Get
        Set(ByVal value As String)
            msTaskSubject = value
        End Set
    End Property

    Public Property TaskDescription() As String
        Get
            Return msTaskDescription
        End Get
        Set(ByVal value As String)
            msTaskDescription = value
        End Set
    End Property

    Public Property PrintWithClaim() As Boolean
        Get
            Return mbPrintWithClaims
        End Get
        Set(ByVal Value As Boolean)
            mbPrintWithClaims = Value
        End Set
    End Property

    Public ReadOnly Property Security() As ZENREROSecurity
        Get
            ' Created empty on first read unless SetSecurity has already supplied one. A later
            ' SetSecurity call replaces it.
            If moSecurity Is Nothing Then
                moSecurity = New ZENREROSecurity(mcMisc, mcODBC)
            End If
            Return moSecurity
        End Get
    End Property

    ''' <summary>
    ''' Create, Update and Delete grant when their bit is set; View and Access grant on any nonzero
    ''' mask. The -1 that BuildDocTypes stores in admin mode grants all of them.
    ''' </summary>
    Public ReadOnly Property Create() As Boolean
        Get
            If (miPermValue And SecurityValues.mbCreate) <> 0 Then
                Create = True
            Else
                Create = False
            End If
        End Get
    End Property

    Public ReadOnly Property View() As Boolean
        Get
            If miPermValue <> 0 Then
                View = True
            Else
                View = False
            End If
        End Get
    End Property

    Public ReadOnly Property Update() As Boolean
        Get
            If (miPermValue And SecurityValues.mbUpdate) <> 0 Then
                Update = True
            Else
                Update = False
            End If
        End Get
    End Property

    Public ReadOnly Property [Delete]() As Boolean
        Get
            If (miPermValue And SecurityValues.mbDelete) <> 0 Then
                Delete = True
            Else
                Delete = False
            End If
        End Get
    End Property

    ''' <summary>
    ''' True when the mask has the print bit. -1 gives True and 0 gives False.
    ''' </summary>
    Public ReadOnly Property AllowPrint() As Boolean
        Get
            ' Example: a mask of 16 or 17 gives True, and 15 gives False.
            If (miPermValue And SecurityValues.mbAllowPrint) <> 0 Then
                AllowPrint = True
            Else
                AllowPrint = False
            End If
        End Get
    End Property

    Public ReadOnly Property Access() As Boolean
        Get
            If miPermValue <> 0 Then
                Access = True
            Else
                Access = False
            End If
        End Get
    End Property

    Friend Sub SetDocTypeNumber(ByVal iDocTypeNumber As Integer)
        miDocTypeNumber = iDocTypeNumber
    End Sub

    ''' <summary>
    ''' Appends one stored-procedure call for the type, then one for each loaded field. Each call
    ''' ends with '|', which ZENRERODocTypes.Save splits on before executing.
    ''' </summary>
    Friend Sub Save(ByRef sSQL As String)
        Dim oField As ZENREROField
        ' The description and user have their quotes doubled, so Lab's is sent as 'Lab''s'. Hidden
        ' goes out unquoted (N) while WorkFlow is quoted ('N'). Only description, hidden,
        ' workflow, GUID and user are sent; the other type settings are not part of this call.
        sSQL = sSQL & "ng_save_doc_types '" & _
            Replace(msDescription, "'", "''") & "'," & _
            IIf(mbHidden, "Y", "N") & ",'" & _
            IIf(mbWorkFlow, "Y", "N") & "','" & _
            GUID & "','" & Replace(gsUser, "'", "''") & "'|"

        ' Tests moFields rather than Fields so that saving does not trigger a load. When the
        ' fields were never read, no field rows are written.
        If Not moFields Is Nothing Then
            For Each oField In moFields
                ' Reading oField.GUID assigns a new GUID to a field that has none yet. Sequence is
                ' written as a bare number, and the other values are quoted.
                sSQL = sSQL & "ng_save_doc_type_fields '" & oField.GUID & "','" & GUID & "','" & _
                    IIf(oField.Required, "Y", "N") & "'," & _
                    oField.Sequence & ",'" & _
                    IIf(oField.Trigger, "Y", "N") & "','" & _
                    IIf(oField.Visible, "Y", "N") & "', '" & _
                    Replace(gsUser, "'", "''") & "'|"
            Next
            oField = Nothing
        End If
    End Sub

    Friend Sub SetSecurity(ByRef oSecurity As ZENREROSecurity)
        moSecurity = oSecurity
    End Sub

    ''' <summary>
    ''' Iterates Fields, which loads the index fields on first use.
    ''' True if any field has EMRUpdate set.
    ''' </summary>
    Public ReadOnly Property EMRUpdate() As Boolean
        Get
            Dim bValue As Boolean = False
            For Each oField As ZENREROField In Fields
                If oField.EMRUpdate Then
                    bValue = True
                End If
            Next
            Return bValue
        End Get
    End Property

    Public Property EMRTemplate() As String
        Get
            Return msEMRTemplate
        End Get
        Set(ByVal Value As String)
            msEMRTemplate = Value
        End Set
    End Property

    Public Property EMRDateField() As String
        Get
            Return msEMRDateField
        End Get
        Set(ByVal Value As String)
            msEMRDateField = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the GUID of the last field with EMRUpdate set when several have it, and an empty
    ''' string when none does. Like EMRUpdate, it loads Fields on first use.
    ''' </summary>
    Public ReadOnly Property EMRUpdateFieldID() As String
        Get
            Dim sValue As String = String.Empty
            For Each oField As ZENREROField In Fields
                If oField.EMRUpdate Then
                    sValue = oField.GUID
                End If
            Next
            Return sValue
        End Get
    End Property


    ''' <summary>
    ''' BuildDocTypes sets this to the inverse of dup_chk_ind, so 'Y' there gives False here.
    ''' </summary>
    Public Property AllowDuplicates() As Boolean
        Get
            Return _AllowDups
        End Get
        Set(ByVal value As Boolean)
            _AllowDups = value
        End Set
    End Property
End Class


Public Class ZENRERODocTypes
    Implements System.Collections.IEnumerable

    Private mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    Private mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB
    ''' <summary>
    ''' A VB Collection keyed by ColKey. Its keys are compared without case, and its positions start
    ''' at 1.
    ''' </summary>
    Private mcolDocTypes As Collection
    Private moFields As ZENREROFields
    Private mbSecurityBypass As Boolean
    Private mbAdminMode As Boolean
    Private msPracticeID As String = String.Empty
    Private msEnterpriseID As String = String.Empty
    Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType()

    Public Event DocTypesChanged()

    ''' <summary>
    ''' Required after the parameterless constructor, which leaves mcolDocTypes as Nothing so that
    ''' Count, Add and Go would fail. Calling it again starts an empty collection and drops any
    ''' types already loaded.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, _
        ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
        mcolDocTypes = New Collection()
    End Sub

    Public Sub New()
    End Sub

    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
        mcolDocTypes = New Collection
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return mcolDocTypes.Count
        End Get
    End Property

    ''' <summary>
    ''' Replaces the object used for types built afterwards. Types already loaded keep the objects
    ''' they were created with.
    ''' </summary>
    Public WriteOnly Property MMMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Set(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc)
            mcMisc = oMisc
        End Set
    End Property

    Public WriteOnly Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            mcODBC = oODBC
        End Set
    End Property

    Public WriteOnly Property Fields() As ZENREROFields
        Set(ByVal oFields As ZENREROFields)
            moFields = oFields
        End Set
    End Property

    Public WriteOnly Property SecurityBypass() As Boolean
        Set(ByVal bBypassSecurity As Boolean)
            mbSecurityBypass = bBypassSecurity
        End Set
    End Property

    Public Property AdminMode() As Boolean
        Get
            Return mbAdminMode
        End Get
        Set(ByVal bAdminMode As Boolean)
            mbAdminMode = bAdminMode
        End Set
    End Property


    Public Property EnterpriseID() As String
        Get
            Return msEnterpriseID
        End Get
        Set(ByVal value As String)
            msEnterpriseID = value
        End Set
    End Property


    Public Property PracticeID() As String
        Get
            Return msPracticeID
        End Get
        Set(ByVal value As String)
            msPracticeID = value
        End Set
    End Property


    ''' <summary>
    ''' Reads and writes gsUser, the same value ZENRERODocType.Save writes as the user in every call
    ''' it builds. Setting it changes the user for all later saves.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return gsUser
        End Get
        Set(ByVal value As String)
            gsUser = value
        End Set
    End Property

    ''' <summary>
    ''' Reading ColKey here fixes it to the GUID if no key was set. A key already present makes
    ''' Collection.Add throw. DocTypesChanged is raised once per added type, so Go raises it once
    ''' for each new row.
    ''' </summary>
    Public Sub Add(ByVal oDocType As ZENRERODocType)
        If Not String.IsNullOrEmpty(oDocType.ColKey) Then
            mcolDocTypes.Add(oDocType, oDocType.ColKey)
            RaiseEvent DocTypesChanged()
        End If
    End Sub

    ''' <summary>
    ''' Raises no DocTypesChanged. An unknown key makes Collection.Remove throw.
    ''' </summary>
    Public Sub Remove(ByVal sColKey As String)
        mcolDocTypes.Remove(sColKey)
    End Sub

    Public Function Item(ByVal sColKey As String) As ZENRERODocType
        Dim oDocType As ZENRERODocType = Nothing
        ' A numeric string is taken as a 1-based position, so Item("2") returns the second type
        ' added. A position past Count throws rather than returning Nothing. Any other string that
        ' is not a key gives Nothing.
        If IsNumeric(sColKey) Then
            oDocType = DirectCast(mcolDocTypes(CInt(sColKey)), ZENRERODocType)
        ElseIf mcolDocTypes.Contains(sColKey) Then
            oDocType = DirectCast(mcolDocTypes(sColKey), ZENRERODocType)
        End If
        If Not oDocType Is Nothing Then
            Return (oDocType)
        Else
            Return Nothing
        End If
    End Function

    Private Function KeyExists(ByRef sColKey As String) As Boolean
        Dim vObject As Object
        ' Any error from the lookup, such as a missing key, is swallowed here and turns the result
        ' into False.
        On Error Resume Next
        vObject = mcolDocTypes(sColKey)
        If Err.Number = 0 Then KeyExists = True Else KeyExists = False
        On Error GoTo 0
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mcolDocTypes.GetEnumerator
    End Function

    ''' <summary>
    ''' Appends one ZENRERODocType per returned row. The enterprise, practice and user ids come from
    ''' mcMisc.
    ''' </summary>
    Private Sub BuildDocTypes()
        Dim oType As ZENRERODocType

        Using clientSmart As New GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
            Dim cmdSmart As GalraNo.Data.DBCommand

            With New List(Of GalraNo.Data.SmartParam)
                .Add(New GalraNo.Data.SmartParam("user_id", mcMisc.User))
                .Add(New GalraNo.Data.SmartParam("enterprise_id", mcMisc.EnterpriseID))
                .Add(New GalraNo.Data.SmartParam("practice_id", mcMisc.PracticeID))
                ' Sends mode 1 in admin mode and 0 otherwise.
                .Add(New GalraNo.Data.SmartParam("mode", IIf(AdminMode, 1, 0)))

                cmdSmart = clientSmart.CreateDBCommand("ng_get_document_types", .ToArray)
            End With

            Dim rdr As IDataReader = cmdSmart.ExecuteReader

            Do While rdr.Read

                oType = New ZENRERODocType(mcMisc, mcODBC)
                With oType
                    ' GUID is set first because ColKey is copied from it and may only be set once.
                    .GUID = rdr("doc_type_id").ToString
                    .ColKey = .GUID
                    .Description = rdr("description").ToString
                    ' Each indicator is True only for 'Y', compared without case.
                    .Hidden = (rdr("delete_ind").ToString = "Y")
                    .WorkFlow = (rdr("workflow_ind").ToString = "Y")
                    ' doc_type_nbr and user_id must be numeric on every row. An empty value makes
                    ' CInt throw and ends the load part way, with the earlier rows already added.
                    .SetDocTypeNumber(CInt(rdr("doc_type_nbr").ToString))
                    .SignatureRequired = (rdr("sig_reqd_ind").ToString = "Y")
                    .EOBDocType = (rdr("eob_doc_type_ind").ToString = "Y")
                    .TaskSubject = rdr("task_subject").ToString
                    .TaskDescription = rdr("task_description").ToString
                    .CreateWorkflowTask = (rdr("create_workflow_task_ind").ToString = "Y")
                    .SuppressWorkflowPrompt = (rdr("suppress_workflow_ind").ToString = "Y")
                    .DefaultUserID = CInt(rdr("user_id").ToString)
                    .DefaultGroupID = rdr("group_id").ToString
                    .OCREnabled = rdr("ocr_ind").ToString = "Y"
                    .PrintWithClaim = (rdr("claim_print_ind").ToString = "Y")
                    .EMRTemplate = rdr("template_name").ToString
                    .EMRDateField = rdr("emr_date_field").ToString
                    .PatientPortalAccessible = (rdr("portal_ind").ToString = "Y")
                    .AllowDuplicates = Not (rdr("dup_chk_ind").ToString = "Y")
                    If Not Me.AdminMode Then
                        ' perm_value must fit in Int16, from -32768 to 32767. In admin mode every
                        ' row gets -1 instead, so every permission property returns True.
                        .PermValue = CType(rdr("perm_value").ToString, Int16)
                    Else
                        .PermValue = -1
                    End If
                End With

                ' Rows whose GUID is already in the collection are skipped. A second Go therefore
                ' adds only new types and leaves the loaded ones unchanged.
                If Not KeyExists(oType.GUID) Then
                    Add(oType)
                End If
            Loop
        End Using
    End Sub

    Public Sub Go()
        BuildDocTypes()
    End Sub

    ''' <summary>
    ''' The new type gets a fresh GUID and IsDirty True but is not added to this collection; Save
    ''' writes it only after the caller passes it to Add. If oFields is Nothing, the type's Fields
    ''' loads from the database by the new GUID on first read.
    ''' </summary>
    Public Function CreateDocType(ByVal sDescription As String, ByVal bHidden As Boolean, ByVal bWorkFlow As Boolean, ByVal oFields As ZENREROFields) As ZENRERODocType
        Dim oType As ZENRERODocType
        oType = New ZENRERODocType(mcMisc, mcODBC)
        With oType
            .GUID = GetGuid_(mcMisc, mcODBC)
            .Description = sDescription
            .Hidden = bHidden
            .WorkFlow = bWorkFlow
            .Fields = oFields
            .IsDirty = True
        End With
        Return oType
    End Function

    ''' <summary>
    ''' Raises DocTypesChanged at most once, and only when at least one type is dirty.
    ''' </summary>
    Public Sub CheckUpdatedTypes()
        Dim oType As ZENRERODocType
        For Each oType In mcolDocTypes
            If oType.IsDirty Then
                RaiseEvent DocTypesChanged()
                Exit For
            End If
        Next
        oType = Nothing
    End Sub

    Public Sub Save()
        Dim sSQL As String = String.Empty
        Dim astemp() As String
        Dim oType As ZENRERODocType
        Try
            ' Types are written in collection order, each type's own call before its field calls.
            For Each oType In mcolDocTypes
                If oType.IsDirty Then
                    oType.Save(sSQL)
                End If
            Next
            oType = Nothing
            ' Turns any quoted 'NULL' into a SQL NULL, including a description that is literally
            ' NULL.
            sSQL = Replace(sSQL, "'NULL'", "NULL")
            If Len(sSQL) = 0 Then Exit Sub
            ' Drops the final '|' so that Split yields no empty last statement: 'a|b|' becomes
            ' 'a|b' and then two calls.
            sSQL = Left(sSQL, Len(sSQL) - 1)
            astemp = Split(sSQL, "|")
            ' IsDirty is not cleared here, so a later Save sends the same types again unless
            ' callers reset the flag.
            Call ExecuteManySQL_(mcMisc,mcODBC,astemp)
        Finally
            oType = Nothing
            astemp = Nothing
        End Try
    End Sub

    Public Function Contains(ByVal sDocTypeId As String) As Boolean
        ' Matches the key without case, as Collection keys are compared.
        Return mcolDocTypes.Contains(sDocTypeId)
    End Function
End Class
