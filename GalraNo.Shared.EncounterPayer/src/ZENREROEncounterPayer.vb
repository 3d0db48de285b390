' Wraps an encounter payer selection form in a COM-visible class. Callers set identifiers, flags
' and shared component objects through properties, then call Go or one of the LoadActiveInsurance
' overloads. Both entry points first run VerifyObjects, which reconciles the g-prefixed shared
' objects: it may drop caller-supplied ones based on the connection handle, then creates any that
' are missing. Go copies the stored state onto the form according to meMode, shows it, and copies
' the status back. In open mode it also copies the chosen payer ids and copay amounts into fields
' that properties expose. The g-prefixed variables are declared outside this class, so assignments
' to them are not scoped to one instance.
Imports GalraNo.Epm.Components
Imports GalraNo.[Shared].CMN
Imports GalraNo.[Shared].Insurance


''' <summary>
''' COM clients locate this class by the three identifiers below, so they must stay unchanged once
''' the component is registered.
''' </summary>
<ComClass(ZENREROEncounterPayer.ClassId, ZENREROEncounterPayer.InterfaceId, ZENREROEncounterPayer.EventsId)> _
Public Class ZENREROEncounterPayer

#Region "COM GUIDs"
    Public Const ClassId As String = "13463087-37EE-4ce4-B6F0-E1ADD98959D1"
    Public Const InterfaceId As String = "936A9F8C-ADE4-48ec-BC8F-91EEE81981EC"
    Public Const EventsId As String = "460C55C0-BC19-4cab-9702-6C3C4A7D3F22"
#End Region

    ''' <summary>
    ''' Go has a branch for the New, Open, Lab and Case values only. Any other value, including
    ''' Undefined, leaves the form unshown and msStatus unchanged.
    ''' </summary>
    Public Enum EncounterPayerMode
        ngEncounterPayerModeUndefined = 0
        ngEncounterPayerModeNew = 1
        ngEncounterPayerModeOpen = 2
        ngEncounterPayerModeLab = 3
        ngEncounterPayerModeCase = 4
        ' The patient info bar (009) sets this before loading a patient's active insurance; Go shows
        ' no form for it.
        InitNoEnc = 13901
    End Enum

#Region "Class Declares"
    ''' <summary>
    ''' Starts as 0 (Undefined) until the Mode property is set, so calling Go before setting Mode
    ''' displays nothing.
    ''' </summary>
    Private meMode As EncounterPayerMode

    'Created for tracking the database connection.
    Dim mbDBConnect As Boolean
    ''' <summary>
    ''' When True, VerifyObjects calls DBDisconnect on the existing gcODBC before dropping it. It is
    ''' also set when a fresh connection object is created while glHdbc and glHenv are both 0.
    ''' </summary>
    Dim mbDisconnect As Boolean
    Dim msEnterpriseID As String
    Dim msPracticeID As String

    ''' <summary>
    ''' Ownership flags for the shared objects. VerifyObjects sets one to True whenever it creates
    ''' the object itself, and reads them only in its reset block before deciding what to drop.
    ''' </summary>
    Private mbDestroyODBC As Boolean
    Private mbDestroyMisc As Boolean
    Private mbDestroyEventSettings As Boolean
    Private mbDestroyAppHelper As Boolean
    Private mbDestroyPlayBook As Boolean
    Private mbDestroyTransMisc As Boolean
    Private mbDestroyBizModel As Boolean
    Private mbDestroyInsurance As Boolean
    Private mbDestroyPersonLookup As Boolean

    ''' <summary>
    ''' Set True only after VerifyObjects has created gcSecurity and logged it in; reset to False at
    ''' the start of each non-enterprise reconcile.
    ''' </summary>
    Private mbDestroyObjectsVarSet As Boolean

    Private msPersonID As String
    Private msEncounterID As String
    Private msStatus As String
    Private mlUser As Integer
    Private mbAutoFlow As Boolean
    Private msButtonType As String
    ''' <summary>
    ''' Stays unallocated until Go runs in Lab mode and the form returns status 3011; GetSelectedIns
    ''' treats the unallocated state as no selection.
    ''' </summary>
    Private masSelectedIns As String(,)
    Private mbCalledFromCheckIn As Boolean
    Private mbCalledFromCheckOut As Boolean
    Private mbCalledFromCase As Boolean
    Private mbViewOnly As Boolean
    Private msInsWithTrans As String
    Private mbCalledFromAppt As Boolean
    Private mbCalledFromEncounterChanges As Boolean

    ''' <summary>
    ''' Go fills these payer ids only in Open mode. Values set through the properties are never
    ''' passed to the form.
    ''' </summary>
    Private msPrimPersonPayerId As String
    Private msPrimPayerId As String
    Private msSecPersonPayerId As String
    Private msSecPayerId As String
    Private msTerPersonPayerId As String
    Private msTerPayerId As String
    Private mbClosedCharge As Boolean
    Private mbPrimaryPayerModified As Boolean
    Private msPrimInsPersonPayerId As String
    Private msSecInsPersonPayerId As String
    Private msTerInsPersonPayerId As String

    ' # 317309
    Private msEncPriCopayAmt As String
    ''' <summary>
    ''' Filled from the form only in Open mode, alongside the payer ids; other modes leave the
    ''' previous values in place.
    ''' </summary>
    Private msEncSecCopayAmt As String
    Private msEncTerCopayAmt As String
    Private msRemoveInsurance As Boolean

#End Region


#Region "Public Properties"

    ''' <summary>
    ''' VerifyObjects compares geSource with the enterprise source application value. A match means
    ''' caller-supplied objects are used as given and the reset block is skipped.
    ''' </summary>
    Public WriteOnly Property SourceApp() As Epm.Components.Misc.SourceApplication
        Set(ByVal MsetProductID As Epm.Components.Misc.SourceApplication)
            geSource = MsetProductID
        End Set
    End Property

    ''' <summary>
    ''' Sets eight of the ownership flags at once. They only matter outside the enterprise source,
    ''' and VerifyObjects overwrites them whenever gcODBC is already set.
    ''' </summary>
    Public WriteOnly Property DestroyObjects() As Boolean
        Set(ByVal bDestroyIt As Boolean)
            mbDestroyODBC = bDestroyIt
            mbDestroyMisc = bDestroyIt
            mbDestroyEventSettings = bDestroyIt
            mbDestroyPlayBook = bDestroyIt
            mbDestroyTransMisc = bDestroyIt
            mbDestroyBizModel = bDestroyIt
            mbDestroyInsurance = bDestroyIt
            mbDestroyPersonLookup = bDestroyIt
        End Set
    End Property

    Public WriteOnly Property AutoFlow() As Boolean
        Set(ByVal bMsetAutoFlow As Boolean)
            mbAutoFlow = bMsetAutoFlow
        End Set
    End Property

    Public WriteOnly Property ViewOnly() As Boolean
        Set(ByVal bMsetViewOnly As Boolean)
            mbViewOnly = bMsetViewOnly
        End Set
    End Property

    Public WriteOnly Property ButtonType() As String
        Set(ByVal vNewValue As String)
            msButtonType = vNewValue
        End Set
    End Property

    Public WriteOnly Property MainApphWnd() As Integer
        Set(ByVal lNewValue As Integer)
        ' Stores the handle in shared state rather than in this instance.
        glMainApphWnd = lNewValue
        End Set
    End Property

    Public WriteOnly Property NGTransMisc() As Epm.Components.BusinessModel.MITAREXTransMisc
        Set(ByVal oNewValue As Epm.Components.BusinessModel.MITAREXTransMisc)
            ' Supplying this lets VerifyObjects skip taking gcTransMisc from gcBizModel.
            gcTransMisc = oNewValue
        End Set
    End Property

    Public WriteOnly Property NGBizModel() As Epm.Components.BusinessModel.MITAREXBizModel
        Set(ByVal oNewValue As Epm.Components.BusinessModel.MITAREXBizModel)
            ' When this is left unset, VerifyObjects creates a business model and wires it to the
            ' shared Misc, ODBC, Playbook and AppHelper objects.
            gcBizModel = oNewValue
        End Set
    End Property

    Public WriteOnly Property Mode() As EncounterPayerMode
        Set(ByVal MsetMode As EncounterPayerMode)
            meMode = MsetMode
        End Set
    End Property

    Public ReadOnly Property MiscSet() As String
        Get
            ' Reports whether gcMisc has been set; the Boolean result goes out through the String
            ' return type, so callers receive its text form.
            Return gcMisc IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property ODBCSet() As Boolean
        Get
            ' True once a database component is present, whether supplied by the caller or created
            ' by VerifyObjects.
            Return gcODBC IsNot Nothing
        End Get
    End Property

    Public WriteOnly Property EnterpriseID() As String
        Set(ByVal MsetEnterpriseID As String)
            ' Copied into gcMisc by VerifyObjects, and from there to the person lookup outside the
            ' enterprise source.
            msEnterpriseID = MsetEnterpriseID
        End Set
    End Property

    ''' <summary>
    ''' Passed to the form in every mode that Go handles.
    ''' </summary>
    Public Property EncounterID() As String
        Get
            ' If this is set, retrieve it
            EncounterID = msEncounterID
        End Get
        Set(ByVal MsetEncounterID As String)
            msEncounterID = MsetEncounterID
        End Set
    End Property
    Public Property CalledFromAppt() As Boolean
        Get
            ' If this is set, retrieve it
            CalledFromAppt = mbCalledFromAppt
        End Get
        Set(ByVal Value As Boolean)
            mbCalledFromAppt = Value
        End Set
    End Property

    Public WriteOnly Property PracticeID() As String
        Set(ByVal MsetPracticeID As String)
            ' Copied into gcMisc by VerifyObjects; the security login also uses it through gcMisc
            ' when gcSecurity has to be created.
            msPracticeID = MsetPracticeID
        End Set
    End Property

    Public Property PersonID() As String
        Get
            ' If this is set, retrieve it
            PersonID = msPersonID
        End Get
        Set(ByVal MsetPersonID As String)
            msPersonID = MsetPersonID
        End Set
    End Property

    ''' <summary>
    ''' Holds the last status Go read from the form. It is empty after construction and is not reset
    ''' by Clear.
    ''' </summary>
    Public ReadOnly Property Status() As String
        Get
            Status = msStatus
        End Get
    End Property

    Public WriteOnly Property MMPlaybook() As Epm.Components.Playbook.MITAREXPlayBook
        Set(ByVal cNewValue As Epm.Components.Playbook.MITAREXPlayBook)
            ' Any of these injected objects left Nothing is created by VerifyObjects on the next
            ' Go or load call.
            gcPlaybook = cNewValue
        End Set
    End Property

    Public WriteOnly Property MMMisc() As Epm.Components.Misc.MITAREXMisc
        Set(ByVal cNewValue As Epm.Components.Misc.MITAREXMisc)
            gcMisc = cNewValue
        End Set
    End Property

    Public WriteOnly Property MMODBC() As Epm.Components.Odbc.NGEPMCDB
        Set(ByVal cNewValue As Epm.Components.Odbc.NGEPMCDB)
            gcODBC = cNewValue
        End Set
    End Property

    Public WriteOnly Property InsuranceMaint() As GalraNo.[Shared].Insurance.ZENREROInsurance
        Set(ByVal oNewValue As GalraNo.[Shared].Insurance.ZENREROInsurance)
            ' Supplying an insurance object skips the construction and InitPass call in
            ' VerifyObjects.
            gcInsurance = oNewValue
        End Set
    End Property

    Public WriteOnly Property MMEventsSettings() As Epm.Components.EventSettings.MITAREXEventSettings
        Set(ByVal MsetEventsSettings As Epm.Components.EventSettings.MITAREXEventSettings)
            gcEventsSettings = MsetEventsSettings
        End Set
    End Property

    Public WriteOnly Property Henv() As Integer
        Set(ByVal MsetHenv As Integer)
            ' Read only when VerifyObjects has to create gcODBC: if both handles are 0, the new
            ' connection is marked for disconnection.
            glHenv = MsetHenv
        End Set
    End Property

    Public WriteOnly Property Hdbc() As Integer
        Set(ByVal MsetHdbc As Integer)
            glHdbc = MsetHdbc
        End Set
    End Property


    Public WriteOnly Property User() As Integer
        Set(ByVal MsetUser As Integer)
            ' Converted to text and copied into gcMisc.User by VerifyObjects outside the
            ' enterprise source.
            mlUser = MsetUser
        End Set
    End Property

    Public Property CalledFromCheckIn() As Boolean
        Get
            CalledFromCheckIn = mbCalledFromCheckIn
        End Get
        Set(ByVal MsetCalledFromCheckIn As Boolean)
            mbCalledFromCheckIn = MsetCalledFromCheckIn
        End Set
    End Property

    Public Property InsWithTrans() As String
        Get
            InsWithTrans = msInsWithTrans
        End Get
        Set(ByVal MsetInsWithTrans As String)
            msInsWithTrans = MsetInsWithTrans
        End Set
    End Property

    Public Property CalledFromCheckOut() As Boolean
        Get
            CalledFromCheckOut = mbCalledFromCheckOut
        End Get
        Set(ByVal MsetCalledFromCheckOut As Boolean)
            mbCalledFromCheckOut = MsetCalledFromCheckOut
        End Set
    End Property

    ''' <summary>
    ''' Forwarded to the form only in Case mode.
    ''' </summary>
    Public WriteOnly Property CalledFromCase() As Boolean
        Set(ByVal MsetCalledFromCase As Boolean)
            mbCalledFromCase = MsetCalledFromCase
        End Set
    End Property

    Public Property CalledFromEncounterChanges() As Boolean
        Get
            CalledFromEncounterChanges = mbCalledFromEncounterChanges
        End Get
        Set(ByVal MsetCalledFromEncounterChanges As Boolean)
            mbCalledFromEncounterChanges = MsetCalledFromEncounterChanges
        End Set
    End Property

    ''' <summary>
    ''' Payer id properties are read/write so that callers can read results after Go in Open mode.
    ''' </summary>
    Public Property PrimPersonPayerId() As String
        Get
            PrimPersonPayerId = msPrimPersonPayerId
        End Get
        Set(ByVal MsetPrimPersonPayerId As String)
            msPrimPersonPayerId = MsetPrimPersonPayerId
        End Set
    End Property

    Public Property PrimPayerId() As String
        Get
            PrimPayerId = msPrimPayerId
        End Get
        Set(ByVal MsetPrimPayerId As String)
            msPrimPayerId = MsetPrimPayerId
        End Set
    End Property

    Public Property SecPersonPayerId() As String
        Get
            SecPersonPayerId = msSecPersonPayerId
        End Get
        Set(ByVal MsetSecPersonPayerId As String)
            msSecPersonPayerId = MsetSecPersonPayerId
        End Set
    End Property

    Public Property SecPayerId() As String
        Get
            SecPayerId = msSecPayerId
        End Get
        Set(ByVal MsetSecPayerId As String)
            msSecPayerId = MsetSecPayerId
        End Set
    End Property

    Public Property TerPersonPayerId() As String
        Get
            TerPersonPayerId = msTerPersonPayerId
        End Get
        Set(ByVal MsetTerPersonPayerId As String)
            msTerPersonPayerId = MsetTerPersonPayerId
        End Set
    End Property

    Public Property TerPayerId() As String
        Get
            TerPayerId = msTerPayerId
        End Get
        Set(ByVal MsetTerPayerId As String)
            msTerPayerId = MsetTerPayerId
        End Set
    End Property

    Public Property ClosedCharge() As Boolean
        Get
            ClosedCharge = mbClosedCharge
        End Get
        Set(ByVal MsetClosedCharge As Boolean)
            mbClosedCharge = MsetClosedCharge
        End Set
    End Property

    Public Property PrimaryPayerModified() As Boolean
        Get
            PrimaryPayerModified = mbPrimaryPayerModified
        End Get
        Set(ByVal MsetPrimaryPayerModified As Boolean)
            mbPrimaryPayerModified = MsetPrimaryPayerModified
        End Set
    End Property

    Public Property PrimInsPersonPayerId() As String
        Get
            PrimInsPersonPayerId = msPrimInsPersonPayerId
        End Get
        Set(ByVal MsetPrimInsPersonPayerId As String)
            msPrimInsPersonPayerId = MsetPrimInsPersonPayerId
        End Set
    End Property

    Public Property SecInsPersonPayerId() As String
        Get
            SecInsPersonPayerId = msSecInsPersonPayerId
        End Get
        Set(ByVal MsetSecInsPersonPayerId As String)
            msSecInsPersonPayerId = MsetSecInsPersonPayerId
        End Set
    End Property

    Public Property TerInsPersonPayerId() As String
        Get
            TerInsPersonPayerId = msTerInsPersonPayerId
        End Get
        Set(ByVal MsetTerInsPersonPayerId As String)
            msTerInsPersonPayerId = MsetTerInsPersonPayerId
        End Set
    End Property

    ''' <summary>
    ''' Copay amounts are kept as text exactly as the form reports them.
    ''' </summary>
    Public Property EncPriCopayAmt() As String
        Get
            EncPriCopayAmt = msEncPriCopayAmt
        End Get
        Set(ByVal Value As String)
            msEncPriCopayAmt = Value
        End Set
    End Property
    Public Property EncSecCopayAmt() As String
        Get
            EncSecCopayAmt = msEncSecCopayAmt
        End Get
        Set(ByVal Value As String)
            msEncSecCopayAmt = Value
        End Set
    End Property
    Public Property EncTerCopayAmt() As String
        Get
            EncTerCopayAmt = msEncTerCopayAmt
        End Get
        Set(ByVal Value As String)
            msEncTerCopayAmt = Value
        End Set
    End Property
    ''' <summary>
    ''' Returned from the form in Open mode only.
    ''' </summary>
    Public Property RemoveInsurance() As Boolean
        Get
            RemoveInsurance = msRemoveInsurance
        End Get
        Set(ByVal Value As Boolean)
            msRemoveInsurance = Value
        End Set
    End Property


#End Region


#Region "New and Destroy Object"

    ''' <summary>
    ''' Injects the five main components in one call. MyClass.New runs first and clears every shared
    ''' object, so the assignments must come after it or they would be wiped.
    ''' </summary>
    Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, _
                   ByVal oODBC As Epm.Components.Odbc.NGEPMCDB, _
                   ByVal oEventSettings As Epm.Components.EventSettings.MITAREXEventSettings, _
                   ByVal oPlaybook As Epm.Components.Playbook.MITAREXPlayBook, _
                   ByVal oSecurity As Epm.Components.Security.MITAREXSecurity)

        MyClass.New() ' calls the other New so that declarations in other New are still initialized
        gcMisc = oMisc
        gcODBC = oODBC
        gcEventsSettings = oEventSettings
        gcPlaybook = oPlaybook
        gcSecurity = oSecurity

    End Sub

    ''' <summary>
    ''' Resets the string fields to empty and clears every shared object, disconnecting gcODBC
    ''' first. Because those objects live outside this class, constructing any instance clears them
    ''' for all code that uses them.
    ''' </summary>
    Public Sub New()

        msEnterpriseID = String.Empty
        msPracticeID = String.Empty
        msPersonID = String.Empty
        msEncounterID = String.Empty
        msStatus = String.Empty
        msButtonType = String.Empty

        ' The connection is closed before its reference is dropped, so it is not left open with
        ' nothing pointing at it.
        If gcODBC IsNot Nothing Then
            gcODBC.DBDisconnect()
        End If
        gcODBC = Nothing
        gcMisc = Nothing
        gcEventsSettings = Nothing
        gcPlaybook = Nothing
        gcAppHelper = Nothing
        gcPersonLookup = Nothing
        gcBizModel = Nothing
        gcTransMisc = Nothing
        gcInsurance = Nothing
        gcSecurity = Nothing

        mbDBConnect = False
        mbDisconnect = False

        mbDestroyODBC = False
        mbDestroyMisc = False
        mbDestroyEventSettings = False
        mbDestroyAppHelper = False
        mbDestroyPlayBook = False
        mbDestroyTransMisc = False
        mbDestroyBizModel = False
        mbDestroyInsurance = False
        mbDestroyPersonLookup = False

        mbDestroyObjectsVarSet = False

    End Sub

#End Region


#Region "Public methods"

    ''' <summary>
    ''' Resets the caller-set identifiers and flags to Nothing, which gives empty, 0 or False.
    ''' meMode, msStatus, the payer results and the shared objects are left as they are. Unlike New,
    ''' this sets the strings to Nothing rather than String.Empty.
    ''' </summary>
    Public Sub Clear()
        msEnterpriseID = Nothing
        msPracticeID = Nothing
        msPersonID = Nothing
        msEncounterID = Nothing
        mbAutoFlow = Nothing
        msButtonType = Nothing
        mlUser = Nothing
        mbCalledFromCheckIn = Nothing
        mbCalledFromCheckOut = Nothing
        mbViewOnly = Nothing
        msInsWithTrans = Nothing
    End Sub

    ''' <summary>
    ''' Treats any non-Nothing vCurrentEncounterID as a call from an encounter. For example, passing
    ''' an encounter id string makes bCalledFromEncounter True, and passing Nothing makes it False.
    ''' Always asks for the reduced column set. ByRef arguments let the callee change the caller's
    ''' variables.
    ''' </summary>
    Public Sub LoadActiveInsurance(ByRef sPersonID As String, ByRef lstListing As Object, ByRef asDataArray As String(,), ByRef vCurrentEncounterID As Object, ByRef bJustData As Boolean, ByRef sActiveDate As String)
        ' VerifyObjects returns False on every early exit, so nothing is loaded when a connection
        ' or the security login cannot be established.
        If VerifyObjects() = False Then Exit Sub

        Dim bCalledFromEncounter As Boolean
        If IsNothing(vCurrentEncounterID) Then
            bCalledFromEncounter = False
        Else
            bCalledFromEncounter = True
        End If

        LoadActiveInsForEncounter(sPersonID, lstListing, asDataArray, vCurrentEncounterID, bJustData, sActiveDate, bCalledFromEncounter, False)
    End Sub

    ''' <summary>
    ''' Same as the previous overload, except that the caller chooses whether all columns are
    ''' loaded.
    ''' </summary>
    Public Sub LoadActiveInsurance(ByRef sPersonID As String, ByRef lstListing As Object, ByRef asDataArray As String(,), ByRef vCurrentEncounterID As Object, ByRef bJustData As Boolean, ByRef sActiveDate As String, ByRef bAllColumns As Boolean)
        If VerifyObjects() = False Then Exit Sub

        Dim bCalledFromEncounter As Boolean
        If IsNothing(vCurrentEncounterID) Then
            bCalledFromEncounter = False
        Else
            bCalledFromEncounter = True
        End If

        LoadActiveInsForEncounter(sPersonID, lstListing, asDataArray, vCurrentEncounterID, bJustData, sActiveDate, bCalledFromEncounter, bAllColumns)
    End Sub

    ''' <summary>
    ''' Variant without an active date. It goes to LoadActiveIns rather than the encounter-aware
    ''' loader, and it does not work out the called-from-encounter flag.
    ''' </summary>
    Public Sub LoadActiveInsurance(ByRef sPersonID As String, ByRef lstListing As Object, ByRef asDataArray As String(,), Optional ByRef vCurrentEncounterID As Object = Nothing, Optional ByRef bJustData As Boolean = False, Optional ByVal bAllColumns As Boolean = False)
        If VerifyObjects() = False Then Exit Sub
        LoadActiveIns(sPersonID, lstListing, asDataArray, vCurrentEncounterID, bJustData, bAllColumns)
    End Sub

    ''' <summary>
    ''' Returns True only when execution reaches the end. The function first decides whether to
    ''' discard existing shared objects, then creates the missing ones in dependency order: Misc,
    ''' ODBC, Security, Playbook, EventSettings, AppHelper, BizModel, TransMisc, Insurance and
    ''' PersonLookup. Later objects are built from earlier ones, so this order must be kept.
    ''' </summary>
    Private Function VerifyObjects() As Boolean
        ' **DESCRIPTION: All values will be set through properties or passed.
        ' Returns True if successful. Will display messages

        On Error GoTo PROC_ERR

        Dim bCalledFromEncounter As Boolean
        Dim bUseProvided As Boolean

        ' Under the enterprise source, every supplied object is used as given and gcMisc is never
        ' created here. In that case gcMisc must already be set, because the security login and
        ' the error handler both use it.
        bUseProvided = (geSource = Epm.Components.Misc.SourceApplication.GalraNoEnterprise)
        If Not bUseProvided Then
            If gcODBC IsNot Nothing Then
                ' A zero Hdbc is taken to mean the existing connection is unusable. Everything is
                ' then marked for disconnection and disposal so it can be rebuilt below. A nonzero
                ' handle keeps all objects.
                If gcODBC.Hdbc = 0 Then
                    mbDisconnect = True
                    mbDestroyMisc = True
                    mbDestroyODBC = True
                    mbDestroyPlayBook = True
                    mbDestroyAppHelper = True
                    mbDestroyEventSettings = True
                    mbDestroyBizModel = True
                    mbDestroyTransMisc = True
                    mbDestroyInsurance = True
                    mbDestroyPersonLookup = True
                Else
                    mbDisconnect = False
                    mbDestroyMisc = False
                    mbDestroyODBC = False
                    mbDestroyPlayBook = False
                    mbDestroyAppHelper = False
                    mbDestroyEventSettings = False
                    mbDestroyBizModel = False
                    mbDestroyTransMisc = False
                    mbDestroyInsurance = False
                    mbDestroyPersonLookup = False
                End If
            End If

            ' When gcODBC is already Nothing, the flags keep their earlier values, for example
            ' those set through DestroyObjects, and still decide what is dropped below.
            If mbDisconnect Then
                If gcODBC IsNot Nothing Then
                    gcODBC.DBDisconnect()
                End If
            End If

            If mbDestroyODBC Then
                gcODBC = Nothing
            End If

            If mbDestroyMisc Then
                gcMisc = Nothing
            End If

            If mbDestroyEventSettings Then
                gcEventsSettings = Nothing
            End If

            If mbDestroyPlayBook Then
                gcPlaybook = Nothing
            End If

            If mbDestroyAppHelper Then
                gcAppHelper = Nothing
            End If

            If mbDestroyTransMisc Then
                gcTransMisc = Nothing
            End If

            If mbDestroyInsurance Then
                gcInsurance = Nothing
            End If

            ' The person lookup is told to release its own objects before the reference is
            ' dropped.
            If mbDestroyPersonLookup = True And gcPersonLookup IsNot Nothing Then
                gcPersonLookup.DestroyObjects = True
                gcPersonLookup = Nothing
            End If


            If mbDestroyBizModel Then
                gcBizModel = Nothing
            End If

            mbDestroyObjectsVarSet = False
        End If

        'MISC
        If Not bUseProvided Then
            ' Outside the enterprise source, gcMisc is always refreshed with the current practice,
            ' enterprise and user, even when the caller supplied it.
            If gcMisc Is Nothing Then
                gcMisc = New Epm.Components.Misc.MITAREXMisc
                mbDestroyMisc = True
            End If
            gcMisc.PracticeID = msPracticeID
            gcMisc.EnterpriseID = msEnterpriseID
            gcMisc.User = CStr(mlUser)
            gcMisc.MessageBoxTitle = "GalraNo"
        End If

        'ODBC
        If gcODBC Is Nothing Then
            mbDestroyODBC = True
            gbSkipMasters = False
            gcODBC = New Epm.Components.Odbc.NGEPMCDB
            ' A new connection object with no environment or connection handles is treated as one
            ' this instance opened, so it is marked for disconnection.
            If glHdbc = 0 And glHenv = 0 Then
                mbDisconnect = True
            End If

            mbDBConnect = InitODBC()
            ' On failure, the function reports the problem and exits while its result is still
            ' False; callers then stop without showing anything.
            If mbDBConnect = False Then
                gcMisc.ShowMessageBox("Internal coding error." & vbCrLf & "A valid database connection could not be made.", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
        End If

        If gcSecurity Is Nothing Then
            gcSecurity = New Epm.Components.Security.MITAREXSecurity
            gcSecurity.ProductID = geSource
            gcSecurity.DBUser = gsDBUser
            gcSecurity.DBPwd = gsDBPassword
            gcSecurity.DSN = gsDSN
            ' The bypass login uses the user and practice held in gcMisc. On failure, gcSecurity
            ' is cleared so that the next call tries again.
            If (gcSecurity.LoginByPass(gcMisc.User, gcMisc.PracticeID) = False) Then
                gcMisc.ShowMessageBox("Internal coding error." & vbCrLf & "Unable to access security module.", MsgBoxStyle.Exclamation, "")
                gcSecurity = Nothing
                Exit Function
            End If
            mbDestroyObjectsVarSet = True
        End If

        'PLAYBOOK
        If gcPlaybook Is Nothing Then
            gcPlaybook = New Epm.Components.Playbook.MITAREXPlayBook
            mbDestroyPlayBook = True
        End If

        'EVENTSETTINGS
        If gcEventsSettings Is Nothing Then
            ' Must come after gcMisc and gcODBC exist, because it is built from both and reads the
            ' default area code preference through the connection.
            gcEventsSettings = New Epm.Components.EventSettings.MITAREXEventSettings(gcMisc, gcODBC)
            gcEventsSettings.DefaultAreaCode = gcODBC.GetPracticePref(Epm.Components.App.PreferenceKeyID.mmDefAreaCode)
            mbDestroyEventSettings = True
        End If

        'APPHELPER
        If gcAppHelper Is Nothing Then
            gcAppHelper = New Epm.Components.AppHelper.MITAREXAppHelper
            mbDestroyAppHelper = True
        End If
        ' Rewired to the current Misc and ODBC every time, even when the AppHelper was supplied by
        ' the caller.
        gcAppHelper.MMMisc = gcMisc
        gcAppHelper.MMODBC = gcODBC

        'BIZMODEL
        If gcBizModel Is Nothing Then
            gcBizModel = New Epm.Components.BusinessModel.MITAREXBizModel
            gcBizModel.DestroyObjects = True
            mbDestroyBizModel = True
        End If
        If Not bUseProvided Then
            gcBizModel.NGEPMMisc = gcMisc
            gcBizModel.NGEPMODBC = gcODBC
            gcBizModel.MMPlaybook = gcPlaybook
            gcBizModel.NGAppHelper = gcAppHelper
        Else
            ' we are being called from within this app
        End If

        'TRANSMISC
        If gcTransMisc Is Nothing Then
            ' Taken from the business model rather than constructed here, so gcBizModel has to be
            ' ready first.
            gcTransMisc = gcBizModel.NGTransMisc
            mbDestroyTransMisc = True
        End If

        If gcInsurance Is Nothing Then
            ' Built from the shared components reconciled above. Its DestroyObjects is set so that
            ' it releases what it creates itself.
            gcInsurance = New GalraNo.[Shared].Insurance.ZENREROInsurance(gcMisc, gcODBC, gcEventsSettings, gcPlaybook, Nothing, Nothing, Nothing)
            InitPass(gcInsurance)
            gcInsurance.DestroyObjects = True
            mbDestroyInsurance = True
        End If
        If gcPersonLookup Is Nothing Then
            gcPersonLookup = New GalraNo.[Shared].PersonLookup.ZENREROPersonLookup
            InitPass(gcPersonLookup)
            gcPersonLookup.DestroyObjects = True
            mbDestroyPersonLookup = True
        End If
        If Not bUseProvided Then
            ' Keeps the person lookup's enterprise, practice and user in step with gcMisc on each
            ' call.
            gcPersonLookup.EnterpriseID = gcMisc.EnterpriseID
            gcPersonLookup.PracticeID = gcMisc.PracticeID
            gcPersonLookup.User = gcMisc.User
        Else
            ' we are being called from within this app
        End If

        VerifyObjects = True
        Exit Function
' Any runtime error is reported through gcMisc and the function returns False. This handler also
' depends on gcMisc being set.
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "VerifyObjects")
        Exit Function
    End Function

    ''' <summary>
    ''' Copies the Lab-mode selection into asArray and returns the upper bound of its second
    ''' dimension, or 0 when nothing was selected. Both loops start at 1, so row 0 and column 0 are
    ''' not copied. For example, with masSelectedIns dimensioned (3,5), asArray is redimensioned to
    ''' (3,5), rows 1-3 and columns 1-5 are copied, and 5 is returned.
    ''' </summary>
    Public Function GetSelectedIns(ByRef asArray As String(,)) As Short
        ' *  DESCRIPTION: The purpose of this sub is to retrieve selected Insurance

        On Error Resume Next

        Dim iSelectedCol As Short
        Dim iIndex As Short
        Dim iNumRows As Short
        Dim iNumCols As Short

        GetSelectedIns = 0
        iNumCols = UBound(masSelectedIns, 2)
        ' UBound on a never-allocated array raises error 9 (subscript out of range), which is how
        ' an empty selection is detected here.
        If Err.Number = 9 Then Exit Function 'Just return nothing

        On Error GoTo PROC_ERR

        iNumRows = UBound(masSelectedIns, 1)

        ReDim asArray(iNumRows, iNumCols)
        For iSelectedCol = 1 To iNumCols Step 1
            For iIndex = 1 To iNumRows Step 1
                asArray(iIndex, iSelectedCol) = masSelectedIns(iIndex, iSelectedCol)
            Next iIndex
        Next iSelectedCol

' Reached after a copy error as well, so the column count is returned even when the copy was not
' finished.
PROC_EXIT:
        GetSelectedIns = iNumCols
        Exit Function
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetSelectedIns")
        GoTo PROC_EXIT
    End Function

    ''' <summary>
    ''' Runs VerifyObjects, creates a form, configures it for meMode, shows it, reads results back,
    ''' then disposes it. Mode values without a branch still create and dispose the form without
    ''' showing it.
    ''' </summary>
    Public Sub Go()
        ' **DESCRIPTION: This will call the selection screen for
        ' the modes applicable.
        ' All values will be set through properties or passed.

        If VerifyObjects() = False Then Exit Sub

        Dim frmGo As New frmEncounterPayer

        Select Case meMode
            Case EncounterPayerMode.ngEncounterPayerModeNew
                With frmGo
                    .Mode = .mmModeNew
                    .PersonID = msPersonID
                    .EncounterID = msEncounterID
                    .AutoFlow = mbAutoFlow
                    .ButtonType = msButtonType
                    .CalledFromCheckIn = mbCalledFromCheckIn
                    .CalledFromCheckOut = mbCalledFromCheckOut
                    .CalledFromEncounterChanges = mbCalledFromEncounterChanges
                    .ViewOnly = mbViewOnly
                    .ClosedCharge = mbClosedCharge

                    .Go()

                    msStatus = .Status
                End With

            ' Only this branch copies the payer ids, modified flag, copay amounts and removal flag
            ' back into fields. Callers read them afterwards through the matching properties.
            Case EncounterPayerMode.ngEncounterPayerModeOpen
                With frmGo
                    .Mode = .mmModeOpen
                    .PersonID = msPersonID
                    .EncounterID = msEncounterID
                    .AutoFlow = mbAutoFlow
                    .ButtonType = msButtonType
                    .CalledFromCheckIn = mbCalledFromCheckIn
                    .CalledFromCheckOut = mbCalledFromCheckOut
                    .CalledFromEncounterChanges = mbCalledFromEncounterChanges
                    .ViewOnly = mbViewOnly
                    .ClosedCharge = mbClosedCharge

                    .Go()

                    msStatus = .Status
                    msPrimPayerId = .PrimPayerId
                    msPrimPersonPayerId = .PrimPersonPayerId
                    msSecPayerId = .SecPayerId
                    msSecPersonPayerId = .SecPersonPayerId
                    msTerPayerId = .TerPayerId
                    msTerPersonPayerId = .TerPersonPayerId
                    mbPrimaryPayerModified = .PrimaryPayerModified
                    msPrimInsPersonPayerId = .PrimInsPersonPayerId
                    msSecInsPersonPayerId = .SecInsPersonPayerId
                    msTerInsPersonPayerId = .TerInsPersonPayerId

                    msEncPriCopayAmt = .EncPriCopayAmt
                    msEncSecCopayAmt = .EncSecCopayAmt
                    msEncTerCopayAmt = .EncTerCopayAmt
                    '  # 324609
                    msRemoveInsurance = .RemoveInsurance
                End With

            ' Lab mode passes only the person, encounter, closed-charge and view-only values. The
            ' selection is kept only when the form returns status 3011.
            Case EncounterPayerMode.ngEncounterPayerModeLab
                With frmGo
                    .Mode = .mmModeLab
                    .PersonID = msPersonID
                    .EncounterID = msEncounterID
                    .ClosedCharge = mbClosedCharge
                    .ViewOnly = mbViewOnly

                    .Go()

                    msStatus = .Status
                    If msStatus = CStr(3011) Then
                        .GetSelectedIns(masSelectedIns)
                    End If
                End With

            ' Case mode reuses the form's open mode with CaseMode set, retitles the form and hides
            ' its load-last button. Only the status is copied back.
            Case EncounterPayerMode.ngEncounterPayerModeCase
                With frmGo
                    .InsWithTrans = msInsWithTrans
                    .Mode = .mmModeOpen
                    .CaseMode = True
                    .PersonID = msPersonID
                    .EncounterID = msEncounterID
                    .AutoFlow = mbAutoFlow
                    .ButtonType = msButtonType
                    .CalledFromCheckIn = mbCalledFromCheckIn
                    .CalledFromCheckOut = mbCalledFromCheckOut 'LMP-10464
                    .CalledFromCase = mbCalledFromCase
                    .ViewOnly = mbViewOnly
                    .ClosedCharge = mbClosedCharge
                    .Text = "Case Insurance Selection"
                    .cmdLoadLast.Visible = False
                    'Added call from appt CHG0042575
                    .CalledFromAppt = mbCalledFromAppt

                    .Go()

                    msStatus = .Status
                End With
        End Select
        ' Runs after every branch, including the modes that show nothing.
        frmGo.Dispose()

    End Sub
#End Region


End Class
