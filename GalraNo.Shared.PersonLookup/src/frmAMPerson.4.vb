' Holds the properties through which a calling screen preloads a person's demographics, flow
' settings and related form instances into the person maintenance form, together with the audit
' helpers for that form. SaveOriginalPHIFieldValues copies the current on-screen PHI values into
' masPHIOriginalValues, giving each value a fixed slot number. It sets mbOrigPHIValuesSaved when
' it finishes. Each Log routine that gets past its early checks opens a temporary
' significant-events layer and tags it with a person ID. It then adds one event, saves and clears
' the events, and removes the layer. Every logger except LogPHISigEvents reads msPersonID, so
' PersonID must be assigned before they run.
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App

Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    ' Indexes into the screen's control arrays, as the saving code uses them (frmAMPerson.10, .20):
    ' txtAddress1/txtAddress2 0 billing and 1 secondary; txtContactPhone/txtContactExt 2 alternate
    ' (the fax line), 3 second home and 4 cell phone.
    Private Const PrimaryAddress As Short = 0
    Private Const SecondaryAddress As Short = 1
    Private Const PhoneFax As Short = 2
    Private Const PhoneSecHome As Short = 3
    Private Const PhoneCellPhone As Short = 4
    ' The UDS combos in cboUDS, in the column order of the person UDS update (frmAMPerson.10).
    Private Enum UDSElement
        ''' <summary>
        ''' Values run from 0 to 12 and are used directly as cboUDS indexes. For example,
        ''' cboUDS(UDSElement.Race) is cboUDS(5).
        ''' </summary>
        HomeLess = 0
        MigrantWorker = 1
        LanguageBarrier = 2
        PublicHousing = 3
        SchoolHlthCtr = 4
        Race = 5
        Ethnicity = 6
        TribalAffiliation = 7
        BloodQuantum = 8
        VeteranStatus = 9
        IHSEligibilityStatus = 10
        ClassificationBeneficiary = 11
        Descendancy = 12
    End Enum
    ' The same combos under the numbers of the UDS history slots 51 to 66 (uds4 is the coverage search box).
    Private Const uds1 As Short = UDSElement.HomeLess
    Private Const uds2 As Short = UDSElement.MigrantWorker
    Private Const uds3 As Short = UDSElement.LanguageBarrier
    Private Const uds5 As Short = UDSElement.PublicHousing
    Private Const uds6 As Short = UDSElement.SchoolHlthCtr
    Private Const uds7 As Short = UDSElement.Race
    Private Const uds8 As Short = UDSElement.Ethnicity
    Private Const uds9 As Short = UDSElement.TribalAffiliation
    Private Const uds10 As Short = UDSElement.BloodQuantum
    Private Const uds11 As Short = UDSElement.VeteranStatus
    Private Const uds12 As Short = UDSElement.IHSEligibilityStatus
    Private Const uds13 As Short = UDSElement.ClassificationBeneficiary
    Private Const uds14 As Short = UDSElement.Descendancy
    ' The client-defined fields 1 to 14 that CheckClientDefinedFieldForChange passes (frmAMPerson.21).
    Private Const udsList1 As Short = 1
    Private Const udsList2 As Short = 2
    Private Const udsList3 As Short = 3
    Private Const udsList4 As Short = 4
    Private Const udsList5 As Short = 5
    Private Const udsList6 As Short = 6
    Private Const udsList7 As Short = 7
    Private Const udsList8 As Short = 8
    Private Const udsList9 As Short = 9
    Private Const udsList10 As Short = 10
    Private Const udsList11 As Short = 11
    Private Const udsList12 As Short = 12
    Private Const udsList13 As Short = 13
    Private Const udsList14 As Short = 14

#Region ".: Common Tasks/Properties"

#Region ".: Properties - Public"
    '** 1 - Patient; 0 - Registrant
    Public Property EntPatientInd() As String
        Get
            Return msEntPatientInd
        End Get
        Set(value As String)
            msEntPatientInd = Value
        End Set
    End Property
    '** True - we are in Enterprise mode; False - otherwise
    Public WriteOnly Property EnterpriseChart() As Boolean
        Set(value As Boolean)
            mbEntChartInd = Value
        End Set
    End Property
    '** Default Enterprise Chart flag
    Public WriteOnly Property DefEntChartInd() As String
        Set(value As String)

            msDefEntChartInd = Value

        End Set
    End Property
    ''' <summary>
    ''' The setter fills msPersonID, which four of the loggers below write as the
    ''' account-maintenance source ID of their event. Assign it before the form can log anything.
    ''' </summary>
    Public Property PersonID() As String
        Get
            Return msPersonID
        End Get
        Set(value As String)
            msPersonID = value
        End Set
    End Property

    '** Patient Person ID
    Public Property PatientPersonID() As String
        Get
            Return msPatientPersonID
        End Get
        Set(value As String)
            msPatientPersonID = value
        End Set
    End Property
    ''' <summary>
    ''' Like most preload properties here, the setter only stores the value in its backing field.
    ''' Nothing is trimmed or validated at assignment time.
    ''' </summary>
    Public WriteOnly Property LastName() As String
        Set(value As String)
            msLastName = Value
        End Set
    End Property
    '** Person's Mother's Maiden Name
    Public WriteOnly Property MothersMaidenName() As String
        Set(value As String)
            msMothersMaidenName = Value
        End Set
    End Property
    Public WriteOnly Property FirstName() As String
        Set(value As String)
            msFirstName = Value
        End Set
    End Property

    '** Person's Middle Name
    Public WriteOnly Property MiddleName() As String
        Set(value As String)
            msMiddleName = Value
        End Set
    End Property

    '** Birth Date
    Public WriteOnly Property BirthDate() As String
        Set(value As String)
            msBirthDate = Value
        End Set
    End Property
    '** SSN
    Public WriteOnly Property SSN() As String
        Set(value As String)
            msSSN = Value
        End Set
    End Property
    '** Sex
    Public WriteOnly Property Sex() As String
        Set(value As String)
            msSex = Value
        End Set
    End Property
    '** Address Line 1
    Public WriteOnly Property AddressLine1() As String
        Set(value As String)
            msAddressLine1 = Value
        End Set
    End Property
    '** Address Line 2
    Public WriteOnly Property AddressLine2() As String
        Set(value As String)
            msAddressLine2 = Value
        End Set
    End Property

    '** Home Phone
    Public WriteOnly Property HomePhone() As String
        Set(value As String)
            msHomePhone = Value
        End Set
    End Property
    '** Work Phone
    Public WriteOnly Property WorkPhone() As String
        Set(value As String)
            msWorkPhone = Value
        End Set
    End Property

    Public WriteOnly Property WorkPhoneExt() As String
        Set(value As String)
            msWorkPhoneExt = Value
        End Set
    End Property

    '* Patient Alternate ID
    Public WriteOnly Property ExternalID() As String
        Set(value As String)
            msExternalID = Value
        End Set
    End Property

    '* City
    Public WriteOnly Property City() As String
        Set(value As String)
            msCity = Value
        End Set
    End Property
    '* Ethnicity
    Public WriteOnly Property Ethnicity() As String
        Set(value As String)
            msEthnicity = Value
        End Set
    End Property

    Public WriteOnly Property Language() As String
        Set(value As String)
            msLanguage = Value
        End Set
    End Property

    '* Home Phone Comment
    Public WriteOnly Property HomePhoneComment() As String
        Set(value As String)
            msHomePhoneComment = Value
        End Set
    End Property
    '** Work Phone Comment
    Public WriteOnly Property WorkPhoneComment() As String
        Set(value As String)
            msWorkPhoneComment = Value
        End Set
    End Property

    '** Second Home Phone
    Public WriteOnly Property SecondHomePhone() As String
        Set(value As String)
            msSecondHomePhone = Value
        End Set
    End Property
    '** Second Home Phone Comment
    Public WriteOnly Property SecondHomePhoneComment() As String
        Set(value As String)
            msSecondHomePhoneComment = Value
        End Set
    End Property

    '** Mobile Phone
    Public WriteOnly Property MobilePhone() As String
        Set(value As String)
            msMobilePhone = Value
        End Set
    End Property

    '** Mobile Phone Comment
    Public WriteOnly Property MobilePhoneComment() As String
        Set(value As String)
            msMobilePhoneComment = Value
        End Set
    End Property
    '* Email
    Public WriteOnly Property Email() As String
        Set(value As String)
            msEmail = Value
        End Set
    End Property

    '* Address Type
    Public WriteOnly Property AddressType() As String
        Set(value As String)
            msAddressType = Value
        End Set
    End Property


    '* Prefix
    Public WriteOnly Property Prefix() As String
        Set(value As String)
            msPrefix = Value
        End Set
    End Property
    '* Suffix
    Public WriteOnly Property Suffix() As String
        Set(value As String)
            msSuffix = Value
        End Set
    End Property


    '** Race
    Public WriteOnly Property Race() As String
        Set(value As String)
            msRace = Value
        End Set
    End Property

    '** Race IDs
    Public WriteOnly Property RaceIDs() As String()
        Set(value As String())
            ' Arrays are reference types, so msRaceIDs holds the caller's own array. Later changes
            ' the caller makes to its elements are visible through the field.
            msRaceIDs = value
        End Set
    End Property

    '** State
    Public WriteOnly Property State() As String
        Set(value As String)
            msState = Value
        End Set
    End Property
    '** Zip
    Public WriteOnly Property Zip() As String
        Set(value As String)
            msZip = Value
        End Set
    End Property

    '** Marital Status
    Public WriteOnly Property MaritalStatus() As String
        Set(value As String)
            msMaritalStatus = Value
        End Set
    End Property
    '** Religion
    Public WriteOnly Property Religion() As String
        Set(value As String)
            msReligion = Value
        End Set
    End Property
    '** Church
    Public WriteOnly Property Church() As String
        Set(value As String)
            msChurch = Value
        End Set
    End Property
    '** Country
    Public WriteOnly Property Country() As String
        Set(value As String)
            msCountry = Value
        End Set
    End Property
    '** County
    Public WriteOnly Property County() As String
        Set(value As String)
            msCounty = Value
        End Set
    End Property

    '** Iff the person name was chosen from the Appt screen then we need to save the Appt ID for further
    '** processing in the Interface Flow
    Public WriteOnly Property ApptID() As String
        Set(value As String)
            msApptID = Value
        End Set
    End Property
    '** Determine whether or not to execute the Interface Flow automatically upon save
    '** Used primarily when this form is called from PM.
    Public WriteOnly Property AutoFlow() As Boolean
        Set(value As Boolean)
            mbAutoFlow = Value
        End Set
    End Property
    Public WriteOnly Property ButtonType() As String

        Set(value As String)

            msButtonType = Value

        End Set

    End Property
    '** Interface Flow Actions
    Public WriteOnly Property FlowActions() As String(,)
        Set(value As String(,))
            ' CopyArray's result is converted with CType back to String(,) because the backing
            ' field is a two-dimensional string array.
            masFlowActions = CType(Compatibility.VB6.CopyArray(Value), String(,))
        End Set
    End Property

    '** Determines if the parent form should be unloaded
    '** 0 - Do not unload; 1 - Unload
    Public Property NextFlow() As Short
        Get
            Return miNextFlow
        End Get
        Set(value As Short)
            miNextFlow = Value
        End Set

    End Property

    '** True - Keep the PL form open; False - close it.
    Public Property KeepPLOpen() As Boolean
        Get
            Return mbKeepPLOpen
        End Get
        Set(value As Boolean)
            mbKeepPLOpen = Value
        End Set
    End Property

    '** Current tab when opening the form (need for View Demographics)
    Public WriteOnly Property AMPersonTab() As PersonTab
        Set(value As PersonTab)

            mePersonTab = Value
        End Set
    End Property

    Public WriteOnly Property PersonLookupInstance() As frmPersonLookup
        Set(value As frmPersonLookup)

            moPLInstance = value '** Need this in dupe name bypass in mmSaveDemographics
        End Set
    End Property

    '** Need this to make sure the dupe message box doesn't come up if triggered from PM and the user went into the Change Name flow
    Public WriteOnly Property PersonMaintInstance() As frmAMPerson
        Set(value As frmAMPerson)

            moPMInstance = value
        End Set
    End Property

    '** Encounter ID
    Public Property EncounterID() As String
        Get
            Return msEncounterID
        End Get
        Set(value As String)
            msEncounterID = Value
        End Set
    End Property

    '** Location ID
    Public Property LocationID() As String
        Get
            Return msLocationID
        End Get
        Set(value As String)
            msLocationID = Value
        End Set
    End Property

    ''' <summary>
    ''' Callers can read miStatus through this property but cannot set it from outside the form.
    ''' </summary>
    Public ReadOnly Property Status() As Short
        Get
            Return miStatus
        End Get
    End Property


#End Region

#Region ".: Properties - Friend"
    '** Editing or adding a person
    Public WriteOnly Property Mode() As ModificationMode
        '*******************************************************************************
        'Description:   Used to specify is a person is being added or edited - SET ONLY
        'Parameters:    meMode -> ModificationMode - See Enum definition
        '*******************************************************************************
        Set(value As ModificationMode)

            meMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike Mode, which callers can only set, ModeAppt can also be read back.
    ''' </summary>
    Public Property ModeAppt() As ModificationMode
        Get
            Return meModeAppt
        End Get
        Set(value As ModificationMode)
            meModeAppt = Value


        End Set
    End Property

    '** Don't display the demographic alerts if coming from PM
    Public Property ShowDemAlerts() As Boolean
        Get
            Return mbShowDemAlerts
        End Get
        Set(value As Boolean)
            mbShowDemAlerts = Value


        End Set
    End Property


#End Region
#End Region

#Region ".: Audit Trail"
#Region ".: Permanent Health Information Audit Trail Support"
    Private Sub SaveOriginalPHIFieldValues()
        '*******************************************************************************
        'Description:   Save the Original PHI field values while in AutoFlow mode
        'Parameters:    None
        '*******************************************************************************
        On Error GoTo ErrorHandler

        ' ReDim without Preserve discards any earlier snapshot, so each call starts from 81 empty
        ' slots (0 to 80). The slot numbers are fixed positions, not a running sequence. That is
        ' why the assignments below are out of numeric order, for example 73 beside 8 and 69
        ' beside 31.
        ReDim masPHIOriginalValues(80)  '-- 0 - does not get used
        '** Save General Info PHI fields
        masPHIOriginalValues(1) = Trim(txtFirst.Text)
        masPHIOriginalValues(2) = Trim(txtLast.Text)
        masPHIOriginalValues(3) = Trim(txtMiddle.Text)
        masPHIOriginalValues(4) = Trim(txtPrev.Text)
        masPHIOriginalValues(5) = Trim(txtSSN.Text)
        masPHIOriginalValues(6) = Trim(txtBirthDate.Text)
        masPHIOriginalValues(7) = Trim(cboSex.Text)
        '** Save Phone/Address PHI fields
        masPHIOriginalValues(8) = Trim(txtContactPhone(1).Text)
        masPHIOriginalValues(73) = Trim(txtContactPhone(PhoneSecHome).Text)
        masPHIOriginalValues(9) = Trim(txtContactExt(1).Text)
        masPHIOriginalValues(10) = Trim(txtContactPhone(0).Text)
        masPHIOriginalValues(11) = Trim(txtContactPhone(PhoneCellPhone).Text)
        masPHIOriginalValues(13) = Trim(txtMedRec.Text)
        masPHIOriginalValues(14) = Trim(txtAddress1(PrimaryAddress).Text)
        masPHIOriginalValues(15) = Trim(txtAddress1(SecondaryAddress).Text)
        masPHIOriginalValues(16) = Trim(txtAddress2(PrimaryAddress).Text)
        masPHIOriginalValues(17) = Trim(txtAddress2(SecondaryAddress).Text)
        masPHIOriginalValues(18) = Trim(txtCity(PrimaryAddress).Text)
        masPHIOriginalValues(19) = Trim(txtCity(SecondaryAddress).Text)
        masPHIOriginalValues(20) = Trim(cboState(PrimaryAddress).Text)
        masPHIOriginalValues(21) = Trim(cboState(SecondaryAddress).Text)
        masPHIOriginalValues(22) = Trim(txtZip(PrimaryAddress).Text)
        masPHIOriginalValues(23) = Trim(txtZip(SecondaryAddress).Text)
        masPHIOriginalValues(24) = Trim(cboCountry(PrimaryAddress).Text)
        masPHIOriginalValues(25) = Trim(cboCountry(SecondaryAddress).Text)
        masPHIOriginalValues(26) = Trim(cboCounty(PrimaryAddress).Text)
        masPHIOriginalValues(27) = Trim(cboCounty(SecondaryAddress).Text)
        masPHIOriginalValues(28) = Trim(txtContactEmail.Text)
        masPHIOriginalValues(29) = Trim(txtAge.Text)
        masPHIOriginalValues(30) = Trim(cboRace.Text)
        masPHIOriginalValues(31) = Trim(txtPCP.Text)
        masPHIOriginalValues(69) = Trim(txtPDP.Text)
        masPHIOriginalValues(32) = Trim(cboLang.Text)
        masPHIOriginalValues(33) = Trim(cboReligion.Text)
        masPHIOriginalValues(34) = Trim(cboChurch.Text)
        masPHIOriginalValues(35) = Trim(cboContactPref.Text)
        masPHIOriginalValues(36) = Trim(cboMrtlStat.Text)
        masPHIOriginalValues(37) = Trim(cboStudStat.Text)
        ' IIf converts CheckState to Boolean. Unchecked (0) records "Unchecked", and both Checked
        ' and Indeterminate record "Checked". The same rule applies to every check box below.
        masPHIOriginalValues(38) = IIf(chkVet.CheckState, "Checked", "Unchecked")
        masPHIOriginalValues(39) = IIf(chkSmoker.CheckState, "Checked", "Unchecked")
        masPHIOriginalValues(40) = IIf(chkExpired.CheckState, "Checked", "Unchecked")
        masPHIOriginalValues(41) = Trim(txtExpDate.Text)
        '** Interface Fields
        masPHIOriginalValues(42) = Trim(txtIntHomePhone.Text)
        masPHIOriginalValues(43) = Trim(txtIntWorkPhone.Text)
        masPHIOriginalValues(44) = Trim(txtIntZip.Text)
        masPHIOriginalValues(ngSearchLeftOffset) = Trim(txtNickname.Text)
        masPHIOriginalValues(46) = Trim(txtContactPhone(PhoneFax).Text)
        masPHIOriginalValues(47) = Trim(txtContactExt(PhoneFax).Text)
        '** Interface Flow Fields
        masPHIOriginalValues(48) = Trim(cboEthnicity.Text)
        masPHIOriginalValues(49) = Trim(cboAddressType.Text)
        masPHIOriginalValues(50) = Trim(cboSecAddressType.Text)
        '** Save Prefix and Sufix fields
        masPHIOriginalValues(70) = Trim(cboPrefix.Text)
        masPHIOriginalValues(71) = Trim(cboSuffix.Text)
        ' Slots 51 to 66 are filled only when the IncludePrimaryCarePhysician enterprise
        ' preference reads True. Otherwise they stay Nothing from the ReDim above.
        If CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.IncludePrimaryCarePhysician, False), Boolean) = True Then
            ' The slot map for this block is as follows. Slots 51 to 53 hold uds1 to uds3, and 54
            ' holds the search box. Slots 55 to 61 hold uds5 to uds11. Slot 62 holds self-pay and
            ' 63 holds consent to treat. Slots 64 to 66 hold uds12 to uds14.
            masPHIOriginalValues(51) = Trim(cboUDS(uds1).Text)
            masPHIOriginalValues(52) = Trim(cboUDS(uds2).Text)
            masPHIOriginalValues(53) = Trim(cboUDS(uds3).Text)
            masPHIOriginalValues(54) = Trim(txtSearchUDS.Text)
            masPHIOriginalValues(55) = Trim(cboUDS(uds5).Text)
            masPHIOriginalValues(56) = Trim(cboUDS(uds6).Text)
            masPHIOriginalValues(57) = Trim(cboUDS(uds7).Text)
            masPHIOriginalValues(58) = Trim(cboUDS(uds8).Text)
            masPHIOriginalValues(59) = Trim(cboUDS(uds9).Text)
            masPHIOriginalValues(60) = Trim(cboUDS(uds10).Text)
            masPHIOriginalValues(61) = Trim(cboUDS(uds11).Text)
            masPHIOriginalValues(62) = IIf(chkSelfPay.CheckState, "Checked", "Unchecked")
            '** Currently save value for all clients to Maint History
            masPHIOriginalValues(63) = IIf(chkConsentToTreat.CheckState, "Checked", "Unchecked")
            masPHIOriginalValues(64) = Trim(cboUDS(uds12).Text)
            masPHIOriginalValues(65) = Trim(cboUDS(uds13).Text)
            masPHIOriginalValues(66) = Trim(cboUDS(uds14).Text)
        End If
        ' From here on, the slots are written regardless of the preference checked above.
        masPHIOriginalValues(67) = Trim(cboPatientStatus.Text)
        masPHIOriginalValues(68) = Trim(cboStatusChngReason.Text)
        masPHIOriginalValues(72) = IIf(chkEnterpriseChart.CheckState, "Checked", "Unchecked")
        ' The communication-preference check boxes fill slots 74 to 79, after the enterprise chart
        ' check box at 72.
        masPHIOriginalValues(74) = IIf(chkEmail.CheckState, "Checked", "Unchecked")
        masPHIOriginalValues(75) = IIf(chkPhoneCall.CheckState, "Checked", "Unchecked")
        masPHIOriginalValues(76) = IIf(chkPortal.CheckState, "Checked", "Unchecked")
        masPHIOriginalValues(77) = IIf(chkSMS.CheckState, "Checked", "Unchecked")
        masPHIOriginalValues(78) = IIf(chkVoice.CheckState, "Checked", "Unchecked")
        masPHIOriginalValues(79) = IIf(chkOptOut.CheckState, "Checked", "Unchecked")
        ' The flag is set only after every assignment above has run. If any control access raises
        ' an error, the handler jumps past this line.
        mbOrigPHIValuesSaved = True
Exit_Sub:
        Exit Sub
ErrorHandler:
        ' Errors are reported through gcMisc.MMErrorMsg and are not rethrown, so the caller
        ' continues normally after a failed snapshot.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SaveOriginalPHIFieldValues")
        GoTo Exit_Sub
    End Sub
    Private Sub LogPHISigEvents(ByRef sOldValue As String, ByRef sNewValue As String, ByRef sMessage As String, ByRef sPersonID As Object)
        '*******************************************************************************
        'Description:   Create a PHI change Significant Event for the person
        'Parameters:    1) Old Value, 2) New Value, 3) Message, 4) PersonID
        '*******************************************************************************
        Dim eEvent As SignificantEvents.MITAREXEvent
        Dim eEvents As SignificantEvents.MITAREXEvents
        Dim vKey As Object
        Dim oLayer As SignificantEvents.MITAREXLayer


        ' The layer is built for this call only. It is added, tagged with the source ID, given one
        ' event, saved and cleared, and then removed by its Index, so no layer stays behind in
        ' gcSigEvents.MMLayers.
        oLayer = gcSigEvents.MMLayers.Add(vKey)
        eEvents = oLayer.MMEvents
        ' set where layer is being created
        With eEvents.MMSourceIDs
            .Item(SignificantEvents.SourceIDConstants.gcAccountMaint).ID = sPersonID
        End With
        '** Use <None> if Old Value or New Value is empty
        If Len(sOldValue) = 0 Then sOldValue = "<none>"
        If Len(sNewValue) = 0 Then sNewValue = "<none>"
        eEvent = eEvents.Add()
        With eEvent
            .ID = SignificantEvents.EventIDConstants.gcPHIChg
            .Message = sMessage
            .OldData = sOldValue
            .NewData = sNewValue
        End With

        With eEvents
            ' Save persists the event, and Clear then empties the collection before the layer is
            ' removed.
            .Save()
            .Clear()
        End With

        gcSigEvents.MMLayers.Remove(oLayer.Index)
        eEvent = Nothing
        eEvents = Nothing
        oLayer = Nothing

    End Sub
    ''' <summary>
    ''' Records screen access under gcAdvAudit with a fixed message and no old or new data. It reads
    ''' msPersonID, so PersonID must already be set.
    ''' </summary>
    Private Sub LogAdvAuditSigEvent()
        '*******************************************************************************
        'Description:   Log the Person Maintenance screen access Significant Event
        'Parameters:    None
        '*******************************************************************************
        Dim eEvent As SignificantEvents.MITAREXEvent
        Dim eEvents As SignificantEvents.MITAREXEvents
        Dim vKey As Object
        Dim oLayer As SignificantEvents.MITAREXLayer


        oLayer = gcSigEvents.MMLayers.Add(vKey)
        eEvents = oLayer.MMEvents
        '** set where layer is being created
        With eEvents.MMSourceIDs
            .Item(SignificantEvents.SourceIDConstants.gcAccountMaint).ID = msPersonID
        End With
        eEvent = eEvents.Add()
        With eEvent
            .ID = SignificantEvents.EventIDConstants.gcAdvAudit
            .Message = "Person Maintenance Screen is Accessed"
        End With

        With eEvents
            .Save()
            .Clear()
        End With

        gcSigEvents.MMLayers.Remove(oLayer.Index)
        eEvent = Nothing
        eEvents = Nothing
        oLayer = Nothing

    End Sub
    ''' <summary>
    ''' Logs at most one event. Identical old and new strings return before any layer is created. A
    ''' field number outside udsList1 to udsList14 removes the new layer and jumps to Exit_Sub
    ''' without saving. Example: iField = 3, old "" and new "Yes" give a gcDef3Chg event with
    ''' OldData mmComboDeselectText and NewData "Yes".
    ''' </summary>
    Private Sub LogClientDefinedSigEvent(ByRef iField As Short, ByRef sOldValue As String, ByRef sNewValue As String)
        '*******************************************************************************
        'Description:   Log a Client Defined Significant Event
        '               ONLY log if the combo list (iField) is one of the Client Defined lists.
        'Parameters:    1) Field, 2) Old Value Old, 3) New Value
        '*******************************************************************************
        Dim eEvent As SignificantEvents.MITAREXEvent
        Dim eEvents As SignificantEvents.MITAREXEvents
        Dim vKey As Object
        Dim oLayer As SignificantEvents.MITAREXLayer

        '** Don't log if values are the same
        If StrComp(sOldValue, sNewValue) = 0 Then
            Exit Sub
        End If

        ' The layer is created only after the equality check, so an unchanged value never touches
        ' MMLayers.
        oLayer = gcSigEvents.MMLayers.Add(vKey)
        eEvents = oLayer.MMEvents
        '** set where layer is being created
        With eEvents.MMSourceIDs
            .Item(SignificantEvents.SourceIDConstants.gcAccountMaint).ID = msPersonID
        End With
        eEvent = eEvents.Add()
        With eEvent
            Select Case iField
                Case udsList1
                    .ID = SignificantEvents.EventIDConstants.gcDef1Chg
                Case udsList2
                    .ID = SignificantEvents.EventIDConstants.gcDef2Chg
                Case udsList3
                    .ID = SignificantEvents.EventIDConstants.gcDef3Chg
                Case udsList4
                    .ID = SignificantEvents.EventIDConstants.gcDef4Chg
                Case udsList5
                    .ID = SignificantEvents.EventIDConstants.gcDef5Chg
                Case udsList6
                    .ID = SignificantEvents.EventIDConstants.gcDef6Chg
                Case udsList7
                    .ID = SignificantEvents.EventIDConstants.gcDef7Chg
                Case udsList8
                    .ID = SignificantEvents.EventIDConstants.gcDef8Chg
                Case udsList9
                    .ID = SignificantEvents.EventIDConstants.gcDef9Chg
                Case udsList10
                    .ID = SignificantEvents.EventIDConstants.gcDef10Chg
                '** New UDS lists
                Case udsList11
                    .ID = SignificantEvents.EventIDConstants.gcDef11Chg
                Case udsList12
                    .ID = SignificantEvents.EventIDConstants.gcDef12Chg
                Case udsList13
                    .ID = SignificantEvents.EventIDConstants.gcDef13Chg
                Case udsList14
                    .ID = SignificantEvents.EventIDConstants.gcDef14Chg
                Case Else
                    ' The layer is removed here because the jump below skips the normal removal
                    ' after Save.
                    gcSigEvents.MMLayers.Remove(oLayer.Index)
                    GoTo Exit_Sub
            End Select
            ' VB string comparison treats Nothing and "" alike, so either empty form is recorded
            ' as mmComboDeselectText instead of a blank.
            If sOldValue <> vbNullString Then
                .OldData = sOldValue
            Else
                .OldData = gcODBC.mmComboDeselectText
            End If
            If sNewValue <> vbNullString Then
                .NewData = sNewValue
            Else
                .NewData = gcODBC.mmComboDeselectText
            End If
        End With

        With eEvents
            .Save()
            .Clear()
        End With

        gcSigEvents.MMLayers.Remove(oLayer.Index)
' The normal path and the Case Else jump both end here, releasing the local references.
Exit_Sub:
        eEvent = Nothing
        eEvents = Nothing
        oLayer = Nothing
    End Sub
    ''' <summary>
    ''' Follows the same pattern as LogClientDefinedSigEvent but always uses gcPatStatChg. Identical
    ''' statuses log nothing, and an empty side becomes mmComboDeselectText. Example: old "Active"
    ''' and new "" log OldData "Active" and NewData mmComboDeselectText.
    ''' </summary>
    Private Sub LogPatStatusSigEvent(ByRef sOldStatus As String, ByRef sNewStatus As String)
        '*******************************************************************************
        'Description:   Log a Patient Status Event
        'Parameters:    1) Old Status, 2) New Status
        '*******************************************************************************
        Dim eEvent As SignificantEvents.MITAREXEvent
        Dim eEvents As SignificantEvents.MITAREXEvents
        Dim vKey As Object
        Dim oLayer As SignificantEvents.MITAREXLayer

        '** Don't log if values are the same
        If StrComp(sOldStatus, sNewStatus) = 0 Then
            Exit Sub
        End If

        ' As in the other loggers, the layer is created only after the equality check and is
        ' removed after saving.
        oLayer = gcSigEvents.MMLayers.Add(vKey)
        eEvents = oLayer.MMEvents
        '** set where layer is being created
        With eEvents.MMSourceIDs
            .Item(SignificantEvents.SourceIDConstants.gcAccountMaint).ID = msPersonID
        End With
        eEvent = eEvents.Add()
        With eEvent
            .ID = SignificantEvents.EventIDConstants.gcPatStatChg
            If sOldStatus <> vbNullString Then
                .OldData = sOldStatus
            Else
                .OldData = gcODBC.mmComboDeselectText
            End If
            If sNewStatus <> vbNullString Then
                .NewData = sNewStatus
            Else
                .NewData = gcODBC.mmComboDeselectText
            End If
        End With

        With eEvents
            .Save()
            .Clear()
        End With

        gcSigEvents.MMLayers.Remove(oLayer.Index)
Exit_Sub:
        eEvent = Nothing
        eEvents = Nothing
        oLayer = Nothing
    End Sub
    ''' <summary>
    ''' Logs only when mbIgnoreDupe is True. Otherwise it jumps to Exit_Sub before any layer is
    ''' created, so nothing is added to MMLayers.
    ''' </summary>
    Private Sub LogIgnoreDupePersonSigEvent()
        '*******************************************************************************
        'Description:   Log the Ignore Duplicate Person event
        'Parameters:    None
        '*******************************************************************************
        Dim eEvent As SignificantEvents.MITAREXEvent
        Dim eEvents As SignificantEvents.MITAREXEvents
        Dim vKey As Object
        Dim oLayer As SignificantEvents.MITAREXLayer

        If Not mbIgnoreDupe Then
            '** Do not create event.
            GoTo Exit_Sub
        End If

        ' Tags the event with msPersonID, so the person must be known when the duplicate bypass is
        ' logged.
        oLayer = gcSigEvents.MMLayers.Add(vKey)
        eEvents = oLayer.MMEvents
        ' set where layer is being created
        With eEvents.MMSourceIDs
            .Item(SignificantEvents.SourceIDConstants.gcAccountMaint).ID = msPersonID
        End With
        eEvent = eEvents.Add()
        With eEvent
            .ID = SignificantEvents.EventIDConstants.gcPMDupeIgnore
            ' OldData carries a sentence ending with msOverrideDupePersonName only when that name
            ' is non-empty. Otherwise it is Nothing. NewData is Nothing in both cases.
            If msOverrideDupePersonName = vbNullString Then
                .OldData = Nothing
            Else
                .OldData = "The duplicate person screen was bypassed by overriding the security:  " & msOverrideDupePersonName
            End If
            .NewData = Nothing
        End With

        With eEvents
            .Save()
            .Clear()
        End With

        ' Removes the temporary layer after Save and Clear, matching the other loggers.
        gcSigEvents.MMLayers.Remove(oLayer.Index)
Exit_Sub:
        eEvent = Nothing
        eEvents = Nothing
        oLayer = Nothing
    End Sub

#End Region

#End Region

End Class
