' Lets a COM caller look up, add and maintain persons, patients, employers and support roles. The
' caller sets write-only inputs and injects shared service objects through properties, calls Go,
' then reads PersonID, PersonStatus, Person, Patient and the document results back. Go first runs
' VerifyObjects, which tears down or lazily builds the g-prefixed shared services and settles the
' practice and enterprise IDs. It then picks one lookup or maintenance form from the search mode,
' passes it the m-prefixed fields, and copies the form's results back into those fields and into
' the shared gcPerson and gcPatient. The Load methods resolve a person without showing a form, and
' ValidateQRFResolve links an internal person to an external MPI record.
#Region " Imports "

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.[Shared].ExternalMpi
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.[Shared].Insurance
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.WhoWhen

#End Region

''' <summary>
''' The three GUIDs given to ComClass are the same strings as ClassId, InterfaceId and EventsId
''' below. COM clients bind to these identifiers, so the attribute and the constants have to change
''' together or not at all.
''' </summary>
<ComClass("DA79A1F7-B28D-4bb9-829A-69AFBBC8217A", "F935718F-26B6-4d8c-93BD-8F4E2E325738", "532A6581-801E-4677-8154-97A48366F40A")>
Public Class ZENREROPersonLookup
    ' What the external MPI pick list (frmEMPIPersonLookupForm.Status) reports: 0 cancel, 1 match
    ' selected, 2 no match (add), 3 ignore.
    Private Enum ValidatorResponseStatus
        ''' <summary>
        ''' ValidateQRFResolve compares these numbers against frmEMPIPersonLookupForm.Status, so
        ''' each value must match what that form sets.
        ''' </summary>
        CancelledStatus = 0
        UpdateStatus = 1
        SearchAddStatus = 2
        IgnoredStatus = 3
    End Enum

    ''' <summary>
    ''' The ComClass identifiers exposed by name, so callers can refer to the class, interface and
    ''' events GUIDs without repeating the literal strings.
    ''' </summary>
    Public Const ClassId As String = "DA79A1F7-B28D-4bb9-829A-69AFBBC8217A"
    Public Const InterfaceId As String = "F935718F-26B6-4d8c-93BD-8F4E2E325738"
    Public Const EventsId As String = "532A6581-801E-4677-8154-97A48366F40A"

#Region " Class Level Variable Declarations "

#Region " Lookup Search Status "

    ''' <summary>
    ''' Filled only at the end of OpenPersonLookup from the lookup form's MyStatus. It is what the
    ''' LookupStatus getter returns; the LookupStatus setter writes meStatus instead.
    ''' </summary>
    Private mLookupStatus As LookupSearchStatus

#End Region

    ''' <summary>
    ''' Document results copied back from the lookup form at the end of OpenPersonLookup.
    ''' masDocTypes can also be set beforehand through DocumentTypes. Until one of these happens the
    ''' arrays keep their default of Nothing.
    ''' </summary>
    Dim masDocTypes() As String
    Dim masCategories() As String
    Dim masSelectedCategories() As String
    Dim masDocIDS() As String

#Region " Person Status Declarations "

    Dim meSearchStatus As LookupSearchStatus
    ''' <summary>
    ''' Result code of the last screen that ran: each Open method copies its form's status here, and
    ''' callers read it through PersonStatus. Clear resets it to -1. OpenChartDetails and
    ''' ForcePatientUpdateFromEMPI do not touch it, so after those modes it keeps its previous
    ''' value.
    ''' </summary>
    Dim miPersonStatus As Short

#End Region

#Region " Search Mode Declarations "

    ''' <summary>
    ''' Set through Mode. Go dispatches on it, and the Open methods translate it into each form's
    ''' own mode enum.
    ''' </summary>
    Dim meMode As SearchMode
    ''' <summary>
    ''' Set through the LookupStatus setter and reset to cancelled by Clear. OpenPersonMaint reads
    ''' it in patient mode: AddPatient opens the form in add mode, and any other value opens it in
    ''' update mode.
    ''' </summary>
    Dim meStatus As LookupSearchStatus = LookupSearchStatus.ngLookupStatusCancelled

#End Region

#Region " DB, Disconnection Declarations "

    ''' <summary>
    ''' Holds the result of InitODBC when VerifyObjects has to build its own database object; False
    ''' there stops VerifyObjects with a message.
    ''' </summary>
    Dim mbDBConnect As Boolean
    ''' <summary>
    ''' When True, VerifyObjects calls DBDisconnect on the existing database object before releasing
    ''' it. It is also set when a new database object is created while glHdbc and glHenv are both 0.
    ''' </summary>
    Dim mbDisconnect As Boolean

#End Region

    ''' <summary>
    ''' Practice and enterprise supplied by the caller. VerifyObjects pushes non-empty values into
    ''' gcMisc. When one of them is empty it takes gcMisc's value, and it stops with a message if
    ''' gcMisc has none either.
    ''' </summary>
    Dim msEnterpriseID As String
    Dim msPracticeID As String

#Region " Object Destruction Declarations "

    ''' <summary>
    ''' Per-service teardown flags. Outside the portal, VerifyObjects recomputes most of them from
    ''' its cache check whenever a database object exists. It then releases each shared object whose
    ''' flag is True, and sets the flag again whenever it creates that object itself.
    ''' </summary>
    Dim mbDestroyMisc As Boolean
    Dim mbDestroyODBC As Boolean
    Dim mbDestroyEventSettings As Boolean
    Dim mbDestroyPlaybook As Boolean
    Dim mbDestroySecurity As Boolean
    Dim mbDestroySigEvents As Boolean
    Dim mbDestroyInsuranceMaint As Boolean
    Dim mbDestroyAppHelper As Boolean
    ''' <summary>
    ''' The active and previous patient and account flags are set by DestroyObjects and by
    ''' VerifyObjects when it creates those objects. VerifyObjects neither recomputes nor acts on
    ''' them.
    ''' </summary>
    Dim mbDestroyActiveAccount As Boolean
    Dim mbDestroyActivePatient As Boolean
    Dim mbDestroyPrevPatient As Boolean
    Dim mbDestroyPrevAccount As Boolean
    Dim mbDestroyLicense As Boolean
    Dim mbDestroyAlerts As Boolean
    Dim mbDestroyEMPI As Boolean
    ''' <summary>
    ''' Set together with the other flags by DestroyObjects. It makes the next VerifyObjects tear
    ''' down and rebuild every service even when the cache is valid. It is cleared only when
    ''' VerifyObjects reaches its end, so a failed verify repeats the full teardown next time.
    ''' </summary>
    Dim mbForceDestruction As Boolean

#End Region

    ''' <summary>
    ''' Passed to the lookup form. Clear sets both of these to True, not False.
    ''' </summary>
    Dim mbAddModifyPerson As Boolean
    Dim mbAddModifyPatient As Boolean
    ''' <summary>
    ''' Used both ways. Go treats an empty value as "search" and a set value as "open this person
    ''' directly", and each person form overwrites it with the person it ended on.
    ''' </summary>
    Dim msPersonID As String
    Dim msApptID As String
    Dim msEmployerID As String
    Dim msPatientPersonID As String
    Dim msEncounterID As String
    Dim msLocationID As String
    ''' <summary>
    ''' Search or prefill values handed to the lookup and maintenance forms. Clear empties them; the
    ''' caller must set them again before the next Go.
    ''' </summary>
    Dim msLastName As String
    Dim msFirstName As String
    Dim msMiddleName As String
    Dim msDocTypeList As String
    Dim msSSN As String
    Dim msBirthDate As String
    Dim msSex As String
    Dim msAddressLine1 As String
    Dim msCity As String
    Dim msState As String
    Dim msZip As String
    ''' <summary>
    ''' Applied as the User of a newly created gcMisc, converted with CStr. An existing gcMisc keeps
    ''' its own user.
    ''' </summary>
    Dim mlUser As Integer
    ''' <summary>
    ''' Makes Go open a lookup even when an ID is already known. Employer, guarantor, relationship,
    ''' insured, contact and HOH modes check it; the person, patient, scheduling, waitlist and sync
    ''' modes do not.
    ''' </summary>
    Dim mbForceLookup As Boolean
    Dim msGuarID As String
    ''' <summary>
    ''' Passed to DeletePersonRelationship together with the person and patient person IDs.
    ''' </summary>
    Dim msTimeStamp As String
    Dim mbHideArrow As Boolean
    ''' <summary>
    ''' Late-bound list control supplied by the caller. HidePersonRelationship and
    ''' LoadRelationListBox both receive it, so RelationListbox must be set before HideRelationship
    ''' or LoadRelationList.
    ''' </summary>
    Dim moListRelation As Object
    Dim mbSearchOnly As Boolean
    Dim mbReturnPatientsOnly As Boolean
    ''' <summary>
    ''' Passed to the lookup form as given; Clear empties it.
    ''' </summary>
    Dim msEnrollStatus As String
    Dim msAdditionalCaptionText As String
    Dim mbAutoFlow As Boolean
    Dim msButtonType As String
    Dim mbShowDemAlerts As Boolean
    Dim mbKeepPLOpenOverride As Boolean
    ''' <summary>
    ''' Flow state for frmAMPerson. FlowActions goes in through VB6.CopyArray and NextFlow is read
    ''' back after the form closes, so callers can continue a multi-step flow.
    ''' </summary>
    Dim miNextFlow As Short
    Dim masFlowActions(,) As String
    Dim mePersonTab As PersonTab
    ''' <summary>
    ''' Becomes True whenever VerifyObjects creates one of the services itself, and is reset to
    ''' False after each teardown pass.
    ''' </summary>
    Dim mbDestroyObjectsVarSet As Boolean
    Dim msRelationCode As String
    Dim msRelatedPersonID As String
    Dim msSupportRoleID As String
    Dim msCategoryId As String
    Dim msDocTypeId As String
    Dim msDocumentId As String
    ''' <summary>
    ''' Enterprise chart preference loaded by GetEnterpriseChartPref. Go loads it only while
    ''' msDefEntChartInd is empty, so it is read once per instance until Clear empties
    ''' msDefEntChartInd again.
    ''' </summary>
    Dim mbEntChartInd As Boolean
    Dim msDefEntChartInd As String
    ''' <summary>
    ''' Filled from the lookup or maintenance form after it closes, read by callers through
    ''' EntPatientInd, and passed into frmAMPerson on the next maintenance run.
    ''' </summary>
    Dim msEntPatientInd As String
    ''' <summary>
    ''' Extra search criteria handed only to the lookup form; Clear does not reset them.
    ''' </summary>
    Dim msPrevName As String
    Dim msAddress1 As String
    Dim msMothersMaidenName As String
    Dim msHomePhone As String
    Dim msMedRec As String
    Dim msPolicyNbr As String
    Dim msEncounterNbr As String
    Dim msGender As String
    ''' <summary>
    ''' Field initializers run inside the parameterless constructor. In both constructors this
    ''' object is therefore built from gcMisc, gcODBC and gcPlaybook as they stood before any
    ''' injected services were assigned. SetLastSelectedAsPrevious and ClearPreviousPatientList
    ''' replace it.
    ''' </summary>
    Dim mcActivePatient As New ZENREROActiveObject(gcMisc, gcODBC, gcPlaybook)
    ''' <summary>
    ''' Collection that SetLastSelectedAsPrevious adds to and then publishes as the shared
    ''' gcPreviousPatients.
    ''' </summary>
    Dim mcActivePatients As New ZENREROActiveObjects(gcMisc, gcODBC, gcPlaybook)
    ''' <summary>
    ''' Set from the lookup form's mbDocNbr only when that form reports mbfraICS; otherwise it keeps
    ''' its last value.
    ''' </summary>
    Dim mbFastSearch As Boolean = False
    Dim mbChartCreated As Boolean

    Private Shared gfrmPersonLookup As frmPersonLookup
    Private Shared gfrmAMPerson As frmAMPerson

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Used for one lookup only. OpenPersonLookup passes it to the form and sets it to Nothing on
    ''' every path through PROC_EXIT.
    ''' </summary>
    Public WriteOnly Property AdditionalCaptionText() As String
        Set(ByVal Value As String)
            msAdditionalCaptionText = Value
        End Set
    End Property

    ''' <summary>
    ''' These three write shared connection settings rather than instance fields. VerifyObjects
    ''' copies them into a newly built security object.
    ''' </summary>
    Public WriteOnly Property DSN() As String
        Set(ByVal vData As String)
            gsDSN = vData
        End Set
    End Property

    Public WriteOnly Property DBUserID() As String
        Set(ByVal vData As String)
            gsDBUser = vData
        End Set
    End Property

    Public WriteOnly Property DBPassword() As String
        Set(ByVal vData As String)
            gsDBPassword = vData
        End Set
    End Property

#Region " Search Only And Return Patient Only Indicators "

    ''' <summary>
    ''' Passed unchanged to the lookup form; Clear sets both of these back to False.
    ''' </summary>
    Public WriteOnly Property SearchOnly() As Boolean
        Set(ByVal vData As Boolean)
            mbSearchOnly = vData
        End Set
    End Property

    Public WriteOnly Property ReturnPatientsOnly() As Boolean
        Set(ByVal vData As Boolean)
            mbReturnPatientsOnly = vData
        End Set
    End Property

#End Region

#Region " Force Object Destruction "

    ''' <summary>
    ''' Raises or lowers every teardown flag at once. VerifyObjects recomputes most flags from its
    ''' cache check when a database object exists, but a True mbForceDestruction survives that and
    ''' forces the full teardown.
    ''' </summary>
    Public WriteOnly Property DestroyObjects() As Boolean
        Set(ByVal vData As Boolean)
            mbDestroyMisc = vData
            mbDestroyODBC = vData
            mbDestroyEventSettings = vData
            mbDestroyPlaybook = vData
            mbDestroySecurity = vData
            mbDestroySigEvents = vData
            mbDestroyInsuranceMaint = vData
            mbDestroyAppHelper = vData
            mbDestroyActiveAccount = vData
            mbDestroyActivePatient = vData
            mbDestroyPrevPatient = vData
            mbDestroyPrevAccount = vData
            mbDestroyLicense = vData
            mbDestroyAlerts = vData
            mbDestroyEMPI = vData
            mbForceDestruction = vData
        End Set
    End Property

#End Region

#Region " Document ID "

    ''' <summary>
    ''' Passes masDocIDS through VB6.CopyArray, as Categories and DocumentTypes do.
    ''' </summary>
    Public ReadOnly Property DocumentIDS() As String()
        Get
            Dim asDocIDS() As String = CType(VB6.CopyArray(masDocIDS), String())
            Return asDocIDS
        End Get
    End Property


#End Region

#Region " Categories Available "

    Public ReadOnly Property Categories() As String()
        Get
            Dim asDocCategories() As String = CType(VB6.CopyArray(masCategories), String())
            Return asDocCategories
        End Get
    End Property

#End Region

#Region " Categories Selected by User "

    ''' <summary>
    ''' Unlike the neighbouring getters, this returns the stored array instance itself. A caller
    ''' that changes its elements changes masSelectedCategories, and after Clear it returns Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedCategories() As String()
        Get
            Dim asSelectedCategories() As String = masSelectedCategories
            Return asSelectedCategories
        End Get
    End Property

#End Region

#Region " Document Types "

    ''' <summary>
    ''' Both directions go through VB6.CopyArray. The setter's value is not passed to the lookup
    ''' form, and a completed lookup replaces it with the form's DocumentTypes.
    ''' </summary>
    Public Property DocumentTypes() As String()
        Get
            Dim asGetDocTypes() As String
            asGetDocTypes = CType(VB6.CopyArray(masDocTypes), String())
            Return asGetDocTypes
        End Get
        Set(ByVal asSetDocTypes() As String)
            masDocTypes = CType(VB6.CopyArray(asSetDocTypes), String())
        End Set
    End Property

    ''' <summary>
    ''' Passed into the lookup form and then overwritten with the form's DocTypeList when the form
    ''' closes, so a value set here can change during a lookup.
    ''' </summary>
    Public Property DocTypeList() As String
        Get
            Return msDocTypeList
        End Get

        Set(ByVal Value As String)
            msDocTypeList = Value
        End Set
    End Property

#End Region

#Region " ViewBy Default Values "

    ''' <summary>
    ''' The view settings, calling form and main window handle write shared values that Clear resets
    ''' (undefined, empty provider, NoForm, 0).
    ''' </summary>
    Public WriteOnly Property ViewByDefault() As ViewByDefaultValues
        Set(ByVal Value As ViewByDefaultValues)
            geViewBy = Value
        End Set
    End Property

#End Region

#Region " ViewBy Provider "

    Public WriteOnly Property ViewByProvider() As String
        Set(ByVal Value As String)
            gsViewByProvider = Value
        End Set
    End Property

#End Region

    Public WriteOnly Property ShowDemAlerts() As Boolean
        Set(ByVal vData As Boolean)
            mbShowDemAlerts = vData
        End Set
    End Property

#Region " Calling Form Used in Category Selection Form "

    Public WriteOnly Property CallingForm() As SourceCallingForm
        Set(ByVal Value As SourceCallingForm)
            geSourceForm = Value
        End Set
    End Property

#End Region

    Public WriteOnly Property TimeStamp() As String
        Set(ByVal Value As String)
            msTimeStamp = Value
        End Set
    End Property

    Public WriteOnly Property MainApphWnd() As Integer
        Set(ByVal Value As Integer)
            glMainApphWnd = Value
        End Set
    End Property

    Public ReadOnly Property PersonStatus() As Short
        Get
            Return miPersonStatus
        End Get
    End Property

#Region " Force Lookup "

    ''' <summary>
    ''' A value set here is cleared by Clear, so set it after calling Clear.
    ''' </summary>
    Public WriteOnly Property ForceLookup() As Boolean
        Set(ByVal Value As Boolean)
            mbForceLookup = Value
        End Set
    End Property

#End Region

#Region " Relations Listview Listbox "

    Public WriteOnly Property RelationListbox() As Object
        Set(ByVal vData As Object)
            moListRelation = vData
        End Set
    End Property

#End Region

#Region " Search Mode "

    ''' <summary>
    ''' Must be set before Go. OpenPersonLookup refuses to run while the mode is ngSearchUndefined.
    ''' </summary>
    Public WriteOnly Property Mode() As SearchMode
        Set(ByVal Value As SearchMode)
            meMode = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Sets the shared geSource. It decides portal handling in VerifyObjects and whether gcPerson
    ''' and gcPatient are refreshed after a form. The constructor reads it too, and OpenPersonLookup
    ''' refuses to run while it is miUnknown.
    ''' </summary>
    Public WriteOnly Property SourceApp() As SourceApplication
        Set(ByVal Value As SourceApplication)
            geSource = Value
        End Set
    End Property

#Region " Add Modify Person & Patient "

    Public WriteOnly Property AddModifyPerson() As Boolean
        Set(ByVal Value As Boolean)
            mbAddModifyPerson = Value
        End Set
    End Property

    Public WriteOnly Property AddModifyPatient() As Boolean
        Set(ByVal Value As Boolean)
            mbAddModifyPatient = Value
        End Set
    End Property

#End Region

    Public WriteOnly Property EnterpriseID() As String
        Set(ByVal Value As String)
            msEnterpriseID = Value
        End Set
    End Property

    ''' <summary>
    ''' In and out: the lookup form receives it and writes its own encounter back, and maintenance
    ''' forms receive it.
    ''' </summary>
    Public Property EncounterID() As String
        Get
            Return msEncounterID
        End Get
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property

    ''' <summary>
    ''' LocationID is consumed by a single maintenance run. OpenPersonMaint blanks the field right
    ''' after handing it to frmAMPerson, so the next Go does not reuse it unless the caller sets it
    ''' again.
    ''' </summary>
    Public Property LocationID() As String
        Get
            Return msLocationID
        End Get
        Set(ByVal Value As String)
            msLocationID = Value
        End Set
    End Property

    ''' <summary>
    ''' A new non-empty practice that differs from the stored one turns on DestroyObjects, so the
    ''' next VerifyObjects rebuilds every service for that practice. Example: stored "A", set "B"
    ''' gives a full teardown. Setting "A" again keeps the services. Setting an empty string also
    ''' keeps them but blanks msPracticeID, so VerifyObjects falls back to gcMisc's practice.
    ''' </summary>
    Public WriteOnly Property PracticeID() As String
        Set(ByVal Value As String)
            If msPracticeID <> Value AndAlso Not String.IsNullOrEmpty(Value) Then
                DestroyObjects = True
            End If
            msPracticeID = Value
        End Set
    End Property

    Public WriteOnly Property LastName() As String
        Set(ByVal Value As String)
            msLastName = Value
        End Set
    End Property

    Public WriteOnly Property HideArrow() As Boolean
        Set(ByVal Value As Boolean)
            mbHideArrow = Value
        End Set
    End Property

    Public WriteOnly Property FirstName() As String
        Set(ByVal Value As String)
            msFirstName = Value
        End Set
    End Property

#Region " Enroll Status "

    Public WriteOnly Property EnrollStatus() As String
        Set(ByVal Value As String)
            msEnrollStatus = Value
        End Set
    End Property

#End Region

    Public WriteOnly Property MiddleName() As String
        Set(ByVal Value As String)
            msMiddleName = Value
        End Set
    End Property

    Public WriteOnly Property SSN() As String
        Set(ByVal Value As String)
            msSSN = Value
        End Set
    End Property

    Public WriteOnly Property BirthDate() As String
        Set(ByVal Value As String)
            msBirthDate = Value
        End Set
    End Property

    Public WriteOnly Property Sex() As String
        Set(ByVal Value As String)
            msSex = Value
        End Set
    End Property

    Public WriteOnly Property AddressLine1() As String
        Set(ByVal Value As String)
            msAddressLine1 = Value
        End Set
    End Property

    Public WriteOnly Property City() As String
        Set(ByVal Value As String)
            msCity = Value
        End Set
    End Property

    Public WriteOnly Property State() As String
        Set(ByVal Value As String)
            msState = Value
        End Set
    End Property

    Public WriteOnly Property Zip() As String
        Set(ByVal Value As String)
            msZip = Value
        End Set
    End Property

    ''' <summary>
    ''' The Load methods set this through the property, not the field, after a single database
    ''' match.
    ''' </summary>
    Public Property PersonID() As String
        Get
            Return msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

#Region " Relationship Code "

    Public WriteOnly Property RelationCode() As String
        Set(ByVal Value As String)
            msRelationCode = Value
        End Set
    End Property

#End Region

#Region " Related Person ID "

    Public WriteOnly Property RelatedPersonID() As String
        Set(ByVal Value As String)
            msRelatedPersonID = Value
        End Set
    End Property

#End Region

#Region " Support Role ID "

    Public WriteOnly Property SupportRoleID() As String
        Set(ByVal Value As String)
            msSupportRoleID = Value
        End Set
    End Property

#End Region

#Region " Auto Flow "

    Public WriteOnly Property AutoFlow() As Boolean
        Set(ByVal Value As Boolean)
            mbAutoFlow = Value
        End Set
    End Property

#End Region

#Region " Button Type "

    Public WriteOnly Property ButtonType() As String
        Set(ByVal Value As String)
            msButtonType = Value
        End Set
    End Property

#End Region

#Region " Flow Actions "

    ''' <summary>
    ''' Stored through VB6.CopyArray and handed to frmAMPerson the same way.
    ''' </summary>
    Public WriteOnly Property FlowActions() As String(,)
        Set(ByVal Value As String(,))
            masFlowActions = CType(VB6.CopyArray(Value), String(,))
        End Set
    End Property

#End Region

#Region " Next Flow "

    Public Property NextFlow() As Short
        Get
            Return miNextFlow
        End Get
        Set(ByVal Value As Short)
            miNextFlow = Value
        End Set
    End Property


#End Region

#Region " AM Person Tab "

    Public WriteOnly Property AMPersonTab() As PersonTab
        Set(ByVal Value As PersonTab)
            mePersonTab = Value
        End Set
    End Property

#End Region

#Region " Category Id "

    Public Property CategoryId() As String
        Get
            Return msCategoryId
        End Get
        Set(ByVal Value As String)
            msCategoryId = Value
        End Set
    End Property

#End Region

#Region " Document Type Id "

    Public Property DocTypeId() As String
        Get
            Return msDocTypeId
        End Get
        Set(ByVal Value As String)
            msDocTypeId = Value
        End Set
    End Property

#End Region

#Region " Document Id "

    Public Property DocumentId() As String
        Get
            Return msDocumentId
        End Get
        Set(ByVal Value As String)
            msDocumentId = Value
        End Set
    End Property

#End Region

    Public WriteOnly Property GuarID() As String
        Set(ByVal Value As String)
            msGuarID = Value
        End Set
    End Property

    Public WriteOnly Property User() As Integer
        Set(ByVal vData As Integer)
            mlUser = vData
        End Set
    End Property

    Public Property EmployerID() As String
        Get
            Return msEmployerID
        End Get
        Set(ByVal Value As String)
            msEmployerID = Value
        End Set
    End Property

    ''' <summary>
    ''' The chart, OCR and filter properties below read and write shared g-prefixed values, so their
    ''' state is not per instance.
    ''' </summary>
    Public Property CustomChartPersonID() As String
        Get
            Return gsCustomChartPersonID
        End Get
        Set(ByVal Value As String)
            gsCustomChartPersonID = Value
        End Set
    End Property

#Region " OCR Search String "

    Public ReadOnly Property OCRSearchString() As String
        Get
            Return gsOCRSearchString
        End Get
    End Property

#End Region

#Region " Use Custom Chart XML "

    Public Property UseCustomChartXML() As Boolean
        Get
            Return gbUseCustomChartXML
        End Get
        Set(ByVal Value As Boolean)
            gbUseCustomChartXML = Value
        End Set
    End Property

#End Region

#Region " Custom Chart Silent Mode "

    Public Property CustomChartSilentMode() As Boolean
        Get
            Return gbCustomChartSilentMode
        End Get
        Set(ByVal Value As Boolean)
            gbCustomChartSilentMode = Value
        End Set
    End Property

#End Region

    Public Property UseActivePatientFilter() As Boolean
        Get
            Return gbUseActivePatientFilter
        End Get

        Set(ByVal Value As Boolean)
            gbUseActivePatientFilter = Value
        End Set
    End Property

    Public Property SinceLastEncounterFilter() As Boolean
        Get
            Return gbSinceLastEncounterFilter
        End Get

        Set(ByVal Value As Boolean)
            gbSinceLastEncounterFilter = Value
        End Set
    End Property

    Public Property IncludeSignedDocumentsFilter() As Boolean
        Get
            Return gbIncludeSignedDocumentsFilter
        End Get

        Set(ByVal Value As Boolean)
            gbIncludeSignedDocumentsFilter = Value
        End Set
    End Property

    Public Property IncludeUnSignedDocumentsFilter() As Boolean
        Get
            Return gbIncludeUnSignedDocumentsFilter
        End Get

        Set(ByVal Value As Boolean)
            gbIncludeUnSignedDocumentsFilter = Value
        End Set
    End Property


    Public Property CustomChartXML() As String
        Get
            Return gsCustomChartXML
        End Get
        Set(ByVal Value As String)
            gsCustomChartXML = Value
        End Set
    End Property

#Region " Appointment ID "

    Public WriteOnly Property ApptID() As String
        Set(ByVal Value As String)
            msApptID = Value
        End Set
    End Property

#End Region

    Public Property PatientPersonID() As String
        Get
            Return msPatientPersonID
        End Get
        Set(ByVal Value As String)
            msPatientPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' Return the shared gcPatient and gcPerson, which the Open and Load methods replace. After a
    ''' Load method finds no single matching row, both return Nothing.
    ''' </summary>
    Public ReadOnly Property Patient() As ZENREROPatient
        Get
            Return gcPatient
        End Get
    End Property

    Public ReadOnly Property Person() As ZENREROPerson
        Get
            Return gcPerson
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the status captured by the last person lookup. The setter stores into
    ''' meStatus, which OpenPersonMaint uses to choose add or update in patient mode.
    ''' </summary>
    Public Property LookupStatus() As LookupSearchStatus
        Get
            Return mLookupStatus
        End Get
        Set(Value As LookupSearchStatus)
            meStatus = Value
        End Set

    End Property

    ''' <summary>
    ''' The MM and NG properties inject shared services. Any left as Nothing is created by
    ''' VerifyObjects, and an injected one is released there when destruction is forced or the
    ''' database cache check fails.
    ''' </summary>
    Public WriteOnly Property MMMisc() As MITAREXMisc
        Set(ByVal Value As MITAREXMisc)
            gcMisc = Value
        End Set
    End Property

    Public WriteOnly Property MMPlaybook() As MITAREXPlayBook
        Set(ByVal Value As MITAREXPlayBook)
            gcPlaybook = Value
        End Set
    End Property

    Public WriteOnly Property NGLicense() As ZENREROLicense
        Set(ByVal Value As ZENREROLicense)
            gcLicense = Value
        End Set
    End Property

    Public WriteOnly Property NGSigEvents() As MITAREXSigEvents
        Set(ByVal Value As MITAREXSigEvents)
            gcSigEvents = Value
        End Set
    End Property

    Public WriteOnly Property NGSessionAlerts() As MITAREXSessionAlerts
        Set(ByVal Value As MITAREXSessionAlerts)
            gcSessionAlerts = Value
        End Set
    End Property

    Public WriteOnly Property NGActivePatient() As ZENREROActiveObject
        Set(ByVal Value As ZENREROActiveObject)
            gcActivePatient = Value
        End Set
    End Property

    Public WriteOnly Property NGActiveAccount() As ZENREROActiveObject
        Set(ByVal Value As ZENREROActiveObject)
            gcActiveAccount = Value
        End Set
    End Property

    Public WriteOnly Property NGPreviousPatients() As ZENREROActiveObjects
        Set(ByVal Value As ZENREROActiveObjects)
            gcPreviousPatients = Value
        End Set
    End Property

    Public WriteOnly Property NGPreviousAccounts() As ZENREROActiveObjects
        Set(ByVal Value As ZENREROActiveObjects)
            gcPreviousAccounts = Value
        End Set
    End Property

    Public WriteOnly Property MMODBC() As NGEPMCDB
        Set(ByVal Value As NGEPMCDB)
            gcODBC = Value
        End Set
    End Property

    Public WriteOnly Property MMEventsSettings() As MITAREXEventSettings
        Set(ByVal Value As MITAREXEventSettings)
            gcEventsSettings = Value
        End Set
    End Property

    Public WriteOnly Property InsuranceMaint() As ZENREROInsurance
        Set(ByVal Value As ZENREROInsurance)
            gcInsuranceMaint = Value
        End Set
    End Property

    Public ReadOnly Property EntPatientInd() As String
        Get
            Return msEntPatientInd
        End Get
    End Property

    Public ReadOnly Property EnterpriseChart() As Boolean
        Get
            Return mbEntChartInd
        End Get
    End Property

    Public ReadOnly Property DefEntChartInd() As String
        Get
            Return msDefEntChartInd
        End Get
    End Property

    Public WriteOnly Property NGSecurity() As MITAREXSecurity
        Set(ByVal Value As MITAREXSecurity)
            gcSecurity = Value
        End Set
    End Property

    Public WriteOnly Property NGAppHelper() As MITAREXAppHelper
        Set(ByVal Value As MITAREXAppHelper)
            gcAppHelper = Value
        End Set
    End Property

    ''' <summary>
    ''' Raw handles stored in shared fields. VerifyObjects marks a newly built database object for
    ''' disconnect only when both are 0.
    ''' </summary>
    Public WriteOnly Property Henv As Integer
        Set(ByVal Value As Integer)
            glHenv = Value
        End Set
    End Property

    Public WriteOnly Property Hdbc As Integer
        Set(ByVal Value As Integer)
            glHdbc = Value
        End Set
    End Property

#Region " Keep Person Lookup Open Override "

    Public WriteOnly Property KeepPLOpenOverride() As Boolean
        Set(ByVal Value As Boolean)
            mbKeepPLOpenOverride = Value
        End Set
    End Property

#End Region

#Region " Search Person IDs "

    ''' <summary>
    ''' Returns the shared gsPatientSyncPersonIDs as is; nothing in this class writes it.
    ''' </summary>
    Public ReadOnly Property SearchResultPersonIDs() As String
        Get
            Return gsPatientSyncPersonIDs
        End Get
    End Property

#End Region

#Region " Previous Name "

    Public WriteOnly Property PrevName() As String
        Set(ByVal Value As String)
            msPrevName = Value
        End Set
    End Property

#End Region

#Region " Address1 "

    Public WriteOnly Property Address1() As String
        Set(ByVal Value As String)
            msAddress1 = Value
        End Set
    End Property

#End Region

#Region " Mothers Maiden Name "

    Public WriteOnly Property MothersMaidenName() As String
        Set(ByVal Value As String)
            msMothersMaidenName = Value
        End Set
    End Property

#End Region

#Region " Home Phone "

    Public WriteOnly Property HomePhone() As String
        Set(ByVal Value As String)
            msHomePhone = Value
        End Set
    End Property

#End Region

#Region " Med Rec "

    Public WriteOnly Property MedRec() As String
        Set(ByVal Value As String)
            msMedRec = Value
        End Set
    End Property

#End Region

#Region " Policy Nbr "

    Public WriteOnly Property PolicyNbr() As String
        Set(ByVal Value As String)
            msPolicyNbr = Value
        End Set
    End Property

#End Region

#Region " Encounter Nbr "

    Public WriteOnly Property EncounterNbr() As String
        Set(ByVal Value As String)
            msEncounterNbr = Value
        End Set
    End Property

#End Region

#Region " Gender "

    Public WriteOnly Property Gender() As String
        Set(ByVal Value As String)
            msGender = Value
        End Set
    End Property

#End Region

#Region " Fast Search By"

    ''' <summary>
    ''' Set by the caller or by OpenPersonLookup when the lookup form reports mbfraICS.
    ''' </summary>
    Public Property FastSearchBy() As Boolean
        Get
            Return mbFastSearch
        End Get
        Set(ByVal Value As Boolean)
            mbFastSearch = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Passed to frmAMPerson on the next maintenance run; Clear leaves it as set.
    ''' </summary>
    Public WriteOnly Property ChartCreated() As Boolean
        Set(ByVal Value As Boolean)
            mbChartCreated = Value
        End Set
    End Property

#End Region


#Region " Construct Terminate "

    ''' <summary>
    ''' Calls the parameterless constructor first, so gcPerson, gcPatient, gcEmployer and the field
    ''' initializers exist before the injected services overwrite the shared ones. Services not
    ''' supplied here stay as they were and are filled by VerifyObjects.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB,
                   ByVal oEventSettings As MITAREXEventSettings, ByVal oPlaybook As MITAREXPlayBook,
                   ByVal oSecurity As MITAREXSecurity, ByVal oLicense As ZENREROLicense, ByVal oSigEvents As MITAREXSigEvents)
        Me.New()

        gcMisc = oMisc
        gcODBC = oODBC
        gcEventsSettings = oEventSettings
        gcPlaybook = oPlaybook
        gcSecurity = oSecurity
        gcLicense = oLicense
        gcSigEvents = oSigEvents

    End Sub

    ''' <summary>
    ''' Starts a fresh instance with new shared person, patient and employer objects. Because these
    ''' are shared, creating an instance discards whatever another instance had loaded into them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mbDBConnect = False
        mbDisconnect = False
        mbSearchOnly = False
        mbReturnPatientsOnly = False
        mbShowDemAlerts = False
        ' True here means the first VerifyObjects that reaches RefreshODBCMasters reloads the code
        ' table and master list caches.
        gbSkipMasters = True
        mbDestroyObjectsVarSet = False
        gcPerson = New ZENREROPerson
        gcPatient = New ZENREROPatient
        gcEmployer = New ZENREROEmployer

        ' When the shared source is already miGalraNo, this instance's own active patient becomes
        ' the shared gcActivePatient. Otherwise VerifyObjects builds one if none was injected.
        If geSource = SourceApplication.miGalraNo Then
            NGActivePatient = mcActivePatient
        End If
    End Sub

#End Region

#Region " Delete Person Relationship "

    ''' <summary>
    ''' A non-zero result from DeletePersonRelationship counts as success. Set PersonID,
    ''' PatientPersonID and TimeStamp before calling.
    ''' </summary>
    Public Function DeleteRelationship() As Boolean
        DeleteRelationship = DeletePersonRelationship(msPersonID, msPatientPersonID, msTimeStamp) <> 0
    End Function

    ''' <summary>
    ''' Needs RelationListbox, PersonID and GuarID set first; the result is whatever
    ''' HidePersonRelationship returns.
    ''' </summary>
    Public Function HideRelationship() As Boolean
        HideRelationship = HidePersonRelationship(moListRelation, msPersonID, msGuarID)
    End Function

#End Region

#Region " Refresh ODBC Masters "

    ''' <summary>
    ''' Reloads the caches in four ordered steps (INIT_CT, CT, INIT_ML, ML), and only while
    ''' gbSkipMasters is True. Any step that does not return -1 shows one message and returns False
    ''' with gbSkipMasters still True, so the next call retries from the first step. Once all four
    ''' succeed, later calls return True without touching the database.
    ''' </summary>
    Private Function RefreshODBCMasters() As Boolean
        Dim iStatus As Short

        RefreshODBCMasters = False

        If gbSkipMasters Then '6409 
            iStatus = gcODBC.DBRefreshMasters("INIT_CT")
            If iStatus <> -1 Then
                gcMisc.ShowMessageBox("Loading the cache for code table or master lists failed", MsgBoxStyle.Critical, "")
                Exit Function
            End If
            iStatus = gcODBC.DBRefreshMasters("CT")
            If iStatus <> -1 Then
                gcMisc.ShowMessageBox("Loading the cache for code table or master lists failed", MsgBoxStyle.Critical, "")
                Exit Function
            End If

            iStatus = gcODBC.DBRefreshMasters("INIT_ML")
            If iStatus <> -1 Then
                gcMisc.ShowMessageBox("Loading the cache for code table or master lists failed", MsgBoxStyle.Critical, "")
                Exit Function
            End If
            iStatus = gcODBC.DBRefreshMasters("ML")
            If iStatus <> -1 Then
                gcMisc.ShowMessageBox("Loading the cache for code table or master lists failed", MsgBoxStyle.Critical, "")
                Exit Function
            End If
            gbSkipMasters = False '6409 
        End If

        RefreshODBCMasters = True

    End Function

#End Region

#Region " Verify Pieces "

    ''' <summary>
    ''' Go stops if this returns False. Outside the patient portal it first decides whether to tear
    ''' down the shared services, then settles the practice and enterprise IDs. After that it builds
    ''' any missing service in dependency order: misc, database, caches, playbook, security, event
    ''' settings, significant events, insurance, helper, active objects, license, alerts, MPI.
    ''' miPatientPortal and miNextMD sources skip the teardown, ID checks, database creation and
    ''' security setup.
    ''' </summary>
    Public Function VerifyObjects() As Boolean
        Dim bIsPatientPortal As Boolean = False
        Dim bPracticeChanging As Boolean
        Dim bValidCache As Boolean = False

        ' Any runtime error jumps to PROC_ERR, which reports through gcMisc and leaves the result
        ' False.
        On Error GoTo PROC_ERR

        VerifyObjects = False

        'Check if this is a patient portal lookup
        bIsPatientPortal = (geSource = SourceApplication.miPatientPortal Or geSource = SourceApplication.miNextMD)

        'Added these lines to determine if during a new patient creation 
        'the practice has changed -- we had an issue where the patient was in
        'one practice and the patient was created in another practice

        If Not bIsPatientPortal Then

            ' With no database object yet, the flags are not recomputed here and keep the values
            ' from DestroyObjects or an earlier run.
            If Not (gcODBC Is Nothing) Then
                bValidCache = gcODBC.CheckValidCache()
                ' A forced destruction, a zero connection handle or a failed cache check releases
                ' every shared service below. Otherwise all flags are cleared and the existing
                ' services are reused.
                If mbForceDestruction = True Or gcODBC.Hdbc = 0 Or bValidCache = False Then
                    mbDisconnect = True
                    mbDestroyMisc = True
                    mbDestroyODBC = True
                    mbDestroyEventSettings = True
                    mbDestroyPlaybook = True
                    mbDestroySecurity = True
                    mbDestroySigEvents = True
                    mbDestroyAppHelper = True
                    mbDestroyLicense = True
                    mbDestroyEMPI = True
                    mbDestroyAlerts = True
                    mbDestroyAppHelper = True
                    mbDestroyInsuranceMaint = True
                Else
                    mbDisconnect = False
                    mbDestroyMisc = False
                    mbDestroyODBC = False
                    mbDestroyEventSettings = False
                    mbDestroyPlaybook = False
                    mbDestroySecurity = False
                    mbDestroySigEvents = False
                    mbDestroyAppHelper = False
                    mbDestroyLicense = False
                    mbDestroyEMPI = False
                    mbDestroyAlerts = False
                    mbDestroyAppHelper = False
                    mbDestroyInsuranceMaint = False
                End If
            End If

            ' The disconnect has to happen before gcODBC is released, while the object that owns
            ' the connection is still reachable.
            If mbDisconnect = True Then
                If Not (gcODBC Is Nothing) Then
                    gcODBC.DBDisconnect()
                End If
            End If
            If mbDestroyODBC = True Then
                gcODBC = Nothing
            End If
            If mbDestroyMisc = True Then
                gcMisc = Nothing
            End If
            If mbDestroyEventSettings = True Then
                gcEventsSettings = Nothing
            End If
            If mbDestroyPlaybook = True Then
                gcPlaybook = Nothing
            End If
            If mbDestroySecurity = True Then
                gcSecurity = Nothing
            End If
            If mbDestroySigEvents = True Then
                gcSigEvents = Nothing
            End If
            If mbDestroyInsuranceMaint = True Then
                gcInsuranceMaint = Nothing
            End If
            If mbDestroyAppHelper = True Then
                gcAppHelper = Nothing
            End If
            If mbDestroyLicense = True Then
                gcLicense = Nothing
            End If
            If mbDestroyAlerts = True Then
                gcSessionAlerts = Nothing
            End If
            If mbDestroyEMPI = True Then
                gcEMPI = Nothing
            End If
            ' Reset after the teardown pass; the creation steps below set it again for each object
            ' they build.
            mbDestroyObjectsVarSet = False

        End If

        If Not bIsPatientPortal Then
            ' A newly built gcMisc receives the caller's user and the message box title, and is
            ' marked for teardown.
            If gcMisc Is Nothing Then
                gcMisc = New MITAREXMisc
                mbDestroyMisc = True
                mbDestroyObjectsVarSet = True
                gcMisc.User = CStr(mlUser)
                gcMisc.MessageBoxTitle = "GalraNo"
            End If

            ' Compared before gcMisc.PracticeID is overwritten. Example: caller passes "B" while
            ' gcMisc holds "A", so the flag becomes True and the association ID is reloaded below.
            ' An empty caller value against a filled gcMisc also sets it.
            If msPracticeID <> gcMisc.PracticeID Then
                bPracticeChanging = True
            End If

            If msPracticeID <> vbNullString Then
                gcMisc.PracticeID = msPracticeID
            End If

            If msEnterpriseID <> vbNullString Then
                gcMisc.EnterpriseID = msEnterpriseID
            End If

            ' An empty practice falls back to gcMisc's practice. When gcMisc has none either, a
            ' message is shown and VerifyObjects returns False. The enterprise check below follows
            ' the same rule.
            If msPracticeID = vbNullString Then
                If Not String.IsNullOrEmpty(gcMisc.PracticeID) Then
                    msPracticeID = gcMisc.PracticeID
                Else
                    gcMisc.ShowMessageBox("No practice id was passed to Person Lookup:  " & msPracticeID & ".", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            End If
            If msEnterpriseID = vbNullString Then
                If Not String.IsNullOrEmpty(gcMisc.EnterpriseID) Then
                    msEnterpriseID = gcMisc.EnterpriseID
                Else
                    gcMisc.ShowMessageBox("No enterprise id was passed to Person Lookup:  " & msEnterpriseID & ".", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            End If
        End If


        ' Silent mode is switched off unless the user value is -98; CDbl throws on a non-numeric
        ' user, and that error goes to PROC_ERR.
        If CDbl(gcMisc.User) <> -98 Then
            gcMisc.SilentMode = False
        End If

        ' A database object is built only outside the portal and only when none exists.
        ' gbSkipMasters is cleared before InitODBC runs, and RefreshODBCMasters below reloads
        ' caches only while it is True.
        If Not bIsPatientPortal AndAlso (gcODBC Is Nothing) Then
            mbDestroyODBC = True
            'Set members and enterprise ID
            gcODBC = New NGEPMCDB
            If glHdbc = 0 And glHenv = 0 Then
                mbDisconnect = True
            End If
            gbSkipMasters = False   '6409 
            mbDBConnect = InitODBC()
            If Not mbDBConnect Then
                gcMisc.ShowMessageBox("Internal coding error." & vbNewLine &
                                        "A valid database connection could not be made.", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            mbDestroyObjectsVarSet = True
        End If

        If Not bIsPatientPortal Then
            ' The return value is ignored: a failed cache load shows its own message but does not
            ' stop VerifyObjects.
            RefreshODBCMasters()
        End If

        ' Reloaded when empty, and outside the portal also when the practice changed above, so it
        ' follows gcMisc.PracticeID.
        If gcMisc.AssociationID = vbNullString Then
            gcMisc.AssociationID = GetAssociationID(gcMisc.PracticeID)
        ElseIf Not bIsPatientPortal AndAlso bPracticeChanging Then
            gcMisc.AssociationID = GetAssociationID(gcMisc.PracticeID)
        End If

        If gcMisc.CountryKey = vbNullString Then
            gcMisc.CountryKey = CType(gcODBC.GetPracticePref(PreferenceKeyID.DueCountryKey, False), String)
        End If

        If gcPlaybook Is Nothing Then
            gcPlaybook = New MITAREXPlayBook
            mbDestroyPlaybook = True
            mbDestroyObjectsVarSet = True
        End If

        ' Security is built with the shared connection settings and the product set to the current
        ' source. It logs in through LoginByPass with gcMisc's user and practice, and a failed
        ' login ends VerifyObjects with a message.
        If Not bIsPatientPortal AndAlso gcSecurity Is Nothing Then
            gcSecurity = New MITAREXSecurity
            gcSecurity.ProductID = geSource
            gcSecurity.DBUser = gsDBUser
            gcSecurity.DBPwd = gsDBPassword
            gcSecurity.DSN = gsDSN

            If Not gcSecurity.LoginByPass(CInt(gcMisc.User), gcMisc.PracticeID) Then
                gcMisc.ShowMessageBox("Internal coding error." & vbNewLine &
                                        "Unable to access security module.", MsgBoxStyle.Exclamation, "")
                Exit Function
            Else
                mbDestroySecurity = True
                mbDestroyObjectsVarSet = True
            End If
        End If

        ' Event settings need gcMisc, gcODBC and gcSecurity, so they are created after them, and
        ' the default area code comes from a practice preference.
        If gcEventsSettings Is Nothing Then
            gcEventsSettings = New MITAREXEventSettings(gcMisc, gcODBC, gcSecurity)
            'search for default area code
            gcEventsSettings.DefaultAreaCode = CType(gcODBC.GetPracticePref(PreferenceKeyID.PLGetDefaultAreaCode, False), String)
            mbDestroyEventSettings = True
            mbDestroyObjectsVarSet = True
        End If

        If gcSigEvents Is Nothing Then
            gcSigEvents = New MITAREXSigEvents
            mbDestroySigEvents = True
            mbDestroyObjectsVarSet = True
        End If

        ' An existing significant events object is rewired to the current database and misc
        ' objects, as the license, insurance and helper objects are below.
        If Not bIsPatientPortal Then
            gcSigEvents.MMODBC = gcODBC
            gcSigEvents.MMMisc = gcMisc
        End If

        ' A new insurance object receives every service built so far and is told to destroy its
        ' own objects. An existing one only receives the current database object.
        If Not bIsPatientPortal AndAlso gcInsuranceMaint Is Nothing Then
            gcInsuranceMaint = New ZENREROInsurance(gcMisc, gcODBC, gcEventsSettings, gcPlaybook, gcSecurity, gcLicense, gcSigEvents)
            gcInsuranceMaint.DestroyObjects = True
            mbDestroyInsuranceMaint = True
            mbDestroyObjectsVarSet = True
        ElseIf Not bIsPatientPortal Then
            gcInsuranceMaint.MMODBC = gcODBC
        End If

        If gcAppHelper Is Nothing Then
            gcAppHelper = New MITAREXAppHelper
            mbDestroyAppHelper = True
            mbDestroyObjectsVarSet = True
        End If
        gcAppHelper.MMMisc = gcMisc
        gcAppHelper.MMODBC = gcODBC

        If gcActivePatient Is Nothing Then
            gcActivePatient = New ZENREROActiveObject(gcMisc, gcODBC, gcPlaybook)
            mbDestroyActivePatient = True
            mbDestroyObjectsVarSet = True
        End If

        If gcActiveAccount Is Nothing Then
            gcActiveAccount = New ZENREROActiveObject(gcMisc, gcODBC, gcPlaybook)
            mbDestroyActiveAccount = True
            mbDestroyObjectsVarSet = True
        End If

        ' Created when missing but given no teardown flag, so VerifyObjects never releases it.
        If gcActiveStations Is Nothing Then
            gcActiveStations = New MITAREXActiveStation(gcMisc, gcODBC)
        End If

        If gcPreviousPatients Is Nothing Then
            gcPreviousPatients = New ZENREROActiveObjects(gcMisc, gcODBC, gcPlaybook)
            mbDestroyPrevPatient = True
            mbDestroyObjectsVarSet = True
        End If

        If gcPreviousAccounts Is Nothing Then
            gcPreviousAccounts = New ZENREROActiveObjects(gcMisc, gcODBC, gcPlaybook)
            mbDestroyPrevAccount = True
            mbDestroyObjectsVarSet = True
        End If

        If gcLicense Is Nothing Then
            gcLicense = New ZENREROLicense(gcMisc, gcODBC)
            mbDestroyLicense = True
            mbDestroyObjectsVarSet = True
        Else
            If Not bIsPatientPortal Then
                gcLicense.MMODBC = gcODBC
            End If
        End If

        If gcSessionAlerts Is Nothing Then
            gcSessionAlerts = New MITAREXSessionAlerts(gcMisc, gcODBC, gcSigEvents, Nothing)
            mbDestroyAlerts = True
            mbDestroyObjectsVarSet = True
        End If

        ' An MPI object built for another practice is discarded, so the block below creates and
        ' starts (Go) one for gcMisc's current practice.
        If Not gcEMPI Is Nothing AndAlso gcEMPI.CurrentPracticeID <> gcMisc.PracticeID Then
            gcEMPI = Nothing
        End If

        If gcEMPI Is Nothing Then
            gcEMPI = New NGCEMPI(gcMisc, gcODBC, gcSigEvents)
            gcEMPI.Go()
            mbDestroyEMPI = True
            mbDestroyObjectsVarSet = True
        End If

        ' Reached only when every step succeeded, which makes a forced destruction apply once.
        mbForceDestruction = False

        VerifyObjects = True

        Exit Function

' Errors land here after the result was already set False. If gcMisc was released during teardown
' and not rebuilt, this report itself depends on gcMisc existing.
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "VerifyObjects")
        Exit Function

    End Function

#End Region

#Region " Get Association "

    ''' <summary>
    ''' Uses gcMisc, so VerifyObjects or Go must have run, or a misc object must have been injected,
    ''' before calling this.
    ''' </summary>
    Public Function GetAssociation() As String
        GetAssociation = GetAssociationID(gcMisc.PracticeID)
    End Function

#End Region

#Region " Clear Person ID and Employer ID "

    ''' <summary>
    ''' Resets the per-lookup inputs and outputs so one instance can be reused, including the shared
    ''' view, calling-form and window settings. It leaves the practice, enterprise, mode, services,
    ''' appointment, location, flow, extra search fields and all document arrays except the selected
    ''' categories untouched.
    ''' </summary>
    Public Sub Clear()
        msPersonID = vbNullString
        msEmployerID = vbNullString
        msPatientPersonID = vbNullString
        msEncounterID = vbNullString
        msLastName = vbNullString
        msFirstName = vbNullString
        msMiddleName = vbNullString
        msSSN = vbNullString
        msBirthDate = vbNullString
        msSex = vbNullString
        msAddressLine1 = vbNullString
        msCity = vbNullString
        msState = vbNullString
        msZip = vbNullString
        mbForceLookup = False
        mbAddModifyPerson = True
        mbAddModifyPatient = True
        glMainApphWnd = 0
        meStatus = LookupSearchStatus.ngLookupStatusCancelled
        geSourceForm = SourceCallingForm.NoForm
        geViewBy = ViewByDefaultValues.ngViewByUndefined
        gsViewByProvider = vbNullString
        msGuarID = vbNullString
        msTimeStamp = vbNullString
        miPersonStatus = -1
        moListRelation = Nothing
        mbHideArrow = False
        mbSearchOnly = False
        mbReturnPatientsOnly = False
        msEnrollStatus = vbNullString
        msEntPatientInd = vbNullString
        msDefEntChartInd = vbNullString
        masSelectedCategories = Nothing
        mbAutoFlow = False
        msRelatedPersonID = String.Empty
        msRelationCode = String.Empty
        msSupportRoleID = String.Empty
    End Sub

#End Region

#Region " Get Age "

    ''' <summary>
    ''' Asks the database layer to format date_of_birth as an age (mmFormatAge) and converts cell
    ''' (1, 1) with Val, so a non-numeric result becomes 0. When no row matches, it shows a data
    ''' integrity message and returns 0; a runtime error is reported and also returns 0. The ByRef
    ''' ID is not modified.
    ''' </summary>
    Public Function GetPersonAge(ByRef sPersonID As String) As Short
        On Error GoTo PROC_ERR
        Dim asResult(,) As String = Nothing
        Dim iAge As Short
        Dim iRetVal As Short
        Dim tt As New MITAREXTransType
        Dim lRowCount As Integer
        With tt
            .Init()
            .Trans = "Select"
            .Columns = "date_of_birth"
            .Table = "person"
            ' Single quotes in the ID are doubled so the value stays inside the SQL string
            ' literal; the Load methods do the same.
            .Where = "where person_id = '" & Replace(sPersonID, "'", "''") & "'"
            .FormatCol(1) = TransTypeFormat.mmFormatAge
        End With
        ' DBLoadArray fills asResult and lRowCount. The row count decides the outcome; iRetVal is
        ' not checked.
        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(tt, asResult, Nothing, lRowCount, Nothing))
        If lRowCount > 0 Then
            iAge = CShort(Val(asResult(1, 1)))
        Else
            gcMisc.ShowMessageBox("Database Integrity Issue: Person ID not found!" & vbNewLine &
                                    "Person ID = " & sPersonID, MsgBoxStyle.Critical, "")
            Exit Function
        End If
        GetPersonAge = iAge
PROC_EXIT:
        tt = Nothing
        Exit Function
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetPersonAge")
        GoTo PROC_EXIT
    End Function

#End Region

#Region " Go "

    ''' <summary>
    ''' Runs VerifyObjects, loads the enterprise chart preference when it is not yet known, then
    ''' opens one screen chosen by meMode. Modes not listed do nothing. gcMisc.DLLFormLoaded is True
    ''' while the screen runs and False afterwards.
    ''' </summary>
    Public Sub Go()

        Dim frmTemp As Form
        Dim frm As Form, sFormName As String

        If Not VerifyObjects() Then Exit Sub

        If Len(msDefEntChartInd) = 0 Then
            GetEnterpriseChartPref()
        End If

        gcMisc.DLLFormLoaded = True

        Select Case meMode
            ' For these modes an empty PersonID means search and a set one opens that person
            ' directly; mbForceLookup is not consulted.
            Case SearchMode.ngSearchPersons, SearchMode.ngSearchPatients, SearchMode.ngSearchApptSched, SearchMode.ngSearchWaitlist, SearchMode.ngSearchPatientSync
                If msPersonID = vbNullString Then
                    OpenPersonLookup()
                Else
                    OpenPersonMaint()
                End If
            Case SearchMode.ngSearchEmployerGuar, SearchMode.ngSearchEmployerEncGuar, SearchMode.ngSearchEmployer
                If msEmployerID = vbNullString Or mbForceLookup Then
                    OpenEmployerLookup()
                Else
                    OpenEmployerMaint()
                End If
            ' Guarantor, contact and HOH lookups close any open frmPersonLookup before opening a
            ' new one. Relationship and insured lookups do not.
            Case SearchMode.ngSearchGuarantor, SearchMode.ngSearchEncGuarantor, SearchMode.ngSearchCaseGuarantor
                If msPersonID = vbNullString Or mbForceLookup Then
                    'Close existing lookup form
                    sFormName = "frmPersonLookup"
                    If FormLoaded(sFormName) Then
                        frm = Application.OpenForms.Item("frmPersonLookup")
                        If Not frm Is Nothing Then
                            frm.Close()
                        End If
                    End If
                    OpenPersonLookup()
                Else
                    OpenPersonMaint()
                End If
            Case SearchMode.ngSearchRelationship, SearchMode.ngSearchInsured
                If msPersonID = vbNullString Or mbForceLookup Then
                    OpenPersonLookup()
                Else
                    OpenPersonMaint()
                End If
            Case SearchMode.ngSearchContact, SearchMode.ngSearchHOH
                If msPersonID = vbNullString Or mbForceLookup Then
                    'Close existing lookup form
                    sFormName = "frmPersonLookup"
                    If FormLoaded(sFormName) Then
                        frmTemp = Application.OpenForms.Item("frmPersonLookup")
                        If Not frmTemp Is Nothing Then
                            frmTemp.Close()
                        End If
                    End If
                    OpenPersonLookup()
                Else
                    OpenPersonMaint()
                End If
            ' Chart details, new patient, forced MPI update and support role ignore the ID tests
            ' and always run their screen.
            Case SearchMode.ngSearchChartDetails
                OpenChartDetails()
            Case SearchMode.ngSearchNewPatient
                OpenPersonMaint()
            Case SearchMode.ngSearchForcePatientUpdateFromEMPI
                ForcePatientUpdateFromEMPI()

            Case SearchMode.ngLoadSupportRole
                OpenSupportRole()
        End Select
        gcMisc.DLLFormLoaded = False

    End Sub

#End Region

#Region " Open Support Role "

    ''' <summary>
    ''' Chooses which IDs to give the support role form. If a related person or relation code is
    ''' set, the person, related person and code are passed. Otherwise a set role ID opens that role
    ''' for the person, and with no role ID a person ID alone is used. With none of these it shows a
    ''' parameter message and leaves miPersonStatus unchanged.
    ''' </summary>
    Private Sub OpenSupportRole()
        Dim oSupportRole As New NGSupportRoleInfo
        Try
            oSupportRole = New NGSupportRoleInfo
            With oSupportRole
                If msRelatedPersonID = String.Empty And msRelationCode = String.Empty Then
                    If msSupportRoleID = String.Empty Then
                        If msPersonID = String.Empty Then
                            gcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
                        Else
                            .PersonID = msPersonID
                            .Go()
                            miPersonStatus = .Status
                        End If
                    Else
                        .SupportRoleID = msSupportRoleID
                        .PersonID = msPersonID
                        .Go()
                        miPersonStatus = .Status
                    End If
                Else
                    .PersonID = msPersonID
                    .RelatedPersonID = msRelatedPersonID
                    .RelationCode = msRelationCode
                    .Go()
                    miPersonStatus = .Status
                End If
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Force Patient Update from EMPI "

    ''' <summary>
    ''' Does nothing without a PersonID. Loads person and patient objects for msPersonID, hands them
    ''' to the MPI object, and asks it to fetch the person by the external ID it holds. Errors are
    ''' reported through MMErrorMsg and end the call.
    ''' </summary>
    Private Sub ForcePatientUpdateFromEMPI()

        On Error GoTo PROC_ERR

        If msPersonID = vbNullString Then Exit Sub

        gcEMPI.GetExternalID()
        CreatePersonObject(msPersonID)
        CreatePatientObject(msPersonID)
        gcEMPI.NGPerson = gcPerson
        gcEMPI.NGPatient = gcPatient

        gcEMPI.GetPerson(gcEMPI.ExternalID)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ForcePatientUpdateFromEMPI")
        GoTo PROC_EXIT
    End Sub

#End Region

#Region " MMLoadRelationList "

    ''' <summary>
    ''' Needs RelationListbox and PersonID to be set first.
    ''' </summary>
    Public Sub LoadRelationList()

        LoadRelationListBox(moListRelation, msPersonID)

    End Sub

#End Region

#Region " Load Support Role "

    ''' <summary>
    ''' Returns whatever ConcatenateSupportRoles builds for the given person ID.
    ''' </summary>
    Public Function ReturnSupportRoles(ByVal sPersonID As String) As Dictionary(Of String, String)
        Return ConcatenateSupportRoles(sPersonID)
    End Function


#End Region

#Region " Open Employer Lookup "

    ''' <summary>
    ''' Employer guarantor modes map to the lookup's chart or encounter guarantor modes, and any
    ''' other employer mode to update mode. The form is closed and disposed whatever the outcome.
    ''' </summary>
    Private Sub OpenEmployerLookup()

        Dim vfrmEmployerLookup As New frmEmployerLookup

        With vfrmEmployerLookup
            Select Case meMode
                Case SearchMode.ngSearchEmployerEncGuar
                    .Mode = EmployerLookupSearchMode.ngEmployerLookupSearchEncGuar
                Case SearchMode.ngSearchEmployerGuar
                    .Mode = EmployerLookupSearchMode.ngEmployerLookupSearchChartGuar
                Case Else
                    .Mode = EmployerLookupSearchMode.UpdateMode
            End Select
            .EmployerID = msEmployerID
            .PersonID = msPersonID
            .Go()
            miPersonStatus = .EmployerStatus

            ' A status of 3011 with an employer chosen updates msEmployerID and reloads gcEmployer
            ' for that ID, creating gcEmployer if it was cleared. Any other status leaves both
            ' unchanged.
            If miPersonStatus = 3011 AndAlso (.EmployerID <> vbNullString) Then
                If gcEmployer Is Nothing Then gcEmployer = New ZENREROEmployer
                msEmployerID = .EmployerID
                With gcEmployer
                    .EmployerID = vfrmEmployerLookup.EmployerID
                    .PopulateProperties()
                End With
            End If

        End With

        vfrmEmployerLookup.Close()
        vfrmEmployerLookup.Dispose()

    End Sub

#End Region

#Region " Open Employer Maintenance "

    ''' <summary>
    ''' Guarantor employer modes also set a second mode of update, while other modes use update
    ''' alone. Only the form's status is read back; msEmployerID is not updated from the form.
    ''' </summary>
    Private Sub OpenEmployerMaint()

        Dim vfrmEmployer As New frmAMEmployer

        With vfrmEmployer
            Select Case meMode
                Case SearchMode.ngSearchEmployerEncGuar
                    .Mode = frmAMEmployer.EmployerModificationMode.ngEncGuarEmployer
                    .Mode2 = frmAMEmployer.EmployerModificationMode.ngUpdateEmployer
                Case SearchMode.ngSearchEmployerGuar
                    .Mode = frmAMEmployer.EmployerModificationMode.ngChartGuarEmployer
                    .Mode2 = frmAMEmployer.EmployerModificationMode.ngUpdateEmployer
                Case Else
                    .Mode = frmAMEmployer.EmployerModificationMode.ngUpdateEmployer
            End Select
            .PersonID = msPersonID
            .EmployerID = msEmployerID
            .Go()
            miPersonStatus = .Status
        End With

        vfrmEmployer.Dispose()

    End Sub

#End Region

#Region " Open Person Maintenance "

    ''' <summary>
    ''' Maps meMode to a frmAMPerson mode. Every relationship-style mode also passes
    ''' msPatientPersonID, patient mode chooses add or update from meStatus, new patient always
    ''' adds, and anything unmatched updates a plain person. The MPI refresh below runs before the
    ''' form opens.
    ''' </summary>
    Private Sub OpenPersonMaint()

        Dim vfrmAMPerson As New frmAMPerson
        With vfrmAMPerson
            If meMode = SearchMode.ngSearchContact Then
                .Mode = frmAMPerson.ModificationMode.ngUpdateContact
                .PatientPersonID = msPatientPersonID
            ElseIf meMode = SearchMode.ngSearchHOH Then
                .Mode = frmAMPerson.ModificationMode.ngUpdateHOH
                .PatientPersonID = msPatientPersonID
            ElseIf meMode = SearchMode.ngSearchGuarantor Then
                .Mode = frmAMPerson.ModificationMode.ngUpdateGuarantor
                .PatientPersonID = msPatientPersonID
            ElseIf meMode = SearchMode.ngSearchEncGuarantor Then
                .Mode = frmAMPerson.ModificationMode.ngUpdateEncounterGuarantor
                .PatientPersonID = msPatientPersonID
            ElseIf meMode = SearchMode.ngSearchRelationship Then
                .Mode = frmAMPerson.ModificationMode.ngUpdateRelationship
                .PatientPersonID = msPatientPersonID
            ElseIf meMode = SearchMode.ngSearchCaseGuarantor Then
                .Mode = frmAMPerson.ModificationMode.ngUpdateCaseGuarantor
                .PatientPersonID = msPatientPersonID
            ElseIf meMode = SearchMode.ngSearchPatients Then
                If meStatus = LookupSearchStatus.AddPatient Then
                    .Mode = frmAMPerson.ModificationMode.ngAddPatient
                Else
                    .Mode = frmAMPerson.ModificationMode.ngUpdatePatient
                End If
            ElseIf meMode = SearchMode.ngSearchApptSched Then
                .Mode = frmAMPerson.ModificationMode.ngUpdateApptSched
            ElseIf meMode = SearchMode.ngSearchInsured Then
                .Mode = frmAMPerson.ModificationMode.ngUpdateInsured
                .PatientPersonID = msPatientPersonID
            ElseIf meMode = SearchMode.ngSearchNewPatient Then
                .Mode = frmAMPerson.ModificationMode.ngAddPatient
            Else
                .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
            End If

            'Added 6.4.5.92 To check in person is already exists in EMPI we should create person and patient link
            'or if they add update a person there is not any patients

            If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal Then
                ' With UseQrfInd "Y", a person who already has an external ID gets person and
                ' patient objects reloaded for msPersonID and handed to the MPI object.
                ' TrustedLinkInd "Y" then looks the person up by external ID and last name, while
                ' "M" or "P" refreshes by person number. A zero Count shows a message, but the
                ' form still opens.
                If (gcEMPI.UseQrfInd = "Y") Then
                    With gcEMPI
                        .NGPersonID = msPersonID
                        .GetExternalID()
                        .ExternalID = .GetExternalIDFromPersonID(msPersonID)

                        If .ExternalID <> vbNullString Then
                            ' Created only when missing, then pointed at msPersonID and
                            ' repopulated, so objects left from an earlier person are reloaded for
                            ' this one.
                            If IsNothing(gcPerson) Then CreatePersonObject(msPersonID)
                            If IsNothing(gcPatient) Then CreatePatientObject(msPersonID)
                            gcPerson.PersonID = msPersonID
                            gcPatient.PersonID = msPersonID
                            gcPerson.PopulateProperties()
                            gcPatient.PopulateProperties()
                            .NGPerson = gcPerson
                            .NGPatient = gcPatient
                            If gcEMPI.TrustedLinkInd = "Y" Then
                                gcEMPI.GetEMPIByExtId(.ExternalID, gcPerson.LastName)
                                If .Count = 0 Then
                                    gcMisc.ShowMessageBox("Unexpected data condition #1 - no patients found in external source with external id:" & .ExternalID, MsgBoxStyle.Exclamation, "Unexpected Data Condition")
                                End If
                            ElseIf gcEMPI.TrustedLinkInd = "M" Or gcEMPI.TrustedLinkInd = "P" Then
                                gcEMPI.RefreshPersonMpi(.ExternalID, gcPerson.PersonNbr, "")
                                If .Count = 0 Then
                                    gcMisc.ShowMessageBox("Failed to refresh EMPI for PersonNbr:" & .PersonNbr, MsgBoxStyle.Exclamation, "Unexpected Data Condition")
                                End If
                            End If
                        End If

                    End With
                End If

            End If

            .PersonID = msPersonID
            .EncounterID = msEncounterID
            .LastName = msLastName
            .FirstName = msFirstName
            .MiddleName = msMiddleName
            .BirthDate = msBirthDate
            .SSN = msSSN
            .Sex = msSex
            .AddressLine1 = msAddressLine1
            .City = msCity
            .State = msState
            .Zip = msZip
            .ApptID = msApptID
            .AutoFlow = mbAutoFlow
            .ButtonType = msButtonType
            ' The flow actions go through VB6.CopyArray here, as they did when stored through
            ' FlowActions.
            .FlowActions = CType(VB6.CopyArray(masFlowActions), String(,))
            .NextFlow = miNextFlow
            .ChartCreated = mbChartCreated
            .AMPersonTab = mePersonTab
            .DefEntChartInd = msDefEntChartInd
            .EnterpriseChart = mbEntChartInd
            .EntPatientInd = msEntPatientInd
            .LocationID = msLocationID
            msLocationID = vbNullString

            .Go()

            ' The form's person, status, next flow step and enterprise patient indicator become
            ' this instance's results, which callers read after Go.
            miPersonStatus = .Status
            msPersonID = .PersonID
            miNextFlow = .NextFlow
            msEntPatientInd = .EntPatientInd

            'Set the New Person Object in UI
            If geSource <> SourceApplication.miPatientPortal Then
                ' Outside the patient portal, gcPerson and gcPatient are rebuilt only when missing
                ' or holding another person. Example: the form returns "X" while gcPerson holds
                ' "Y", so both objects are rebuilt for "X"; if they already hold "X", they are
                ' kept.
                If gcPerson Is Nothing Then
                    CreatePersonObject(msPersonID)
                ElseIf msPersonID <> gcPerson.PersonID Then
                    CreatePersonObject(msPersonID)
                End If

                If gcPatient Is Nothing Then
                    CreatePatientObject(msPersonID)
                ElseIf msPersonID <> gcPatient.PersonID Then
                    CreatePatientObject(msPersonID)
                End If
            End If
        End With

        vfrmAMPerson.Dispose()

    End Sub

#End Region

#Region " Open Chart Details "

    ''' <summary>
    ''' Opens chart details for msPersonID without creating a chart or running in SQL-only mode. No
    ''' status is read back, so PersonStatus keeps its earlier value.
    ''' </summary>
    Private Sub OpenChartDetails()

        Dim vfrmChartDtl As New frmChartDtl

        With vfrmChartDtl
            .AutoFlow = mbAutoFlow
            .ButtonType = msButtonType
            .PersonID = msPersonID
            .ChartCreate = False
            .SQLOnly = False
            .ApptID = msApptID
            .Go()
        End With

        vfrmChartDtl.Dispose()

    End Sub

#End Region

#Region " Open Person Lookup "

    ''' <summary>
    ''' Checks the mode, source and IDs, runs the lookup form with every stored input, then copies
    ''' the document, person, encounter and status results back and refreshes the shared person and
    ''' patient. Errors are reported and end at PROC_EXIT.
    ''' </summary>
    Private Sub OpenPersonLookup()

        On Error GoTo PROC_ERR

        ' The first two failures go through PROC_EXIT and so clear the caption text.
        If meMode = SearchMode.ngSearchUndefined Then
            gcMisc.ShowMessageBox("Internal coding error." & vbNewLine &
                                   "A search mode must be specified to utilize the lookup component.", MsgBoxStyle.Exclamation, "")
            GoTo PROC_EXIT
        ElseIf geSource = SourceApplication.miUnknown Then
            gcMisc.ShowMessageBox("Internal coding error." & vbNewLine &
                                   "A source application must be specified to utilize the lookup component.", MsgBoxStyle.Exclamation, "")
            GoTo PROC_EXIT
        End If

        ' IDs given to this instance take over gcMisc before the check below, so a caller-supplied
        ' practice replaces any practice gcMisc already had.
        If msPracticeID <> vbNullString Then
            gcMisc.PracticeID = msPracticeID
        End If

        If msEnterpriseID <> vbNullString Then
            gcMisc.EnterpriseID = msEnterpriseID
        End If

        ' This failure returns directly without passing PROC_EXIT, so msAdditionalCaptionText is
        ' kept for the next call.
        If (gcMisc.EnterpriseID = vbNullString) Or (gcMisc.PracticeID = vbNullString) Then
            gcMisc.ShowMessageBox("Internal coding error." & vbNewLine &
                                  "A Practice ID and an Enterprise ID must be specified to utilize the lookup component.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Using disposes the form when the block ends, after all its results have been copied out.
        Using vfrmPerLkup As New frmPersonLookup

            With vfrmPerLkup

                .myMode = meMode
                .AddModifyPatient = mbAddModifyPatient
                .AddModifyPerson = mbAddModifyPerson
                .PersonID = msPersonID
                .PatientPersonID = msPatientPersonID
                .EncounterID = msEncounterID
                .LastName = msLastName
                .FirstName = msFirstName
                .MiddleName = msMiddleName
                .SearchOnly = mbSearchOnly
                .ReturnPatientsOnly = mbReturnPatientsOnly
                .HideArrow = mbHideArrow
                .EnrollStatus = msEnrollStatus
                .DocTypeList = msDocTypeList
                .AdditionalCaptionText = msAdditionalCaptionText
                .DefEntChartInd = msDefEntChartInd
                .EnterpriseChart = mbEntChartInd
                .ShowDemAlerts = mbShowDemAlerts
                .KeepPLOpenOverride = mbKeepPLOpenOverride

                .Address1 = msAddress1
                .PrevName = msPrevName
                .City = msCity
                .Address1 = msAddress1
                .Zip = msZip
                .MothersMaidenName = msMothersMaidenName
                .SSN = msSSN
                .HomePhone = msHomePhone
                .MedRec = msMedRec
                .PolicyNbr = msPolicyNbr
                .EncounterNbr = msEncounterNbr
                .BirthDate = msBirthDate
                .Gender = msGender
                .Go()

                masCategories = CType(VB6.CopyArray(.Categories), String())
                ' Taken without VB6.CopyArray, so masSelectedCategories is the same array the form
                ' handed back.
                masSelectedCategories = .SelectedCategories
                masDocTypes = CType(VB6.CopyArray(.DocumentTypes), String())
                masDocIDS = CType(VB6.CopyArray(.DocumentIDS), String())
                miPersonStatus = .PersonStatus
                msEncounterID = .EncounterID
                msPersonID = .PersonID
                msCategoryId = .CategoryId
                msDocTypeId = .DocTypeId
                msDocumentId = .DocumentId
                msPatientPersonID = .PatientPersonID
                msEntPatientInd = .EntPatientInd
                msDocTypeList = .DocTypeList

                'Set the New Person Object in UI
                If geSource <> SourceApplication.miPatientPortal Then
                    If gcPerson Is Nothing Then
                        CreatePersonObject(msPersonID)
                    ElseIf msPersonID <> gcPerson.PersonID Then
                        CreatePersonObject(msPersonID)
                    End If

                    If gcPatient Is Nothing Then
                        CreatePatientObject(msPersonID)
                    ElseIf msPersonID <> gcPatient.PersonID Then
                        CreatePatientObject(msPersonID)
                    End If
                End If

            End With

            ' Read outside the With block but still inside Using, while the form has not yet been
            ' disposed.
            mLookupStatus = vfrmPerLkup.MyStatus

            If vfrmPerLkup.mbfraICS Then
                Me.FastSearchBy = vfrmPerLkup.mbDocNbr
            End If

        End Using

PROC_EXIT:
        ' Clears the one-time caption on the normal and error paths alike.
        msAdditionalCaptionText = Nothing
        Exit Sub

PROC_ERR:
        ' Errors are reported under the name Go, the public entry point that leads here.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Go")
        GoTo PROC_EXIT

    End Sub

#End Region

#Region " Get Enterprise Chart Pref "
    'This needs to be moved into a component but I did not want to make a component just for this
    'since it only needs to be used here - this is the reason I am doing this stuff directly here
    Private Sub GetEnterpriseChartPref()
        ' Reads both enterprise chart columns for gcMisc's enterprise in one DBTransSingle call
        ' and takes the values from tt.Vars. An indicator of "Y" sets mbEntChartInd, and anything
        ' else sets it False; the default indicator is kept as the raw string. On error both keep
        ' their previous values.
        Dim tt As New MITAREXTransType
        Dim varray(1) As Object
        Dim RetVal As Integer
        On Error GoTo PROC_ERR

        With tt
            .Init()
            .Trans = "SELECT"
            .Table = "enterprise_prefs"
            .VarColumns = "enterprise_chart_ind, enterprise_chart_default_ind"
            .Where = "WHERE enterprise_id = '" & gcMisc.EnterpriseID & "'"
        End With

        RetVal = gcMisc.Process(gcODBC.DBTransSingle(varray, tt, Nothing))
        ' Example: Vars(1) "N" or empty gives False, so the lookup and maintenance forms are told
        ' that enterprise charts are off.
        mbEntChartInd = IIf(tt.Vars(1) = "Y", True, False)
        msDefEntChartInd = tt.Vars(2)

PROC_EXIT:
        tt = Nothing
        Erase varray
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetEnterpriseChartPref")
        GoTo PROC_EXIT
    End Sub
#End Region

#Region " Set Last Selected as Previous "

    ''' <summary>
    ''' Records msPersonID as a previous patient. A fresh active object marks it, is added to
    ''' mcActivePatients with the person ID as key, and the whole collection is then published as
    ''' the shared gcPreviousPatients through NGPreviousPatients.
    ''' </summary>
    Public Sub SetLastSelectedAsPrevious()

        mcActivePatient = Nothing
        mcActivePatient = New ZENREROActiveObject(gcMisc, gcODBC, gcPlaybook)

        With mcActivePatient
            'this could be a patient or an account
            'for now patient only!!
            .SetPreviousPatient(msPersonID, Nothing)
        End With

        mcActivePatients.Add(msPersonID, mcActivePatient)
        NGPreviousPatients = mcActivePatients

    End Sub

#End Region

#Region " Clear Previous Patient List "

    ''' <summary>
    ''' Replaces the shared previous-patient list with an empty one. If gcPreviousPatients is the
    ''' collection SetLastSelectedAsPrevious published, its Clear also empties mcActivePatients,
    ''' because both names point to the same object.
    ''' </summary>
    Public Sub ClearPreviousPatientList()

        mcActivePatient = Nothing
        mcActivePatient = New ZENREROActiveObject(gcMisc, gcODBC, gcPlaybook)
        If Not gcPreviousPatients Is Nothing Then
            gcPreviousPatients.Clear()
        End If
        NGPreviousPatients = Nothing
        gcPreviousPatients = New ZENREROActiveObjects(gcMisc, gcODBC, gcPlaybook)

    End Sub

#End Region

#Region " Open Person by Number "
    ''' <summary>
    ''' Finds a person number within gcMisc's enterprise and practice without opening a form. Clear
    ''' runs first and both shared objects are set to Nothing. On an empty number, no row or more
    ''' than one row, PersonID stays empty and Person and Patient return Nothing.
    ''' </summary>
    Public Sub LoadByPersonNbr(ByVal sPersonNbr As String)
        On Error GoTo PROC_ERR
        Dim asResult(,) As String = Nothing
        Dim iRetVal As Short
        Dim lRowCount As Integer
        Dim t As New MITAREXTransType
        Clear()
        gcPatient = Nothing
        gcPerson = Nothing

        If sPersonNbr.Length > 0 Then
            ' Person numbers are matched right-aligned in 12 characters. Example: "123" becomes
            ' nine spaces followed by "123".
            sPersonNbr = sPersonNbr.PadLeft(12, CChar(" "))
            With t
                .Init()
                .Trans = "select"
                .Table = "person"
                .Columns = "person_id"
                .Where = "where person_nbr = '" & Replace(sPersonNbr, "'", "''") & "' and enterprise_id = '" & gcMisc.EnterpriseID & "' and practice_id = '" & gcMisc.PracticeID & "'"
            End With
            iRetVal = gcMisc.Process(gcODBC.DBLoadArray(t, asResult, Nothing, lRowCount, Nothing))
            ' Exactly one row is required. Two persons with the same number leave nothing loaded
            ' rather than picking one.
            If lRowCount = 1 Then
                PersonID = asResult(1, 1)
                CreatePersonObject(msPersonID)
                CreatePatientObject(msPersonID)
            End If
        End If
PROC_EXIT:
        asResult = Nothing
        Exit Sub
PROC_ERR:
        ' Errors are reported and the method ends without reaching PROC_EXIT.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadPersonByNumber")
    End Sub
#End Region

#Region " Open Person by Encounter ID "
    ''' <summary>
    ''' Only numeric input is queried, and the trimmed value is placed in the filter without quotes
    ''' because enc_nbr is compared as a number. Exactly one encounter row in gcMisc's practice
    ''' loads its person; anything else leaves PersonID empty and Person and Patient as Nothing.
    ''' </summary>
    Public Sub LoadByEncounterNbr(ByVal sEncNumber As String)
        On Error GoTo PROC_ERR
        Dim asResult(,) As String = Nothing
        Dim iRetVal As Short
        Dim lRowCount As Integer
        Dim t As New MITAREXTransType
        Clear()
        gcPatient = Nothing
        gcPerson = Nothing

        If IsNumeric(sEncNumber) Then
            With t
                .Init()
                .Trans = "Select"
                .Table = "patient_encounter"
                .Columns = "person_id"
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND enc_nbr = " & Trim(sEncNumber)
            End With
            iRetVal = gcMisc.Process(gcODBC.DBLoadArray(t, asResult, Nothing, lRowCount, Nothing))
            If lRowCount = 1 Then
                PersonID = asResult(1, 1)
                CreatePersonObject(msPersonID)
                CreatePatientObject(msPersonID)
            End If
        End If

PROC_EXIT:
        asResult = Nothing
        Exit Sub
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadByEncounterNbr")
    End Sub
#End Region

#Region "Open Person by MRN"
    ''' <summary>
    ''' Matches any of three spellings of the record number within gcMisc's practice: zero-padded to
    ''' 12, trimmed, and as given. Example: "4521" matches "000000004521" or "4521". Exactly one
    ''' matching patient row is needed; otherwise nothing is loaded, after the same Clear and reset
    ''' as the other Load methods.
    ''' </summary>
    Public Sub LoadByMedicalRecordNbr(ByVal sMRN As String)
        On Error GoTo PROC_ERR
        Dim asResult(,) As String = Nothing
        Dim iRetVal As Short
        Dim lRowCount As Integer
        Dim t As New MITAREXTransType
        Clear()
        gcPatient = Nothing
        gcPerson = Nothing

        If sMRN.Length > 0 Then
            With t
                .Init()
                .Trans = "Select"
                .Table = "patient"
                .Columns = "person_id"
                'Fix for GCM 4227
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND (med_rec_nbr = '" & Replace(sMRN.PadLeft(12, CChar("0")), "'", "''") & "' or med_rec_nbr = '" & Replace(sMRN.Trim, "'", "''") & "' or med_rec_nbr = '" & Replace(sMRN, "'", "''") & "')"
            End With
            iRetVal = gcMisc.Process(gcODBC.DBLoadArray(t, asResult, Nothing, lRowCount, Nothing))
            If lRowCount = 1 Then
                PersonID = asResult(1, 1)
                CreatePersonObject(msPersonID)
                CreatePatientObject(msPersonID)
            End If
        End If

PROC_EXIT:
        asResult = Nothing
        Exit Sub
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadPersonByNumber")
    End Sub
#End Region

#Region "Open By Person ID"
    ''' <summary>
    ''' Unlike the other Load methods, this neither clears state nor sets PersonID. It only rebuilds
    ''' gcPerson and gcPatient for the given ID, and an empty ID leaves them untouched.
    ''' </summary>
    Public Sub LoadByPersonID(ByVal sPersonID As String)
        If sPersonID.Length > 0 Then
            CreatePersonObject(sPersonID)
            CreatePatientObject(sPersonID)
        End If
    End Sub
#End Region

#Region "QRF Validator"
    ''' <summary>
    ''' Ensures an internal person is linked to an external MPI record when external mode and
    ''' UseQrfInd "Y" are on. It creates and starts gcEMPI if missing, returns early when nothing
    ''' applies, and refreshes gcPerson and gcPatient for the ID. If no external ID exists, it
    ''' either adds and links a minimal external record directly or shows a pick list and acts on
    ''' the chosen status.
    ''' </summary>
    Public Sub ValidateQRFResolve(ByVal sPersonID As String)
        Dim oTT As MITAREXTransType
        Dim sResult As String
        Dim oQRF As New frmEMPIPersonLookupForm

        On Error GoTo PROC_ERR
        oTT = New MITAREXTransType

        If gcEMPI Is Nothing Then
            gcEMPI = New NGCEMPI(gcMisc, gcODBC, gcSigEvents)
            gcEMPI.Go()
        End If

        If gcEMPI.MPIMode <> NGCEMPI.ngMPIMode.ngMPIModeExternal Then 'we are not in external MPI mode - no need to continue
            GoTo PROC_EXIT
        End If
        If gcEMPI.UseQrfInd <> "Y" Then 'UseQrfInd field is not set to Y - no need to continue
            GoTo PROC_EXIT
        End If
        If sPersonID = vbNullString Then 'do not want to move any furthe there is no library data
            GoTo PROC_EXIT
        End If

        'if there is no person in emp_person_link add a record but the person does not exist in internal data return
        If (gcEMPI.ExternalPersonHasChart(sPersonID) = False And gcEMPI.PatientOnlySynchInd = "Y") AndAlso gcEMPI.GetExternalIDFromPersonID(sPersonID) = vbNullString Then
            ' Leaves when patient-only sync is on, the person has no external chart and no
            ' external ID is linked yet.
            GoTo PROC_EXIT
        End If

        ' Objects left from another person are dropped so the blocks below rebuild them for this
        ' ID, while objects already holding this person are repopulated instead.
        If Not gcPerson Is Nothing Then 'verify that gcperson is not an object from previous code
            If gcPerson.PersonID <> sPersonID Then gcPerson = Nothing
        End If
        If Not gcPatient Is Nothing Then 'verify that gcpatient is not an object from previou code
            If gcPatient.PersonID <> sPersonID Then gcPatient = Nothing
        End If

        If gcPerson Is Nothing Then 'if is null create a new person object based on lost person id
            CreatePersonObject(sPersonID)
        Else
            gcPerson.PopulateProperties()
        End If

        If gcPatient Is Nothing Then 'if null create a new patient object based on the lost person id
            CreatePatientObject(sPersonID)
        Else
            gcPatient.PopulateProperties()
        End If

        ' An empty patient person ID with PatSynchInd "Y" ends here, before any external lookup or
        ' link is attempted.
        If gcPatient.PersonID = vbNullString And gcEMPI.PatSynchInd = "Y" Then  'if there is no person\patient record and it is patientsynch only 
            GoTo PROC_EXIT
        End If


        With gcEMPI
            .NGPersonID = sPersonID 'assign person id so we can find external id
            .GetExternalID() 'get external id

            If .ExternalID = vbNullString Then 'if there is no external person id we need to add a mini to empi table
                ' With TrustedLinkInd "P" no pick list is shown below, so the instruction message
                ' is skipped too.
                If gcEMPI.TrustedLinkInd <> "P" Then
                    'mini is a picklist now no information needed to be displayed.
                    gcMisc.ShowMessageBox("Patient does not have an external ID. Please select a match from the following list. Click 'No Matches' if there is not a match. Click 'Ignore' if you wish to continue to the next screen without doing anything.", MsgBoxStyle.Information, "")
                End If

                ' The MPI object is loaded with the person's demographics before either branch
                ' runs, and the birth date goes through DBFormat as a date.
                .NGPerson = gcPerson
                .NGPatient = gcPatient

                'setup minimal data fields
                .PersonNbr = gcPerson.PersonNbr
                .FirstName = gcPerson.FirstName
                .LastName = gcPerson.LastName
                .Gender = gcPerson.Sex
                .DOB = gcODBC.DBFormat(gcPerson.BirthDate, TransTypeFormat.mmFormatDate, True)
                .SSN = gcPerson.SSN
                .Address1 = gcPerson.Address1
                .Address2 = gcPerson.Address2
                .AliasName = gcPerson.NickName
                .City = gcPerson.City
                .ExpiredDate = gcPerson.ExpiredDate
                .ExpiredIndicator = gcPerson.ExpiredInd
                .HomePhone = gcPerson.HomePhone
                .MaritalStatus = gcPerson.MaritalStatus
                .MiddleName = gcPerson.MiddleName
                .MothersMaidenName = gcPerson.MothersMaidenName
                .Prefix = gcPerson.Prefix
                .Suffix = gcPerson.Suffix
                .Religion = gcPerson.Religion
                .State = gcPerson.State
                .WorkPhone = gcPerson.DayPhone
                .Zip = gcPerson.Zip
                .Race = gcPerson.Race
                .Ethnicity = gcPerson.Ethnicity
                .Language = gcPerson.Language

                ' With TrustedLinkInd "P" no choice is offered. A minimal external record is added
                ' from the name and sex, its returned ID is linked to the person, and the other
                ' enabled MPIs are processed for the person.
                If gcEMPI.TrustedLinkInd = "P" Then
                    sResult = .NGMiniAdd(gcPerson.FirstName, gcPerson.LastName, gcPerson.Sex, gcPerson.MiddleName, vbNullString)
                    .CreatePatientLink(sPersonID, sResult)
                    'This line should be all thats need to fix a 5850 we should slient mode with this call or check the source to make sure all processes is fired
                    gcEMPI.ProcessOtherEnabledMPIs(sPersonID)
                Else
                    oQRF.Go()
                    ' Only SearchAddStatus and UpdateStatus create a link. The first sets the SSN,
                    ' adds a minimal record and links its returned ID; the second links the
                    ' external ID the MPI object holds after the pick list closes. Cancel and
                    ' Ignore leave without a link.
                    If oQRF.Status = ValidatorResponseStatus.SearchAddStatus Then
                        gcEMPI.SSN = gcPerson.SSN
                        sResult = gcEMPI.NGMiniAdd(gcPerson.FirstName, gcPerson.LastName, gcPerson.Sex, gcPerson.MiddleName, vbNullString) 'need to return the new person 
                        gcEMPI.CreatePatientLink(sPersonID, sResult)
                    ElseIf oQRF.Status = ValidatorResponseStatus.UpdateStatus Then
                        sResult = gcEMPI.ExternalID
                        gcEMPI.CreatePatientLink(sPersonID, sResult)
                    ElseIf oQRF.Status = ValidatorResponseStatus.CancelledStatus Then
                        GoTo PROC_EXIT
                    ElseIf oQRF.Status = ValidatorResponseStatus.IgnoredStatus Then
                        GoTo PROC_EXIT
                    End If
                End If
            Else 'since we have an external id and its a trusted link update the gcperson and gcpatient object so there is no matching process
                .NGPerson = gcPerson
                .NGPatient = gcPatient
            End If
        End With
PROC_EXIT:
        ' The pick list form is disposed on every exit, including early returns and errors, even
        ' when it was never shown.
        oQRF.Dispose()
        Exit Sub
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateQRFResolve")
        GoTo PROC_EXIT
    End Sub

#End Region


End Class
