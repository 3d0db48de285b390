' Holds the inputs for a COM-visible business model object and makes sure the shared helper
' objects it depends on are ready before work is done. Most write-only properties store into
' private fields, but many store straight into module-level globals: the connection handles, the
' DSN credentials, and the Misc, ODBC, Playbook, Security, AppHelper, SigEvents and License
' helpers. VerifyObjects checks those globals, tears down a stale connection, recreates any
' missing helper and records in the mbDestroy flags which helpers this instance created. It calls
' BuildLoginInfo for the special claims login path. RollBackPatientProcedure deletes the
' patient_procedure row this object inserted when that insert has to be undone. Because the
' helpers and settings live in globals, a property set on one instance is seen by any other code
' that reads the same globals.
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.BusinessModel.modBusinessModel
Imports GalraNo.Epm.Components.BusinessModel.modODBCLayer
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.BusinessModel.modPass
<ComClass("3a14417d-2bfe-4389-90a2-78fbcf871e59", "9332f43e-31ef-432c-ae0f-421b4d2470d0", "772fd0f9-92e9-4b13-8d02-b2fa0c8d3a8b")>
Partial Public Class MITAREXBizModel

#Region " Undisplayable and 'Hidden' Methods and Properties"

    ''' <summary>
    ''' These three GUIDs must stay identical to the literals in the ComClass attribute above, which
    ''' COM uses as the class, interface and events identifiers; changing only one side makes them
    ''' disagree.
    ''' </summary>
    Public Const ClassId As String = "3a14417d-2bfe-4389-90a2-78fbcf871e59"
    Public Const InterfaceId As String = "9332f43e-31ef-432c-ae0f-421b4d2470d0"
    Public Const EventsId As String = "772fd0f9-92e9-4b13-8d02-b2fa0c8d3a8b"

    ''' <summary>
    ''' Procedure supplied through PatProc; when it is set, its PracticeID and EnterpriseID must
    ''' equal msPracticeID and msEnterpriseID, or VerifyObjects stops without returning True.
    ''' </summary>
    Private mcPatProc As MITAREXPatProc
    Private mcException As MITAREXException
    Private mcDBPatProc As MITAREXPatProc
    Private mcCharge As MITAREXCharge
    Private mcPatient As MITAREXPatient
    Private mcEncounter As MITAREXEncounter
    Private mcAccount As MITAREXAccount
    Private mcInvoice As MITAREXInvoice
    Private mcCharges As MITAREXCharges
    Private mcEMRPatProcSQL As MITAREXTransTSType
    Private mcTransMisc As MITAREXTransMisc
    Private msPracticeID As String
    Private msEnterpriseID As String
    Private msPersonID As String
    Private mlUser As Integer
    Private msUniqID As String
    Private msChargeID As String
    ''' <summary>
    ''' Each destroy flag marks a shared helper to release; VerifyObjects sets a flag to True when
    ''' it had to create that helper itself, or when the connection is judged stale.
    ''' </summary>
    Private mbDestroyMisc As Boolean
    Private mbDestroyODBC As Boolean
    Private mbDestroyPlaybook As Boolean
    Private mbDestroySecurity As Boolean
    Private mbDestroyAppHelper As Boolean
    Private mbDestroySigEvents As Boolean
    Private mbDestroyLicense As Boolean
    ''' <summary>
    ''' True once VerifyObjects has created at least one helper; while it is False, VerifyObjects
    ''' clears all seven destroy flags before checking the helpers.
    ''' </summary>
    Private mbDestroyObjectsVarSet As Boolean
    Private mbDBConnect As Boolean
    ''' <summary>
    ''' Set when the shared connection should be closed: a stale cache, a zero Hdbc or blank Misc
    ''' paths, or when VerifyObjects creates the ODBC object and no handles were injected.
    ''' </summary>
    Private mbDisconnect As Boolean
    ''' <summary>
    ''' Together with meAction this decides whether RollBackPatientProcedure deletes anything: only
    ''' an insert in both-mode is rolled back.
    ''' </summary>
    Private meAppMode As BizModelApplicationMode
    Private meAction As ActionModes
    Private mbPrompt As Boolean
    Private mbLinkedProc As Boolean
    Private mbSuppressAlerts As Boolean
    Private meReturn As MITAREXBusinessEnums.ReturnCodeConstants
    Private msEncID As String
    Private msInvoiceID As String
    Private msCoPayAmt As String
    Private msTransCodeID As String
    Private msAnesModLibID As String
    Private msAnesMod1 As String
    Private msAnesMod2 As String
    Private msAnesMod3 As String
    Private msAnesMod4 As String
    Private msOptikOrderID As String
    Private mobjOptikPayTrans As MITAREXTransaction
    Private mbEncounterVoidMode As Boolean
    ''' <summary>
    ''' Result buffer for DBLoadArray, exposed through asSQLData; BuildLoginInfo reads it as
    ''' (column, row) with 1-based indexes, so asSQLData(2, 1) is the second selected column of the
    ''' first row.
    ''' </summary>
    Private masSQLData(,) As String
    Private miCount As Integer
    Private mbReportMode As Boolean
    Private payProcMerchantId As String
    Private payProcRegKey As String
    Private payProcRefId As String
    Private payProcAddress As String
    Private payProcTrackData As String
    Private payProcCVV2 As String
    Private payProcBankAcctType As String
    Private payProcProcessDate As DateTime
    Private payProcCheckType As String
    Private payProcDesc As String

    ''' <summary>
    ''' Sets all seven release flags at once, but leaves mbDestroyObjectsVarSet and mbDisconnect as
    ''' they are, so VerifyObjects may overwrite these values on its next run.
    ''' </summary>
    Public WriteOnly Property DestroyObjects() As Boolean
        Set(value As Boolean)
            mbDestroyMisc = value
            mbDestroyODBC = value
            mbDestroyPlaybook = value
            mbDestroySecurity = value
            mbDestroyAppHelper = value
            mbDestroySigEvents = value
            mbDestroyLicense = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes a Boolean global as text: the getter returns "True" or "False" through CStr, and the
    ''' setter uses CBool, which accepts "True", "False" or numeric text such as "1" and throws
    ''' InvalidCastException on other text.
    ''' </summary>
    Public Property CancelExtChargePrompt() As String
        Get
            Return CStr(gbCancelExtChargesPrompt)
        End Get
        Set(value As String)
            gbCancelExtChargesPrompt = CBool(value)
        End Set
    End Property
    ''' <summary>
    ''' Returns and replaces the array reference itself, so a caller sees rows loaded by later
    ''' queries into the same buffer.
    ''' </summary>
    Public Property asSQLData() As String(,)
        Get
            Return masSQLData
        End Get
        Set(value As String(,))
            masSQLData = value
        End Set
    End Property
    Public Property iCount() As Integer
        Get
            Return miCount
        End Get
        Set(value As Integer)
            miCount = value
        End Set
    End Property
    Public Property bReportMode() As Boolean
        Get
            Return mbReportMode
        End Get
        Set(value As Boolean)
            mbReportMode = value
        End Set
    End Property
    ''' <summary>
    ''' Stored in a global rather than on this instance, so every reader of gbRefreshEncounterOnly
    ''' sees the value set last.
    ''' </summary>
    Public Property RefreshEncounterOnly() As Boolean
        Get
            Return gbRefreshEncounterOnly
        End Get
        Set(value As Boolean)
            gbRefreshEncounterOnly = value
        End Set
    End Property

    ''' <summary>
    ''' DSN, DBUser and DBPassword are read by VerifyObjects when it builds the Security and License
    ''' helpers, so they must be set before VerifyObjects runs.
    ''' </summary>
    Public WriteOnly Property DSN() As String
        Set(value As String)
            gsDSN = value
        End Set
    End Property

    Public WriteOnly Property DBUser() As String
        Set(value As String)
            gsDBUser = value
        End Set
    End Property

    Public WriteOnly Property DBPassword() As String
        Set(value As String)
            gsDBPassword = value
        End Set
    End Property

    Public WriteOnly Property AnesModLibID() As String
        Set(value As String)
            msAnesModLibID = value
        End Set
    End Property

    Public WriteOnly Property AnesMod1() As String
        Set(value As String)
            msAnesMod1 = value
        End Set
    End Property

    Public WriteOnly Property AnesMod2() As String
        Set(value As String)
            msAnesMod2 = value
        End Set
    End Property

    Public WriteOnly Property AnesMod3() As String
        Set(value As String)
            msAnesMod3 = value
        End Set
    End Property

    Public WriteOnly Property AnesMod4() As String
        Set(value As String)
            msAnesMod4 = value
        End Set
    End Property

    ''' <summary>
    ''' VerifyObjects copies this global into gcMisc.IsDebugMode, so it takes effect only after
    ''' verification.
    ''' </summary>
    Public WriteOnly Property DebugMode() As Boolean
        Set(ByVal Value As Boolean)
            gbDebugMode = Value
        End Set
    End Property

    Public WriteOnly Property Prompt() As Boolean
        Set(ByVal Value As Boolean)
            mbPrompt = Value
        End Set
    End Property

    ''' <summary>
    ''' Key that RollBackPatientProcedure uses to find the row to delete; setting PatProc afterwards
    ''' replaces it with the procedure's own UniqID.
    ''' </summary>
    Public WriteOnly Property UniqID() As String
        Set(ByVal Value As String)
            msUniqID = Value
        End Set
    End Property

    Public WriteOnly Property SuppressAlerts() As Boolean
        Set(ByVal Value As Boolean)
            mbSuppressAlerts = Value
        End Set
    End Property

    Public WriteOnly Property PersonID() As String
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    Public Property SessionSettingsClosingDate() As String
        Get
            Return gsSessionSettingsClosingDate
        End Get
        Set(value As String)
            gsSessionSettingsClosingDate = value
        End Set
    End Property

    ''' <summary>
    ''' geSource steers VerifyObjects: Acuity skips the connection check and the id checks, OptFin
    ''' discards every helper and the transaction-code cache and skips the Security login, and
    ''' Claims with user -101 takes the charge-interface login.
    ''' </summary>
    Public WriteOnly Property SourceApp() As SourceApplication
        Set(ByVal Value As SourceApplication)
            geSource = Value
        End Set
    End Property
    ''' <summary>
    ''' Value is dereferenced at once, so assigning Nothing raises NullReferenceException; any
    ''' UniqID set earlier is overwritten.
    ''' </summary>
    Public WriteOnly Property PatProc() As MITAREXPatProc
        Set(ByVal Value As MITAREXPatProc)
            mcPatProc = Value
            msUniqID = mcPatProc.UniqID
        End Set
    End Property
    Public Property EncounterVoidMode() As Boolean
        Get
            Return mbEncounterVoidMode
        End Get
        Set(value As Boolean)
            mbEncounterVoidMode = value
        End Set
    End Property
    Public WriteOnly Property [Exception]() As MITAREXException
        Set(ByVal Value As MITAREXException)
            mcException = Value
        End Set
    End Property
    Public WriteOnly Property CurrentCharge() As MITAREXCharge
        Set(ByVal Value As MITAREXCharge)
            mcCharge = Value
        End Set
    End Property
    ''' <summary>
    ''' Helpers injected through these setters are reused by VerifyObjects instead of being created,
    ''' and are only discarded when the connection is judged stale or the source is OptFin.
    ''' </summary>
    Public WriteOnly Property NGEPMMisc() As Misc.MITAREXMisc
        Set(ByVal Value As Misc.MITAREXMisc)
            gcMisc = Value
        End Set
    End Property
    Public WriteOnly Property NGEPMODBC() As Odbc.NGEPMCDB
        Set(ByVal Value As Odbc.NGEPMCDB)
            gcODBC = Value
        End Set
    End Property
    Public WriteOnly Property MMPlaybook() As Playbook.MITAREXPlayBook
        Set(ByVal Value As Playbook.MITAREXPlayBook)
            gcPlayBook = Value
        End Set
    End Property
    Public ReadOnly Property NGTransMisc() As Object
        Get
            Return mcTransMisc
        End Get
    End Property
    Public WriteOnly Property NGLicense() As ZENREROLicense
        Set(ByVal Value As ZENREROLicense)
            gcLicense = Value
        End Set
    End Property

    Public WriteOnly Property NGSecurity() As Security.MITAREXSecurity
        Set(ByVal Value As Security.MITAREXSecurity)
            gcSecurity = Value
        End Set
    End Property

    Public WriteOnly Property NGAppHelper() As AppHelper.MITAREXAppHelper
        Set(ByVal Value As AppHelper.MITAREXAppHelper)
            gcAppHelper = Value
        End Set
    End Property
    Public WriteOnly Property NGSigEvents() As SignificantEvents.MITAREXSigEvents
        Set(ByVal Value As SignificantEvents.MITAREXSigEvents)
            gcSigEvents = Value
        End Set
    End Property
    ''' <summary>
    ''' When both Henv and Hdbc stay 0 and VerifyObjects has to create the ODBC object, the
    ''' connection it opens is marked for disconnect.
    ''' </summary>
    Public WriteOnly Property Henv() As Integer
        Set(ByVal Value As Integer)
            glHenv = Value
        End Set
    End Property
    Public WriteOnly Property Hdbc() As Integer
        Set(ByVal Value As Integer)
            glHdbc = Value
        End Set
    End Property
    Public WriteOnly Property EncID() As String
        Set(ByVal Value As String)
            msEncID = Value
        End Set
    End Property
    Public WriteOnly Property InvoiceID() As String
        Set(ByVal Value As String)
            msInvoiceID = Value
        End Set
    End Property
    Public WriteOnly Property PracticeID() As String
        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property
    Public WriteOnly Property EnterpriseID() As String
        Set(ByVal Value As String)
            msEnterpriseID = Value
        End Set
    End Property
    Public WriteOnly Property User() As Integer
        Set(ByVal Value As Integer)
            mlUser = Value
        End Set
    End Property
    Private Property EMRPatProcSQL() As MITAREXTransTSType
        Get
            Return mcEMRPatProcSQL
        End Get
        Set(value As MITAREXTransTSType)
            mcEMRPatProcSQL = value
        End Set
    End Property

    Public Property ChargeID() As String
        Get
            Return msChargeID
        End Get
        Set(value As String)
            msChargeID = value
        End Set
    End Property
    Public WriteOnly Property OptikOrderID() As String
        Set(ByVal Value As String)
            msOptikOrderID = Value
        End Set
    End Property
    Public WriteOnly Property CoPayAmt() As String
        Set(ByVal Value As String)
            msCoPayAmt = Value
        End Set
    End Property
    Public WriteOnly Property TransCodeID() As String
        Set(ByVal Value As String)
            msTransCodeID = Value
        End Set
    End Property
    ''' <summary>
    ''' VerifyObjects replaces this global with a validation message or appends exception text to
    ''' it, so the value may still hold text from an earlier call.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return gsErrorMessage
        End Get
    End Property
    Public Property OptikPayTrans() As MITAREXTransaction
        Get
            Return mobjOptikPayTrans
        End Get
        Set(ByVal value As MITAREXTransaction)
            mobjOptikPayTrans = value
        End Set
    End Property
    Public ReadOnly Property OptikMessage() As String
        Get
            Return gsOptikMessage
        End Get
    End Property
    Public ReadOnly Property OptikReturnCode() As MITAREXBusinessEnums.OptikReturnCodeConstants
        Get
            Return geOptikReturnStatus
        End Get
    End Property
    ''' <summary>
    ''' Passes straight through to ProcessContEdit; lSeqNbr, bRequired and bShow are ByRef, so
    ''' values written there reach the caller.
    ''' </summary>
    Public Sub ProcessContractEdit(ByVal eContractEditID As ContractEditIDConstants,
                                   ByVal eContractEditMod As ContractEditModuleConstants,
                                   ByRef lSeqNbr As Integer,
                                   ByRef bRequired As Boolean,
                                   ByRef bShow As Boolean)

        ProcessContEdit(eContractEditID, eContractEditMod, lSeqNbr, bRequired, bShow)

    End Sub
    ''' <summary>
    ''' Looks up the practice name and enterprise id for the current practice, then the enterprise
    ''' name, and returns them with the practice list through the ByRef arguments for the -101
    ''' charge-interface login in VerifyObjects.
    ''' </summary>
    Private Sub BuildLoginInfo(ByRef sPracticeID As String, ByRef sPracticeName As String, ByRef sEnterpriseID As String,
                                   ByRef sEnterpriseName As String, ByRef sPracticesByOperation As String)
        Dim lRow As Integer
        Dim lCount As Integer
        Dim iRow As Integer = 0
        Dim iColumn As Integer = 0
        Dim iRC As Short
        Dim cTransType As New MITAREXTransType
        With gcMisc
            ' gcMisc.PracticeID has already been set from msPracticeID by VerifyObjects before
            ' this is called.
            sPracticeID = gcMisc.PracticeID

            .WriteToDebugLogFile("   In BuildLoginInfo: BEFORE querying to get PracticeName, EnterpriseID for PracticeID = " & sPracticeID)
            With cTransType
                .Init()
                .Trans = "SELECT"
                .Table = "practice"
                .Columns = "practice_name, enterprise_id, practice_id"
                ' Single quotes are doubled so the id stays inside the SQL literal, e.g. O'Brien
                ' becomes 'O''Brien'.
                .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "'"
            End With
            ' DBLoadArray fills asSQLData and returns the column and row counts through iColumn
            ' and iRow, which decide whether any value below is read.
            iRC = gcODBC.DBLoadArray(cTransType, asSQLData, iColumn, iRow)
            ' Columns follow the SELECT list, so index 1 is practice_name and index 2 is
            ' enterprise_id; with no row found, the ByRef outputs keep the values the caller
            ' passed in.
            If iRow > 0 Then
                sPracticeName = asSQLData(1, 1)
                sEnterpriseID = asSQLData(2, 1)
            End If

            .WriteToDebugLogFile("   In BuildLoginInfo: AFTER querying to get PracticeName, EnterpriseID for PracticeID = " & sPracticeID)

            '***** Determine sPracticesByOperation
            .WriteToDebugLogFile("   In BuildLoginInfo: BEFORE getting PracticesByOperation")

            ' Each entry is written with a leading comma and space; when the practice query found
            ' no row, the list falls back to the practice id taken from gcMisc.
            sPracticesByOperation = vbNullString
            If iRow > 0 Then
                For lRow = 1 To iRow
                    sPracticesByOperation = ", " & asSQLData(3, lRow)
                Next
            Else
                sPracticesByOperation = ", " & sPracticeID
            End If

            .WriteToDebugLogFile("   In BuildLoginInfo: AFTER getting PracticesByOperation")

            .WriteToDebugLogFile("   In BuildLoginInfo: BEFORE querying to get EnterpriseName for EnterpriseID = " & sEnterpriseID)

            ' Init clears the previous query before cTransType is reused, and the lookup uses the
            ' enterprise id found by the first query.
            With cTransType
                .Init()
                .Trans = "SELECT"
                .Table = "enterprise"
                .Columns = "enterprise_name"
                .Where = "WHERE enterprise_id = '" & Replace(sEnterpriseID, "'", "''") & "'"
            End With
            iRC = gcODBC.DBLoadArray(cTransType, asSQLData, iColumn, iRow)
            If iRow > 0 Then
                sEnterpriseName = asSQLData(1, 1)
            End If

            .WriteToDebugLogFile("   In BuildLoginInfo: AFTER querying to get EnterpriseName for EnterpriseID = " & sEnterpriseID)

            .WriteToDebugLogFile("   In BuildLoginInfo: sPracticeID = " & sPracticeID)
            .WriteToDebugLogFile("   In BuildLoginInfo: sPracticeName = " & sPracticeName)
            .WriteToDebugLogFile("   In BuildLoginInfo: sEnterpriseID = " & sEnterpriseID)
            .WriteToDebugLogFile("   In BuildLoginInfo: sEnterpriseName = " & sEnterpriseName)
            .WriteToDebugLogFile("   In BuildLoginInfo: sPracticesByOperation = " & sPracticesByOperation)

            .WriteToDebugLogFile("   In BuildLoginInfo: BEFORE bIsLoginSuccessful = gcSecurity.LoginForINT and gcSecurity.LoginForADMIN(sPracticeID, sPracticeName, sEnterpriseID, sEnterpriseName, sPracticesByOperation)")

        End With

    End Sub

    ''' <summary>
    ''' Declared without a return type, so the Boolean result comes back as Object. A failed check
    ''' leaves False through Exit Try; most of these failures also store a message in
    ''' gsErrorMessage. True is reached only after every helper exists and, outside OptFin, the
    ''' Security login has succeeded.
    ''' </summary>
    Private Function VerifyObjects()
        Dim bIsValid As Boolean
        Dim sPracticeID As String = String.Empty
        Dim sPracticeName As String = String.Empty
        Dim sEnterpriseID As String = String.Empty
        Dim sEnterpriseName As String = String.Empty
        Dim sPracticesByOperation As String = String.Empty

        VerifyObjects = False

        Try
            ' Acuity callers skip the cache check, the teardown and the practice and enterprise
            ' checks.
            If Not geSource = SourceApplication.ngApplicationAppointmentAcuity Then

                'overwrite the mcODBC object call verifycache function and if cache is not valid then mark as disconnected
                If gcODBC IsNot Nothing Then
                    Try
                        ' Any error from CheckValidCache is swallowed, so bIsValid stays False and
                        ' the connection is treated as stale.
                        bIsValid = gcODBC.CheckValidCache
                    Catch ex As Exception
                    End Try

                    If Not bIsValid Then
                    End If


                    ' Or evaluates every operand, so gcMisc is read even when Hdbc is 0. A zero
                    ' handle, a stale cache or any blank Misc path marks the connection for
                    ' disconnect and every helper for teardown; otherwise all flags are cleared so
                    ' injected helpers are kept.
                    If gcODBC.Hdbc = 0 Or Not bIsValid _
                        Or gcMisc.ErrorLogfile.Trim.Length < 1 _
                        Or gcMisc.ServerDrive.Trim.Length < 1 _
                        Or gcMisc.LocalDirectory.Trim.Length < 1 _
                        Or gcMisc.IniFileName.Trim.Length < 1 Then

                        mbDisconnect = True
                        mbDestroyMisc = True
                        mbDestroyODBC = True
                        mbDestroyPlaybook = True
                        mbDestroySecurity = True
                        mbDestroySigEvents = True
                        mbDestroyAppHelper = True
                        mbDestroyLicense = True
                    Else
                        mbDisconnect = False
                        mbDestroyMisc = False
                        mbDestroyODBC = False
                        mbDestroyPlaybook = False
                        mbDestroySecurity = False
                        mbDestroySigEvents = False
                        mbDestroyAppHelper = False
                        mbDestroyLicense = False
                    End If

                End If

                ' The disconnect runs before the ODBC reference is dropped, so the open handle is
                ' closed while the object is still reachable.
                If mbDisconnect Then
                    If gcODBC IsNot Nothing Then gcODBC.DBDisconnect()
                End If
                If mbDestroyODBC Then gcODBC = Nothing
                If mbDestroyMisc Then gcMisc = Nothing
                If mbDestroyPlaybook Then gcPlayBook = Nothing
                If mbDestroySecurity Then gcSecurity = Nothing
                If mbDestroySigEvents Then gcSigEvents = Nothing
                If mbDestroyAppHelper Then gcAppHelper = Nothing
                If mbDestroyLicense Then gcLicense = Nothing
                ' OptFin callers get a full reset whatever the flags say, and the transaction-code
                ' cache is cleared along with the helpers.
                If geSource = SourceApplication.ngApplicationOptFin Then
                    gcODBC = Nothing
                    gcMisc = Nothing
                    gcPlayBook = Nothing
                    gcSecurity = Nothing
                    gcSigEvents = Nothing
                    gcAppHelper = Nothing
                    gcLicense = Nothing
                    gcTransMisc = Nothing
                    BizClearTranCodeCache()
                End If
                ' Cleared so the next block resets the destroy flags; only helpers created later
                ' in this call set them again.
                mbDestroyObjectsVarSet = False
            End If
            ' On the Acuity path, this depends on whether an earlier call created helpers; if one
            ' did, their destroy flags survive into this call.
            If Not mbDestroyObjectsVarSet Then
                mbDestroyMisc = False
                mbDestroyODBC = False
                mbDestroyPlaybook = False
                mbDestroySecurity = False
                mbDestroySigEvents = False
                mbDestroyAppHelper = False
                mbDestroyLicense = False
            End If

            If Not geSource = SourceApplication.ngApplicationAppointmentAcuity Then
                'Is MMMisc Alive
                If gcMisc Is Nothing Then
                    ' Created here, so it is marked for release.
                    gcMisc = New MITAREXMisc
                    mbDestroyMisc = True
                    mbDestroyObjectsVarSet = True
                End If

                With gcMisc

                    ' User is stored as text, and silent mode is switched on each time this
                    ' non-Acuity path runs.
                    .PracticeID = msPracticeID
                    .EnterpriseID = msEnterpriseID
                    .User = CStr(mlUser)

                    .MessageBoxTitle = "GalraNo"

                    .SilentMode = True

                End With

                ' An empty practice or enterprise id stops verification before any connection is
                ' made; the message is both shown through gcMisc and kept in gsErrorMessage.
                If msPracticeID = vbNullString Then
                    gcMisc.ShowMessageBox("No practice id was passed to the bizmodel:  " & _
                                 msPracticeID & ".  The procedure and/or charge will not be created.", MsgBoxStyle.Exclamation, "")
                    gsErrorMessage = "No practice id was passed to the bizmodel:  " & _
                                 msPracticeID & ".  The procedure and/or charge will not be created."
                    Exit Try
                End If

                If msEnterpriseID = vbNullString Then
                    gcMisc.ShowMessageBox("No enterprise id was passed to the bizmodel:  " & _
                                 msEnterpriseID & ".  The procedure and/or charge will not be created.", MsgBoxStyle.Exclamation, "")
                    gsErrorMessage = "No enterprise id was passed to the bizmodel:  " & _
                                 msEnterpriseID & ".  The procedure and/or charge will not be created."
                    Exit Try
                End If
                ' Only checked when a procedure was supplied; both ids must equal the ones given
                ' to this object.
                If mcPatProc IsNot Nothing Then
                    If mcPatProc.PracticeID <> msPracticeID Then
                        Call gcMisc.ShowMessageBox("The practice id passed to the bizmodel does not match the practice" & _
                                                  " passed to create the procedure." & vbNewLine & "The procedure and/or charge will not be created.", MsgBoxStyle.Exclamation, "")
                        gsErrorMessage = "The practice id passed to the bizmodel does not match the practice" & _
                                                  " passed to create the procedure." & vbNewLine & "The procedure and/or charge will not be created."
                        Exit Try
                    End If
                    If mcPatProc.EnterpriseID <> msEnterpriseID Then
                        Call gcMisc.ShowMessageBox("The enterprise id passed to the bizmodel does not match the enterprise" & _
                                                   " passed to create the procedure." & vbNewLine & "The procedure and/or charge will not be created.", _
                                                   MsgBoxStyle.Exclamation, "")
                        gsErrorMessage = "The enterprise id passed to the bizmodel does not match the enterprise" & _
                                                   " passed to create the procedure." & vbNewLine & "The procedure and/or charge will not be created."
                        Exit Try
                    End If
                End If
            End If

            ' On the Acuity path gcMisc is not created above, so it must already have been
            ' injected before this point.
            If gbDebugMode Then gcMisc.IsDebugMode = True
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- Top of Procedure ")
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- msEnterpriseID: " & msEnterpriseID)
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- msPracticeID: " & msPracticeID)
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- mlUser: " & mlUser.ToString)

            ' Covers the Acuity path, which skipped the assignment above; a blank or
            ' whitespace-only id leaves gcMisc's current practice unchanged.
            If Not gcMisc Is Nothing Then
                If Len(Trim(msPracticeID)) > 0 Then
                    gcMisc.PracticeID = msPracticeID
                End If
            End If

            'Verify the Odbc Object has a valid connection
            If gcODBC Is Nothing Then
                ' The new connection object is marked for release before InitODBC runs, so the
                ' flag is set even if connecting fails.
                mbDestroyODBC = True
                gcODBC = New NGEPMCDB
                ' With no handles injected, the connection opened here belongs to this object and
                ' is marked for disconnect.
                If glHdbc = 0 And glHenv = 0 Then mbDisconnect = True
                gbSkipMasters = False
                ' When InitODBC fails, a message is shown and verification stops, but
                ' gsErrorMessage is not updated on this path.
                mbDBConnect = InitODBC()
                If mbDBConnect = False Then
                    Call gcMisc.ShowMessageBox("Internal coding error." & vbNewLine & "A valid database connection could not be made.", MsgBoxStyle.Exclamation, "")
                    Exit Try
                End If

                mbDestroyObjectsVarSet = True
                gcODBC.MessageBoxTitle = "GalraNo"
            Else
                If Not geSource = SourceApplication.ngApplicationAppointmentAcuity Then
                    ' An injected connection is pointed at the current Misc helper, which may have
                    ' just been recreated above.
                    gcODBC.MMMisc = gcMisc
                End If

            End If

            If geSource = SourceApplication.ngApplicationAppointmentAcuity Then
                'reset gbSkipMasters to abide debug settings
                gbSkipMasters = False
            End If

            ' The DebugBizModel setting from gcMisc can switch on debug logging even when
            ' DebugMode was not set.
            If gcMisc.DebugBizModel Then gcMisc.IsDebugMode = True
            If gcPlayBook Is Nothing Then
                gcPlayBook = New MITAREXPlayBook
                mbDestroyPlaybook = True
                mbDestroyObjectsVarSet = True
            End If

            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- modBusinessModel.geSource: " & modBusinessModel.geSource.ToString)
            ' The password is written to the log as a fixed mask, never as its value.
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- gsDBPassword: ********")
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- gsDBUser: " & gsDBUser)
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- gsDSN: " & gsDSN)
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- gcMisc.PracticeID: " & gcMisc.PracticeID)
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- gcMisc.User: " & gcMisc.User)
            ' OptFin callers skip the Security login; everyone else logs in once, when the
            ' Security helper is first created, and reuses it afterwards.
            If Not modBusinessModel.geSource = SourceApplication.ngApplicationOptFin Then
                If gcSecurity Is Nothing Then
                    gcSecurity = New MITAREXSecurity
                    With gcSecurity
                        .ProductID = modBusinessModel.geSource
                        .DBPwd = gsDBPassword
                        .DBUser = gsDBUser
                        .DSN = gsDSN

                        If gcMisc.User = -101 And modBusinessModel.geSource = SourceApplication.ngApplicationClaims Then
                            'Special code for OOP claims interface PAR user -101
                            Call BuildLoginInfo(sPracticeID, sPracticeName, sEnterpriseID, sEnterpriseName, sPracticesByOperation)

                            If Not .LoginForChargeInterface(sPracticeID, sPracticeName, sEnterpriseID, sEnterpriseName, sPracticesByOperation) Then
                                Call gcMisc.ShowMessageBox("Internal coding error for user -101." & vbNewLine & "Unable to access security module.", MsgBoxStyle.Exclamation, "")
                                ' A failed login drops the half-built Security object, so the next
                                ' call creates it again and retries the login instead of reusing
                                ' it.
                                gcSecurity = Nothing
                                Exit Try
                            End If
                        Else 'This code will run for every other user, except -101.
                            If Not .LoginByPass(gcMisc.User, gcMisc.PracticeID) Then
                                Call gcMisc.ShowMessageBox("Internal coding error." & vbNewLine & "Unable to access security module.", MsgBoxStyle.Exclamation, "")
                                gcSecurity = Nothing
                                Exit Try
                            End If
                        End If
                    End With
                    mbDestroySecurity = True
                    mbDestroyObjectsVarSet = True
                End If
            End If

            'Is AppHelper Alive - do this or nothing will work
            If gcAppHelper Is Nothing Then
                ' AppHelper and SigEvents are wired to the current Misc and ODBC objects only when
                ' created here; existing ones keep whatever references they already hold.
                gcAppHelper = New MITAREXAppHelper
                gcAppHelper.MMMisc = gcMisc
                gcAppHelper.MMODBC = gcODBC
                mbDestroyAppHelper = True
                mbDestroyObjectsVarSet = True
            End If

            'Is Sig Events Alive - do this or nothing will work
            If gcSigEvents Is Nothing Then
                gcSigEvents = New MITAREXSigEvents
                gcSigEvents.MMMisc = gcMisc
                gcSigEvents.MMODBC = gcODBC
                mbDestroySigEvents = True
                mbDestroyObjectsVarSet = True
            End If

            If gcLicense Is Nothing Then
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- Licensing Before initialize.")
                ' The License helper gets the DSN credentials both through its constructor and
                ' through its properties, and shares the current ODBC object.
                gcLicense = New ZENREROLicense(gsDSN, gsDBUser, gsDBPassword)
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- Licensing AFter initialize.")
                gcLicense.LicDBDSN = gsDSN
                gcLicense.LicDBPassword = gsDBPassword
                gcLicense.LicDBUser = gsDBUser
                gcLicense.MMODBC = gcODBC
                mbDestroyLicense = True
                mbDestroyObjectsVarSet = True
            End If
            VerifyObjects = True
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::VerifyObjects -- Bottom of Procedure ")
        Catch ex As Exception
            ' Errors are reported through gcMisc and appended to gsErrorMessage, so an earlier
            ' message is kept ahead of the new one.
            Call gcMisc.MMErrorMsg(Err, TypeName(Me), "VerifyObjects")
            gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".VerifyObjects"

        End Try
    End Function

    ''' <summary>
    ''' Deletes the patient_procedure row this object inserted, and only when the action was an
    ''' insert in both-mode and msUniqID is not empty; any other case leaves the database untouched.
    ''' </summary>
    Private Sub RollBackPatientProcedure()
        Dim cMMTransType As New MITAREXTransType
        Dim lRC As Short

        If meAction = ActionModes.ngActionInsert _
           And meAppMode = BizModelApplicationMode.ngBizAppModeBoth _
           And Len(msUniqID) > 0 Then

            With cMMTransType
                .Init()
                .Trans = "DELETE"
                .Table = "patient_procedure"
                ' Quotes in the key are doubled so it stays inside the SQL literal.
                .Where = "where uniq_id = '" & Replace(msUniqID, "'", "''") & "'"
            End With

            ' DBTransSingle runs the DELETE with Nothing as its first argument, and its result
            ' goes through gcMisc.Process; the log line is written whatever lRC holds.
            lRC = gcMisc.Process(gcODBC.DBTransSingle(Nothing, cMMTransType))
            Call gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::RollBackPatientProcedure -- The patient_procedure record was rolled back.")
        End If
        cMMTransType = Nothing
    End Sub

#End Region

End Class
