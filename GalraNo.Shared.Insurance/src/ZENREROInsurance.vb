' Collects a caller's settings through mostly write-only properties, makes sure a set of shared
' component objects exists, then opens one insurance form chosen by the mode and copies that
' form's results back into fields. The component objects come from the constructor or InitCom, or
' are built on demand by VerifyObjects. Some settings are stored in process-wide module fields
' (modInsurance.geSource, glMainApphWnd, modODBCLayer.glHenv and glHdbc) rather than in the
' instance, so every instance sees them. The expected order is: construct, set properties, call
' Go, then read PayerName, Status, PersonPayerID and the copay properties. Clear resets the
' identifiers but keeps the component objects for the next Go.
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' The three GUID constants come from the other partial part of this class and fix the class,
''' interface and events identities that COM callers bind to.
''' </summary>
<Microsoft.VisualBasic.ComClass(ZENREROInsurance.ClassId, ZENREROInsurance.InterfaceId, ZENREROInsurance.EventsId)> _
Public Class ZENREROInsurance

#Region "Public Enumerations"

    ' NOTE DO NOT CHANGE OR REMOVE ANYTHING PERTAINING TO ERROR CODES. THE
    ' APPLICATION LEVEL USES THIS ERROR CODE LIST TO HANDLE ERRORS THROUGHOUT
    ' THE APPLICATION. IF NECESSARY, ADD ERROR CODES BELOW THIS COMMENT.

    ' Error Codes for Insurance
    Public Enum InsuranceErrorCodes
        ''' <summary>
        ''' The values are implicit and run 0, 1, 2 in declaration order. ProcessInsuranceError maps
        ''' a return code of -1 to NoErrors, 0 to SyntaxError and any other code to Undefined.
        ''' </summary>
        ngECInsuranceUndefined
        ngECInsuranceNoErrors
        ngECInsuranceSyntaxError
    End Enum

    ' Add your error code enumerations here

    ' NOTE BEGIN EDITING CODE FROM THIS COMMENT TO THE END OF THE FILE
    ' NOTE MANAGE ALL ERRORS THROUGH THE PROCESSINSURANCEERROR FUNCTION,
    ' NOTE LOCATED IN MODINSURANCE.BAS. ALL ERROR CODES ARE PROCESSED
    ' NOTE THROUGH THIS FUNCTION AND ARE CUSTOMIZED AND HANDLED THERE.

    ' Maintenance modes
    Public Enum InsuranceMaintenanceMode
        ''' <summary>
        ''' Undefined is 0, the default of meMode. Go has no branch for it, so if Mode is never set,
        ''' Go only runs VerifyObjects and opens no form.
        ''' </summary>
        ngInsuranceUndefined
        ngInsuranceNew
        ngInsuranceModify
        ngInsurancePayerLookup
        ngInsuranceInsList
    End Enum

    ' Status modes
    Public Enum InsuranceMaintenanceStatus
        ngInsuranceStatusUndefined
        ngInsuranceStatusAdded
        ngInsuranceStatusCancelled
    End Enum

    ' Person or Employer mode
    Public Enum InsurancePersonEmployer
        ''' <summary>
        ''' Go tests only for the Employer value. Undefined and Person both key frmInsList on the
        ''' person ID.
        ''' </summary>
        ngInsurancePersonEmployerModeUndefined
        ngInsurancePersonEmployerModePerson
        ngInsurancePersonEmployerModeEmployer
    End Enum
    
    ' Open Relations tab
    Public Enum RelationsColumns
        ''' <summary>
        ''' These start at 1. meOpenTab stays 0, which is no member here, unless OpenTab is set. It
        ''' is handed to the form only in Modify mode.
        ''' </summary>
        ngPolicyNbr = 1
        ngDetail2 = 2
        ngCard = 3
        ngBenefit = 4
        ngAuth = 5
        ngRefer = 6
        ngElig = 7
    End Enum
    Private meOpenTab As RelationsColumns
#End Region

#Region "Public Properties"
    Public WriteOnly Property OpenTab() As RelationsColumns
        Set(ByVal Value As RelationsColumns)
            meOpenTab = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets all seven destroy flags at once and leaves mbDisconnect alone. VerifyObjects applies
    ''' these flags only when the source is not 2 and mcODBC is Nothing; when mcODBC is set, the
    ''' cache check overwrites them first.
    ''' </summary>
    Public WriteOnly Property DestroyObjects() As Boolean
        Set(ByVal Value As Boolean)
            mbDestroyMisc = Value
            mbDestroyODBC = Value
            mbDestroyEventSettings = Value
            mbDestroyPlayBook = Value
            mbDestroySigEvents = Value
            mbDestroySecurity = Value
            mbDestroyLicense = Value
        End Set
    End Property

    Public WriteOnly Property EncounterOpenInsurance() As Boolean
        Set(ByVal Value As Boolean)
            mbEncounterOpenIns = Value
        End Set
    End Property

    ''' <summary>
    ''' Reaches the Misc object only when VerifyObjects builds a new one. An injected Misc keeps its
    ''' own User.
    ''' </summary>
    Public WriteOnly Property User() As Integer
        Set(ByVal Value As Integer)
            mlUser = Value
        End Set
    End Property
    

    ''' <summary>
    ''' Writes a module field, so the value is shared by every instance in the process.
    ''' </summary>
    Public WriteOnly Property MainApphWnd() As Integer
        Set(ByVal Value As Integer)
            modInsurance.glMainApphWnd = Value
        End Set
    End Property

    Public WriteOnly Property Mode() As ZENREROInsurance.InsuranceMaintenanceMode
        Set(ByVal Value As ZENREROInsurance.InsuranceMaintenanceMode)
            meMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes the module-wide geSource. A value of 2 makes VerifyObjects skip the cache check and
    ''' destroy step, and skip wiring SigEvents and License to the current Misc and ODBC objects.
    ''' The value is also used as the Security ProductID.
    ''' </summary>
    Public WriteOnly Property SourceApp() As GalraNo.Epm.Components.Misc.SourceApplication
        Set(ByVal value As GalraNo.Epm.Components.Misc.SourceApplication)
            modInsurance.geSource = value
        End Set
    End Property

    ''' <summary>
    ''' Like PracticeID and User, this is copied only into a Misc object that VerifyObjects creates.
    ''' </summary>
    Public WriteOnly Property EnterpriseID() As String
        Set(ByVal Value As String)
            msEnterpriseID = Value
        End Set
    End Property
    ''' <summary>
    ''' The object given here can be disconnected and replaced in VerifyObjects if its cached
    ''' connection fails validation.
    ''' </summary>
    Public WriteOnly Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(ByVal Value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            mcODBC = Value
        End Set
    End Property

    Public Property EncounterID() As String
        Get
            EncounterID = msEncounterID
        End Get
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property

    Public WriteOnly Property PracticeID() As String
        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property

    Public WriteOnly Property InsuredName() As String
        Set(ByVal Value As String)
            msInsuredName = Value
        End Set
    End Property

    Public WriteOnly Property InsListMode() As ZENREROInsurance.InsurancePersonEmployer
        Set(ByVal Value As ZENREROInsurance.InsurancePersonEmployer)
            meInsList = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by Go in the New, Modify and PayerLookup modes. The InsList mode leaves the value
    ''' from any earlier call.
    ''' </summary>
    Public ReadOnly Property PayerName() As String
        Get
            PayerName = msPayerName
        End Get
    End Property

    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the raw Short the form reports; compare it with modInsurance.NGStatusCanceled and
    ''' NGStatusAppended. It is 0 before the first Go and is not updated in InsList mode.
    ''' </summary>
    Public ReadOnly Property Status() As Short
        Get
            Status = miStatus
        End Get
    End Property

    ''' <summary>
    ''' Henv and Hdbc write the modODBCLayer globals. When VerifyObjects builds a new ODBC object
    ''' and both are 0, it marks the connection for disconnecting.
    ''' </summary>
    Public WriteOnly Property Henv() As Integer
        Set(ByVal value As Integer)
            modODBCLayer.glHenv = value
        End Set
    End Property
    Public WriteOnly Property Hdbc() As Integer
        Set(ByVal value As Integer)
            modODBCLayer.glHdbc = value
        End Set
    End Property
    Public WriteOnly Property PayerID() As String
        Set(ByVal Value As String)
            msPayerID = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by the form only in Modify mode; New mode sends Nothing. The New, Modify and
    ''' PayerLookup modes all overwrite it with the form's value.
    ''' </summary>
    Public Property PersonPayerID() As String
        Get
            PersonPayerID = msPersonPayerID
        End Get
        Set(ByVal Value As String)
            msPersonPayerID = Value
        End Set
    End Property

    ''' <summary>
    ''' Used as the frmInsList key only when InsListMode is Employer.
    ''' </summary>
    Public WriteOnly Property EmpID() As String
        Set(ByVal Value As String)
            msEmpID = Value
        End Set
    End Property
    Public WriteOnly Property EncounterInd() As Boolean
        Set(ByVal Value As Boolean)
            mbEncounterInd = Value
        End Set
    End Property

    Public WriteOnly Property EmpName() As String
        Set(ByVal Value As String)
            msEmpName = Value
        End Set
    End Property

    ''' <summary>
    ''' Modify mode hands the current value to the form, New mode sends Nothing, and all three
    ''' non-list modes replace it with the form's result.
    ''' </summary>
    Public Property EncounterCopayAmt() As String
        Get
            EncounterCopayAmt = msEncounterCopayAmt
        End Get
        Set(ByVal Value As String)
            msEncounterCopayAmt = Value
        End Set
    End Property

    Public Property EncounterCopayExempt() As Boolean
        Get
            EncounterCopayExempt = mbEncounterCopayExempt
        End Get
        Set(ByVal Value As Boolean)
            mbEncounterCopayExempt = Value
        End Set
    End Property

    Public WriteOnly Property PatientPersonID() As String
        Set(ByVal Value As String)
            msPatientPersonID = Value
        End Set
    End Property
    ''' <summary>
    ''' Passed to the form only in Modify mode, as are CalledFromEncounterPayer and OpenTab.
    ''' </summary>
    Public WriteOnly Property COB() As String
        Set(ByVal Value As String)
            msCOB = Value
        End Set
    End Property

    Public Property CalledFromEncounterPayer() As Boolean
        Get
            CalledFromEncounterPayer = mbCalledFromEncounterPayer
        End Get
        Set(ByVal Value As Boolean)
            mbCalledFromEncounterPayer = Value
        End Set
    End Property

#End Region

#Region "Members"

    Dim mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    Dim mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB
    Dim mcEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings
    Dim mcPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook
    Dim mcSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity
    Dim mcLicense As GalraNo.[Shared].Licensing.License.ZENREROLicense
    Dim mcSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents
    Dim meMode As InsuranceMaintenanceMode
    Dim meInsList As InsurancePersonEmployer
    ''' <summary>
    ''' Holds the result of connecting a newly built ODBC object. It is set only when VerifyObjects
    ''' creates that object.
    ''' </summary>
    Dim mbDBConnect As Boolean
    Dim mbDisconnect As Boolean
    Dim msEnterpriseID As String
    Dim msPracticeID As String = String.Empty

    ''' <summary>
    ''' VerifyObjects sets each flag True when it builds the matching object itself or marks it to
    ''' be dropped after a failed cache check.
    ''' </summary>
    Dim mbDestroyMisc As Boolean
    Dim mbDestroyODBC As Boolean
    Dim mbDestroyEventSettings As Boolean
    Dim mbDestroyPlayBook As Boolean
    Dim mbDestroySigEvents As Boolean
    Dim mbDestroySecurity As Boolean
    Dim mbDestroyLicense As Boolean

    Dim msPersonID As String = String.Empty
    Dim msEncounterID As String = String.Empty
    Dim msPayerID As String = String.Empty
    Dim msPersonPayerID As String = String.Empty
    Dim msEmpID As String = String.Empty
    Dim msEmpName As String = String.Empty
    Dim msEncounterCopayAmt As String = String.Empty
    Dim mbEncounterCopayExempt As Boolean = False
    Dim msPatientPersonID As String = String.Empty
    Dim mbEncounterInd As Boolean
    Dim msPayerName As String = String.Empty
    Dim msCOB As String = String.Empty
    Dim msInsuredName As String = String.Empty
    Dim miStatus As Short
    Dim mlUser As Integer
    Dim mbEncounterOpenIns As Boolean
    Dim mbCalledFromEncounterPayer As Boolean

#End Region

#Region "Friends"

    ''' <summary>
    ''' Injects components into an instance built with the parameterless constructor. Any argument
    ''' left as Nothing is built later by VerifyObjects. Unlike the parameterized constructor, it
    ''' leaves mbEncounterOpenIns as it is.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, _
                                    ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, _
                                    ByVal oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings, _
                                    ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, _
                                    ByVal oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity, _
                                    ByVal oLicense As GalraNo.[Shared].Licensing.License.ZENREROLicense, _
                                    ByVal oSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents)
        mcMisc = oMisc
        mcODBC = oODBC
        mcEventSettings = oEventSettings
        mcPlaybook = oPlaybook
        mcSecurity = oSecurity
        mcLicense = oLicense
        mcSigEvents = oSigEvents
        mbDBConnect = False
        mbDisconnect = False
        mbDestroyMisc = False
        mbDestroyODBC = False
        mbDestroyEventSettings = False
        mbDestroyPlayBook = False
        mbDestroySigEvents = False
        mbDestroySecurity = False
        mbDestroyLicense = False
    End Sub

#End Region

#Region " Construction / Destruction "

    ''' <summary>
    ''' With every component Nothing, the first Go makes VerifyObjects build all seven objects.
    ''' </summary>
    Public Sub New()

        mcMisc = Nothing
        mcODBC = Nothing
        mcEventSettings = Nothing
        mcPlaybook = Nothing
        mcSecurity = Nothing
        mcLicense = Nothing
        mcSigEvents = Nothing

    End Sub

    ''' <summary>
    ''' Components passed in are reused as long as the cached-connection check in VerifyObjects
    ''' accepts the ODBC object.
    ''' </summary>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, _
                                ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, _
                                ByVal oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings, _
                                ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, _
                                ByVal oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity, _
                                ByVal oLicense As GalraNo.[Shared].Licensing.License.ZENREROLicense, _
                                ByVal oSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents)

        mcMisc = oMisc
        mcODBC = oODBC
        mcEventSettings = oEventSettings
        mcPlaybook = oPlaybook
        mcSecurity = oSecurity
        mcLicense = oLicense
        mcSigEvents = oSigEvents
        mbDBConnect = False
        mbDisconnect = False
        mbDestroyMisc = False
        mbDestroyODBC = False
        mbDestroyEventSettings = False
        mbDestroyPlayBook = False
        mbDestroySigEvents = False
        mbDestroySecurity = False
        mbDestroyLicense = False
        mbEncounterOpenIns = False


    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Strings become Nothing rather than their initial String.Empty. mlUser becomes 0 and
    ''' mbEncounterInd becomes False. Mode, InsListMode, OpenTab, Status, CalledFromEncounterPayer
    ''' and all component objects keep their values. A Misc built after Clear would get Nothing
    ''' practice and enterprise IDs.
    ''' </summary>
    Public Sub Clear()

        msEnterpriseID = Nothing
        msPracticeID = Nothing
        msPersonID = Nothing
        msEncounterID = Nothing
        msPayerID = Nothing
        msPersonPayerID = Nothing
        msEmpID = Nothing
        msEmpName = Nothing
        msEncounterCopayAmt = Nothing
        mbEncounterCopayExempt = False
        msPatientPersonID = Nothing
        mbEncounterInd = Nothing
        msPayerName = Nothing
        msCOB = Nothing
        msInsuredName = Nothing
        mlUser = Nothing
        mbEncounterOpenIns = False

        ' Do not clear the ODBC object

    End Sub

    ''' <summary>
    ''' Returns True only by reaching the end; every early exit and every error leaves the result
    ''' False, and Go then opens nothing. Objects are built in dependency order: Misc first, because
    ''' ODBC setup, messages and Security use it, and ODBC before EventSettings, which reads a
    ''' practice preference through it.
    ''' </summary>
    Private Function VerifyObjects() As Boolean

        On Error GoTo ProcError
        '
        Dim bCachedConnect As Boolean  ' MM5271

        VerifyObjects = False

        '+++ VB/Rig Begin Pop +++

        If (modInsurance.geSource <> 2) Then 'Added If clause inside Insurance Maintenance Main Menu Development

            ' With a source other than 2 and an ODBC object present, the cached-connection check
            ' decides everything. For example, if CheckValidCache returns False, all flags become
            ' True, DBDisconnect runs, all seven fields are set to Nothing, and each Is Nothing
            ' branch below rebuilds its object, with the new ODBC object reconnected.
            If mcODBC IsNot Nothing Then
                ' check cached connection (TTP 5271)
                bCachedConnect = mcODBC.CheckValidCache

                If Not bCachedConnect Then
                    mcMisc.SilentMode = True
                    mcMisc.ShowMessageBox("The gcODBC.CheckValidCache function failed a validation check, destroying and recreating the bizmodel objects.  Processing of the procedure/charge should continue.  Database: " & mcODBC.DBServer & "." & mcODBC.DBName & ".", MsgBoxStyle.Information)
                End If

                If (bCachedConnect) Then
                    mbDisconnect = False
                    mbDestroyMisc = False
                    mbDestroyODBC = False
                    mbDestroyPlayBook = False
                    mbDestroySecurity = False
                    mbDestroySigEvents = False
                    mbDestroyLicense = False
                    mbDestroyEventSettings = False
                Else
                    mbDisconnect = True
                    mbDestroyMisc = True
                    mbDestroyODBC = True
                    mbDestroyPlayBook = True
                    mbDestroySecurity = True
                    mbDestroySigEvents = True
                    mbDestroyLicense = True
                    mbDestroyEventSettings = True
                End If

            End If
            ' Disconnects before the reference is dropped, so a discarded connection is closed
            ' rather than just released.
            If (mbDisconnect AndAlso mcODBC IsNot Nothing) Then
                mcODBC.DBDisconnect()
            End If

            If (mbDestroyODBC = True) Then
                mcODBC = Nothing
            End If

            If (mbDestroyMisc = True) Then
                mcMisc = Nothing
            End If

            If (mbDestroyEventSettings = True) Then
                mcEventSettings = Nothing
            End If

            If (mbDestroyPlayBook = True) Then
                mcPlaybook = Nothing
            End If

            If (mbDestroySecurity = True) Then
                mcSecurity = Nothing
            End If

            If (mbDestroySigEvents = True) Then
                mcSigEvents = Nothing
            End If
            If (mbDestroyLicense = True) Then
                mcLicense = Nothing
            End If
        End If

        '+++ VB/Rig End +++
        '
        ' Misc
        If mcMisc Is Nothing Then
            ' The new Misc takes PracticeID, EnterpriseID and User from the properties, so these
            ' must be set before Go when no Misc was injected.
            mcMisc = New GalraNo.Epm.Components.Misc.MITAREXMisc
            mcMisc.PracticeID = msPracticeID
            mcMisc.EnterpriseID = msEnterpriseID
            mcMisc.User = mlUser
            mcMisc.MessageBoxTitle = "GalraNo"
            mbDestroyMisc = True
        End If

        ' ODBC
        If mcODBC Is Nothing Then
            mbDestroyODBC = True
            mcODBC = New GalraNo.Epm.Components.Odbc.NGEPMCDB

            ' Both handles being 0 means no Henv or Hdbc was handed in, so this instance owns the
            ' connection and marks it for disconnecting.
            If glHdbc = 0& And glHenv = 0& Then
                mbDisconnect = True
            End If


            mbDBConnect = InitODBC(mcMisc, mcODBC)
            ' A failed connection shows a message and leaves the result False, so no form opens.
            If Not mbDBConnect Then
                mcMisc.ShowMessageBox("Internal coding error." & vbCrLf & "A valid database connection could not be made.", MsgBoxStyle.Exclamation)
                Exit Function
            End If
        End If

        ' Event Settings

        If mcEventSettings Is Nothing Then
            ' Needs both Misc and ODBC, which is why those two are built first.
            mcEventSettings = New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(mcMisc, mcODBC)
            mcEventSettings.DefaultAreaCode = mcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.mmDefAreaCode, False)
            mbDestroyEventSettings = True
        End If


        ' Playbook
        If mcPlaybook Is Nothing Then
            mcPlaybook = New GalraNo.Epm.Components.Playbook.MITAREXPlayBook
            mbDestroyPlayBook = True
        End If

        ' Significant Events
        If mcSigEvents Is Nothing Then
            mcSigEvents = New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents
            mbDestroySigEvents = True
        End If

        ' Neurology
        If modInsurance.geSource <> 2 Then
            ' Runs on every call when the source is not 2, so even an injected SigEvents object is
            ' pointed at the Misc and ODBC objects just verified.
            mcSigEvents.MMMisc = mcMisc
            mcSigEvents.MMODBC = mcODBC
        End If

        ' Security
        If mcSecurity Is Nothing Then
            mcSecurity = New GalraNo.Epm.Components.Security.MITAREXSecurity
            mcSecurity.ProductID = modInsurance.geSource
            ' Logs in with the Misc object's User and PracticeID. On failure, the destroy flag is
            ' not set and the result stays False.
            If Not mcSecurity.LoginByPass(mcMisc.User, mcMisc.PracticeID) Then
                mcMisc.ShowMessageBox("Internal coding error." & vbCrLf _
                 & "Unable to access security module.", MsgBoxStyle.Exclamation)
                Exit Function
            End If
            mbDestroySecurity = True
        End If

        ' License
        If mcLicense Is Nothing Then
            mcLicense = New GalraNo.[Shared].Licensing.License.ZENREROLicense
            mbDestroyLicense = True
        End If

        ' Like the SigEvents wiring, this re-points the License at the current ODBC object on
        ' every call when the source is not 2.
        If modInsurance.geSource <> 2 Then
            mcLicense.MMODBC = mcODBC
        End If
        ' This is the only path that returns True.
        Return True

ExitProc:
        Exit Function
' Reports the error through Misc, then exits with the False set at the start.
ProcError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "VerifyObjects")
        GoTo ExitProc

    End Function

    ''' <summary>
    ''' Runs VerifyObjects and stops if it fails. Otherwise it builds the form for the current mode
    ''' from the verified components, passes it the stored inputs, runs it, and, except in InsList
    ''' mode, copies its results back before Close and Dispose.
    ''' </summary>
    Public Sub Go()

        If Not VerifyObjects() Then
            Exit Sub
        End If

        Select Case meMode
            Case InsuranceMaintenanceMode.ngInsuranceNew
                ' New mode sends no copay values and no PersonPayerID, so the form starts without
                ' them. Its results are then read back.
                Dim f As New frmAMIns(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcLicense, mcSecurity, mcSigEvents)

                With f
                    .Mode = frmAMIns.InsListMode.ngModeNew
                    .PayerID = msPayerID
                    .PersonID = msPersonID
                    .PatientPersonID = msPatientPersonID
                    .EncounterID = msEncounterID
                    .EncounterInd = mbEncounterInd
                    .EncounterCopayAmt = Nothing
                    .EncounterCopayExempt = False
                    .PersonPayerID = Nothing
                    .EncounterOpenInsurance = mbEncounterOpenIns
                    .Go()

                    ' Assigning only on a difference has the same net effect as a plain
                    ' assignment.
                    If Not msPayerName = .PayerName Then
                        msPayerName = .PayerName
                    End If

                    msPersonPayerID = .PersonPayerID
                    msEncounterCopayAmt = .EncounterCopayAmt
                    mbEncounterCopayExempt = .EncounterCopayExempt
                    miStatus = .Status
                    .Close()
                End With
                f.Dispose()
            Case InsuranceMaintenanceMode.ngInsuranceModify
                ' Modify mode also sends the existing PersonPayerID, the current copay values,
                ' COB, CalledFromEncounterPayer and OpenTab. If OpenTab was never set, 0 is
                ' passed.
                Dim f As New frmAMIns(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcLicense, mcSecurity, mcSigEvents)

                With f
                    .Mode = frmAMIns.InsListMode.ngModeOpen
                    .PayerID = msPayerID
                    .PersonID = msPersonID
                    .PatientPersonID = msPatientPersonID
                    .PersonPayerID = msPersonPayerID
                    .EncounterID = msEncounterID
                    .EncounterInd = mbEncounterInd
                    .EncounterCopayAmt = EncounterCopayAmt
                    .EncounterCopayExempt = EncounterCopayExempt
                    .COB = msCOB
                    .EncounterOpenInsurance = mbEncounterOpenIns
                    .CalledFromEncounterPayer = mbCalledFromEncounterPayer
                    .OpenTab = meOpenTab
                    .Go()
                    If Not msPayerName = .PayerName Then
                        msPayerName = .PayerName
                    End If
                    msPersonPayerID = .PersonPayerID
                    msEncounterCopayAmt = .EncounterCopayAmt
                    mbEncounterCopayExempt = .EncounterCopayExempt
                    miStatus = .Status
                    .Close()
                End With
                f.Dispose()

            Case InsuranceMaintenanceMode.ngInsurancePayerLookup
                ' This form takes mcSecurity before mcLicense, while frmAMIns and frmInsList take
                ' mcLicense before mcSecurity. Its results are copied without comparison.
                Dim f As New frmPayerLookup(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcSecurity, mcLicense, mcSigEvents)

                With f
                    .EncounterID = msEncounterID
                    .EncounterInd = mbEncounterInd
                    .PersonID = msPersonID
                    .PatientPersonID = msPatientPersonID
                    .InsuredName = msInsuredName
                    .Go()
                    miStatus = .Status
                    msPayerName = .PayerName
                    msPersonPayerID = .PersonPayerID
                    msEncounterCopayAmt = .EncounterCopayAmt
                    mbEncounterCopayExempt = .EncounterCopayExempt
                End With
                f.Close()
                f.Dispose()

            Case InsuranceMaintenanceMode.ngInsuranceInsList
                ' The key follows the list mode: Employer uses msEmpID, while Person or Undefined
                ' uses msPersonID. Nothing is copied back, so PayerName, Status and the other
                ' results keep their earlier values.
                Dim f As New frmInsList(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcLicense, mcSecurity, mcSigEvents)

                With f
                    .InsListMode = meInsList


                    If meInsList = InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer Then
                        .Key = msEmpID
                    Else
                        .Key = msPersonID
                    End If

                    .InsuredName = msInsuredName
                    .PatientPersonID = msPatientPersonID
                    .Go()
                End With
                f.Dispose()

        End Select

    End Sub

#End Region

End Class
