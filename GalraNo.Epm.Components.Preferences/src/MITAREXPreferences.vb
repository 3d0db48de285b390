' Opens one of five preference forms on behalf of COM or .NET callers. Collaborators (misc, ODBC,
' playbook, event settings, license, security, transaction misc) are handed in through the
' seven-argument constructor, InitCom, or the write-only properties. They are stored in g-prefixed
' variables rather than in the fields declared below, so whatever was assigned last is what Go and
' the forms see. A caller sets Mode, plus DefaultUserPrefMode, KeyID and ApptMode where they
' apply, and then calls Go. Go registers with the playbook, runs and disposes the chosen form,
' then unregisters. CopyUserPreferences only forwards to a SQL-building routine.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Shared.Licensing.License

<ComClass(MITAREXPreferences.ClassId, MITAREXPreferences.InterfaceId, MITAREXPreferences.EventsId)> _
Public Class MITAREXPreferences

    ''' <summary>
    ''' Only the PrinterDirty property reads or writes this flag; Go never touches it.
    ''' </summary>
    Dim mbPrinterDirty As Boolean
    ''' <summary>
    ''' Go switches on this value. If it matches none of the five cases, Go shows the contact
    ''' message instead of opening a form.
    ''' </summary>
    Dim meMode As PreferenceMode
    Dim mbDefaultUserPrefMode As Boolean
    ''' <summary>
    ''' Passed only to the user, appointment and user-location forms; the practice and enterprise
    ''' forms never receive it.
    ''' </summary>
    Dim msKeyID As String
    ''' <summary>
    ''' Used only by the appointment form, where it is narrowed with CByte.
    ''' </summary>
    Dim meApptMode As AppointmentMode

    ''' <summary>
    ''' Reads and writes the g-prefixed product ID directly, so setting it on one instance changes
    ''' what every other reader of that variable sees.
    ''' </summary>
    Public Property ProductID() As Short
        Get
            ProductID = giProductID
        End Get
        Set(ByVal Value As Short)
            giProductID = Value
        End Set
    End Property

    Public WriteOnly Property Mode() As PreferenceMode
        Set(ByVal Value As PreferenceMode)
            meMode = Value
        End Set
    End Property

    Public WriteOnly Property ApptMode() As AppointmentMode
        Set(ByVal Value As AppointmentMode)
            meApptMode = Value
        End Set
    End Property

    Public WriteOnly Property DefaultUserPrefMode() As Boolean
        Set(ByVal value As Boolean)
            mbDefaultUserPrefMode = value
        End Set
    End Property

    Public WriteOnly Property KeyID() As String
        Set(ByVal value As String)
            msKeyID = value
        End Set
    End Property

    Public Property FromDialog() As Boolean
        Get
            FromDialog = gbFromDialog
        End Get
        Set(ByVal Value As Boolean)
            gbFromDialog = Value
        End Set
    End Property

    Public Property TempResources() As String
        Get
            TempResources = gsTempResources
        End Get
        Set(ByVal Value As String)
            gsTempResources = Value
        End Set
    End Property
    ''' <summary>
    ''' CStr turns the Boolean into the text "True" or "False", not a number.
    ''' </summary>
    Public ReadOnly Property RefreshFormScheduler() As String
        Get
            RefreshFormScheduler = CStr(gbRefreshFormScheduler)
        End Get
    End Property

    Public Property PrinterDirty() As Boolean
        Get
            PrinterDirty = mbPrinterDirty
        End Get
        Set(ByVal Value As Boolean)
            mbPrinterDirty = Value
        End Set
    End Property


    Public WriteOnly Property NGTransMisc() As MITAREXTransMisc
        Set(ByVal value As MITAREXTransMisc)
            gcTransMisc = value
        End Set
    End Property


    Public WriteOnly Property NGSecurity() As MITAREXSecurity
        Set(ByVal value As MITAREXSecurity)
            gcSecurity = value
        End Set
    End Property


    ''' <summary>
    ''' Hidden from COM, so a COM client cannot supply the CCOW object. Neither InitCom nor the
    ''' seven-argument constructor sets it either, so only .NET code assigning this property does.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public WriteOnly Property MMCCOWMisc() As CcowMisc.NGEPMCCCOWMisc
        Set(ByVal value As CcowMisc.NGEPMCCCOWMisc)
            gcCCOWMisc = value
        End Set
    End Property


    Public WriteOnly Property MMMisc() As MITAREXMisc
        Set(ByVal value As MITAREXMisc)
            gcMisc = value
        End Set
    End Property
    Public WriteOnly Property MMEventsSettings() As Epm.Components.EventSettings.MITAREXEventSettings
        Set(ByVal value As Epm.Components.EventSettings.MITAREXEventSettings)
            gcEventSettings = value
        End Set
    End Property

    Public WriteOnly Property MMODBC() As NGEPMCDB
        Set(ByVal value As NGEPMCDB)
            gcOdbc = value
        End Set
    End Property

    Public WriteOnly Property MMPlayBook() As MITAREXPlayBook
        Set(ByVal value As MITAREXPlayBook)
            gcPlayBook = value
        End Set
    End Property
    Public WriteOnly Property NGLicense() As ZENREROLicense
        Set(ByVal value As ZENREROLicense)
            gcLicense = value
        End Set
    End Property


    'shared object created if called from COM world
    'so less chance of accessing uninstantiated objects
    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, _
                  ByVal oEventSettings As MITAREXEventSettings, ByVal oLicense As ZENREROLicense, _
                  ByVal oSecurity As MITAREXSecurity, ByVal oTransMisc As MITAREXTransMisc)
        gcMisc = oMisc
        gcOdbc = oODBC
        gcPlayBook = oPlaybook
        gcEventSettings = oEventSettings
        gcLicense = oLicense
        gcSecurity = oSecurity
        gcTransMisc = oTransMisc
    End Sub
    ''' <summary>
    ''' Runs the parameterless constructor first, then makes the same seven assignments as InitCom.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, _
                  ByVal oEventSettings As MITAREXEventSettings, ByVal oLicense As ZENREROLicense, _
                  ByVal oSecurity As MITAREXSecurity, ByVal oTransMisc As MITAREXTransMisc)
        Me.New()
        gcMisc = oMisc
        gcOdbc = oODBC
        gcPlayBook = oPlaybook
        gcEventSettings = oEventSettings
        gcLicense = oLicense
        gcSecurity = oSecurity
        gcTransMisc = oTransMisc
    End Sub
    ''' <summary>
    ''' Empty, and nothing in this class calls it.
    ''' </summary>
    Sub preLoad()

    End Sub
    ''' <summary>
    ''' A public parameterless constructor is what a COM client uses to create the class. After
    ''' creating it that way, the client must call InitCom or set the properties before Go.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Each form is created, given its inputs before its own Go runs, and disposed in a Finally.
    ''' The disposal happens whether the form's Go returns normally or throws.
    ''' </summary>
    Public Sub Go()
        Dim oPreferences As frmPracticePrefs
        Dim oUserPrefs As frmUserPrefs
        Dim oEnterprise As frmEnterprisePrefs
        Dim oFrm As frmApptPref
        Dim oUserLocationFrm As frmUserLocationPrefs

        ' This registration is paired with MMUnRegMe after the Select. MMUnRegMe runs in a Finally,
        ' so it is still reached when a form's Go throws.
        gcPlayBook.MMRegObject(Me)
        ' This outer Try also covers the Case Else message box and any exception raised while
        ' setting form properties.
        Try
        Select Case meMode
            Case PreferenceMode.PRACTICE_PREFERENCES
                oPreferences = New frmPracticePrefs
                Try
                    oPreferences.Go()
                Finally
                    If oPreferences IsNot Nothing Then
                        oPreferences.Dispose()
                    End If
                End Try
            Case PreferenceMode.USER_PREFERENCES
                oUserPrefs = New frmUserPrefs
                Try
                    ' The user, appointment and user-location forms receive the same
                    ' DefaultUserPrefMode and KeyID pair. A change to how one of these forms is
                    ' keyed likely needs the same change in the others.
                    oUserPrefs.DefaultUserPrefMode = mbDefaultUserPrefMode
                    oUserPrefs.KeyID = msKeyID
                    oUserPrefs.Go()
                Finally
                    If oUserPrefs IsNot Nothing Then
                        oUserPrefs.Dispose()
                    End If
                End Try

            Case PreferenceMode.ENTERPRISE_PREFERENCES
                oEnterprise = New frmEnterprisePrefs
                Try
                    oEnterprise.Go()
                Finally
                    If oEnterprise IsNot Nothing Then
                        oEnterprise.Dispose()
                    End If
                End Try

            Case PreferenceMode.APPOINTMENT_PREFERENCES
                oFrm = New frmApptPref
                Try
                    oFrm.DefaultUserPrefMode = mbDefaultUserPrefMode
                    oFrm.KeyID = msKeyID
                    ' CByte throws OverflowException for an appointment mode outside 0 to 255; for
                    ' example, 256 fails here. The exception is raised inside the inner Try, so
                    ' the form is still disposed and the playbook registration is still released.
                    oFrm.Mode = CByte(meApptMode)
                    oFrm.Go()
                Finally
                    If oFrm IsNot Nothing Then
                        oFrm.Dispose()
                    End If
                End Try

            Case PreferenceMode.USERLOCATION_PREFERENCES
                oUserLocationFrm = New frmUserLocationPrefs
                Try
                    oUserLocationFrm.DefaultUserPrefMode = mbDefaultUserPrefMode
                    oUserLocationFrm.KeyID = msKeyID
                    oUserLocationFrm.Go()
                Finally
                    If oUserLocationFrm IsNot Nothing Then
                        oUserLocationFrm.Dispose()
                    End If
                End Try
            Case Else
                ' Reached for any unmatched meMode, including a Mode that was never set, if its
                ' default value is not one of the five cases.
                gcMisc.ShowMessageBox("Preferences not properly called." & vbNewLine & gcMisc.ErrorContactMsg, Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "")
        End Select

        Finally
            gcPlayBook.MMUnRegMe()
        End Try

    End Sub

    ''' <summary>
    ''' Has an empty body, so any message routed here is accepted and ignored.
    ''' </summary>
    Public Sub MMProcessMessage(ByVal MsgID As QBCalls, ByVal objCaller As Object, ByVal ParamArray avparms() As Object)

    End Sub

    ''' <summary>
    ''' All parameters are ByRef and are handed straight to CopyUserPrefsSQL. Anything that routine
    ''' assigns to them, such as the asSQL array, comes back to the caller. The optional new key ID
    ''' is passed through unchanged.
    ''' </summary>
    Public Sub CopyUserPreferences(ByRef sUserId As String, ByRef sUserPrefID As String, ByRef sPracticeID As String, ByRef iCurrentUser As Short, ByRef asSQL() As String, ByRef sMode As String, Optional ByRef sNewKeyID As String = "")
        CopyUserPrefsSQL(sUserId, sUserPrefID, sPracticeID, iCurrentUser, asSQL, sMode, sNewKeyID)
    End Sub


    ' The two SSN preferences the practice preferences' SSN exclusion check reads: SSN required on
    ' the appointment search (the inspections spread) and on the patient chart (the COTS spread).
    Public Const PREFERENCE_SSN_ENTRY_REQUIRED As App.PreferenceKeyID = App.PreferenceKeyID.mmASRequireSSN
    ''' <summary>
    ''' Public constants on a ComClass are visible to callers, so code elsewhere can refer to these
    ''' keys by name.
    ''' </summary>
    Public Const PREFERENCE_PREC_PROTECTED_SSN As App.PreferenceKeyID = App.PreferenceKeyID.mmChartRequireSSN

    ''' <summary>
    ''' These GUIDs identify the class, its interface and its events to COM. Changing any of them
    ''' stops clients registered against the old values from finding the class.
    ''' </summary>
    Public Const ClassId As String = "450A1A93-AF08-405D-BCD8-15C13B00C407"
    Public Const InterfaceId As String = "C9538E14-E314-4B46-960B-F0E5393D8534"
    Public Const EventsId As String = "520BC974-BB0A-42B7-A24B-575FEBD62551"

End Class
