Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.[Shared].Crypto

<ComClass(ZENREROLicense.ClassId, ZENREROLicense.InterfaceId, ZENREROLicense.EventsId)> Partial Public Class ZENREROLicense

    ' Valid return values from the VB6 ZENREROLicense.DecryptLicense method.  The
    ' ordering must match the order of this enumeration exactly to preserve
    ' return values while migrating to .NET.
    Public Enum DecryptCodes

        ' License structure passed the initial encryption tests and
        ' was parsed successfully.
        ngSuccess

        ' The hash code is incorrect.
        ngIncorrectHash

        ' Initial decryption failed.
        ngFailedDecryption

        ' Structure is bad.
        ngBadContent

        ' Any general error.
        ngGeneralFailure = 99
    End Enum

    ' Valid return values from the VB6 ZENREROLicense.ValidateLoginInfo method
    Public Enum ValidateLoginInfoMsg
        ''' <summary>
        ''' The implicit values are 0, 1 and 2. Keep this order, because the numbers are the
        ''' returned values.
        ''' </summary>
        ngValidateLoginInfoMsgSuccess
        ngValidateLoginInfoMsgInvalidLicense
        ngValidateLoginInfoMsgInvalidLimits
    End Enum
    ''' <summary>
    ''' These are the COM class, interface and events identifiers. Changing them breaks binding for
    ''' registered COM clients.
    ''' </summary>
    Public Const ClassId As String = "08f99726-0a6a-4619-a9f4-543905536fa1"
    Public Const InterfaceId As String = "94443729-4a02-4fe0-9421-b55864791d14"
    Public Const EventsId As String = "86306364-82ff-483f-ac03-8cc583d40374"
    ' Encryption key used for the NGEncrypt and NGDecrypt functions
    Const ngEncryptKey As String = "<encryption-key>"
    Dim msCreatedBy As String = String.Empty
    Dim msCreatedOn As String = String.Empty
    Dim msAuthorizedBy As String = String.Empty
    Dim msClientName As String = String.Empty
    Dim msServerName As String = String.Empty
    Private meDBMSIndex As DBMSList
    Dim msDatabaseName As String = String.Empty
    Dim meProductIndex As Product
    Private meProductIndexBeingValidated As Product
    Dim msActivationDate As String = String.Empty
    Dim msExpirationDate As String = String.Empty
    Private msLicenseKey As String = String.Empty
    Private mbCoreLicenseCheck As Boolean
    ' used to flag to the define pass that the 3 days until license expires warning has been displayed
    Private mbExpirationWarning As Boolean

    ' invoked from the NG tools
    Private mbUtilMgrMode As Boolean

    ' invoked from the License Manager
    Private mbLicMgrMode As Boolean
    ' Re-entrancy control
    Private mbProcessing As Boolean

    '--- License settings
    Const ngCreatedBy As String = "CR"
    Const ngCreatedOn As String = "DT"
    Const ngAuthorizedBy As String = "AUTH"
    Const lanroVoName As String = "CLIENT"
    Const ngServerName As String = "SERV"
    Const ngDBMS As String = "DBMS"
    Const ngDatabaseName As String = "DBNAME"
    Const ngProductIndex As String = "PROD"
    Const ngActivationDate As String = "ACTDT"
    Const ngExpirationDate As String = "EXPDT"

    ' This constant was called ngUserLimit in the VB6 code, however, it is
    ' specific to the EMR Limits.
    Const ngLimitIndex As String = "LIMIT"
    ''' <summary>
    ''' Callers read this value through the Delimiter property.
    ''' </summary>
    Const ngDelimiter As String = "|"
    Private mobjDefinitions As ZENRERODefinitions
    Private mcTrans As MITAREXTransType
    ''' <summary>
    ''' The array has two elements, indexes 0 and 1, and only element 1 is filled before execution.
    ''' </summary>
    Private macTransTS(1) As MITAREXTransTSType
    Private miNumCols As Short
    Private mlNumRows As Integer
    Private masSQL(,) As String
    Private miRC As Short
    Private mbDBConnect As Boolean
    Private msLastError As String = String.Empty
    Private msAllErrors As String = String.Empty

    '--- License validation settings
    Dim meLastProductIndex As Product
    Dim mbLastLicenseValid As Boolean
    Private mbSetODBC As Boolean
    Private mabLicenseCache() As Boolean
    Private mbLicenseCached As Boolean

    ''' <summary>
    ''' COM clients can only create the object through the parameterless constructor, so the shared
    ''' objects are passed in here afterwards. This also resets the last-validation cache.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc,
                       ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)

        gcMisc = oMisc
        gcODBC = oODBC

        Call InitialSetup()

    End Sub

    Public Sub New()

        MyBase.New()

        mbDBConnect = InitODBC(Nothing, Nothing, Nothing, Nothing)

        Call InitialSetup()

    End Sub

    Public Sub New(ByVal gsLicDBDSN As String,
                    ByVal gsLicDBUser As String,
                    ByVal gsLicDBPassword As String)

        MyBase.New()

        mbDBConnect = InitODBC(Nothing, gsLicDBDSN, gsLicDBUser, gsLicDBPassword)

        Call InitialSetup()

    End Sub

    ''' <summary>
    ''' This uses the caller's objects and opens no connection of its own.
    ''' </summary>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc,
                   ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)

        MyBase.New()

        gcMisc = oMisc
        gcODBC = oODBC

        mbSetODBC = True

        Call InitialSetup()

    End Sub

    ''' <summary>
    ''' True skips the connection attempt entirely.
    ''' </summary>
    Public Sub New(ByVal bBypassODBC As Boolean)

        MyBase.New()

        If Not bBypassODBC Then

            mbDBConnect = InitODBC(Nothing, Nothing, Nothing, Nothing)

        End If

        Call InitialSetup()

    End Sub

    ''' <summary>
    ''' Every constructor and InitCom call this last, so its assignments replace anything set
    ''' earlier in them, including mbDBConnect and mbSetODBC.
    ''' </summary>
    Private Sub InitialSetup()

        mobjDefinitions = New ZENRERODefinitions

        ' Define a transaction object
        mcTrans = New MITAREXTransType

        mbDBConnect = False

        meLastProductIndex = Product.ngUndefined
        mbLastLicenseValid = False

        mbSetODBC = False

    End Sub

    Private Sub InitialDefinitions()

        ' Create an object instance
        mobjDefinitions = New ZENRERODefinitions

        ' Define a transaction object
        mcTrans = New MITAREXTransType

    End Sub

    Public Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB

        Get
            MMODBC = gcODBC
        End Get

        Set(ByVal Value As GalraNo.Epm.Components.Odbc.NGEPMCDB)

            ' The current connection is closed only when a different object is assigned. Assigning
            ' the same object keeps it open.
            If gcODBC IsNot Nothing AndAlso gcODBC.Equals(Value) = False Then
                DBDisconnect()
            End If

            gcODBC = Value
            mbSetODBC = True

        End Set
    End Property

    Public Property MMMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc

        Get
            MMMisc = gcMisc
        End Get

        Set(ByVal Value As GalraNo.Epm.Components.Misc.MITAREXMisc)
            gcMisc = Value
        End Set
    End Property

    Public ReadOnly Property Delimiter() As String

        Get
            Delimiter = ngDelimiter
        End Get
    End Property

    Public Property Definitions() As ZENRERODefinitions

        Get
            Definitions = mobjDefinitions
        End Get

        Set(ByVal Value As ZENRERODefinitions)
            mobjDefinitions = Value
        End Set
    End Property

    Public Property CreatedBy() As String

        Get
            CreatedBy = msCreatedBy
        End Get

        Set(ByVal Value As String)
            msCreatedBy = Value
        End Set
    End Property

    Public Property CoreLicenseCheck() As Boolean

        Get
            CoreLicenseCheck = mbCoreLicenseCheck
        End Get

        Set(ByVal Value As Boolean)
            mbCoreLicenseCheck = Value
        End Set
    End Property

    Public Property CreatedOn() As String

        Get
            CreatedOn = msCreatedOn
        End Get

        Set(ByVal Value As String)
            msCreatedOn = Value
        End Set
    End Property

    Public Property AuthorizedBy() As String

        Get
            AuthorizedBy = msAuthorizedBy
        End Get

        Set(ByVal Value As String)
            msAuthorizedBy = Value
        End Set
    End Property

    Public Property ClientName() As String

        Get
            ClientName = msClientName
        End Get

        Set(ByVal Value As String)
            msClientName = Value
        End Set
    End Property

    Public Property ServerName() As String

        Get
            ServerName = msServerName
        End Get

        Set(ByVal Value As String)
            msServerName = Value
        End Set
    End Property

    Public WriteOnly Property DBMSIndex() As Short

        Set(ByVal Value As Short)
            ' Any Short is accepted under Option Strict Off, with no range check against DBMSList.
            meDBMSIndex = Value
        End Set
    End Property

    Public Property DatabaseName() As String

        Get
            DatabaseName = msDatabaseName
        End Get

        Set(ByVal Value As String)
            msDatabaseName = Value
        End Set
    End Property

    Public Property ProductIndex() As Product

        Get
            ProductIndex = meProductIndex
        End Get

        Set(ByVal Value As Product)
            meProductIndex = Value
        End Set
    End Property

    Public Property ActivationDate() As String

        Get
            ActivationDate = msActivationDate
        End Get

        Set(ByVal Value As String)
            msActivationDate = Value
        End Set
    End Property

    Public Property ExpirationDate() As String

        Get
            ExpirationDate = msExpirationDate
        End Get

        Set(ByVal Value As String)
            msExpirationDate = Value
        End Set
    End Property

    Public ReadOnly Property LicenseKey() As String

        Get
            LicenseKey = msLicenseKey
        End Get
    End Property

    Public Property UtilMgrMode() As Boolean

        Get
            UtilMgrMode = mbUtilMgrMode
        End Get

        Set(ByVal Value As Boolean)
            mbUtilMgrMode = Value
        End Set
    End Property

    Public Property LicMgrMode() As Boolean

        Get
            LicMgrMode = mbLicMgrMode
        End Get

        Set(ByVal Value As Boolean)
            mbLicMgrMode = Value
        End Set
    End Property

    Public WriteOnly Property LicDBDSN() As String

        Set(ByVal Value As String)
            gsLicDBDSN = Value
        End Set
    End Property

    Public WriteOnly Property LicDBUser() As String

        Set(ByVal Value As String)
            gsLicDBUser = Value
        End Set
    End Property

    Public WriteOnly Property LicDBPassword() As String

        Set(ByVal Value As String)
            gsLicDBPassword = Value
        End Set
    End Property

    Public Function DBConnect() As Boolean

        mbDBConnect = InitODBC(Nothing, Nothing, Nothing, Nothing)

        DBConnect = mbDBConnect

    End Function

    Public Sub DBDisconnect()

        ' Only Disconnect if necessary.  This also limits the risk that an active transaction will
        ' be inadvertently terminated.

        If gcODBC IsNot Nothing Then

            ' Setting the field to Nothing makes a second call do nothing.
            gcODBC.DBDisconnect()
            gcODBC = Nothing

        End If

    End Sub

    Public Sub Initialize()

        ' Initializes only those values that relate to the license.
        '
        ' !!! WHEN ADDING A NEW VARIABLE TO THE INI FILE, BE SURE TO ADD IT HERE !!!

        msCreatedBy = String.Empty
        msCreatedOn = String.Empty
        msAuthorizedBy = String.Empty
        msClientName = String.Empty
        msServerName = String.Empty
        ' Index 0 is the only DBMS for which GetLicenseSQL builds a script. Mode flags,
        ' definitions and the validation cache are left untouched here.
        meDBMSIndex = 0
        msDatabaseName = String.Empty
        meProductIndex = Product.ngUndefined
        msActivationDate = String.Empty
        msExpirationDate = String.Empty

    End Sub

    Public Function DecryptPassword(ByVal sEncryptedPassword As String) As String

        Dim oBlowfish As New Blowfish

        ' This decrypts with the class-wide key, so the value must have been encrypted with that
        ' same key.
        Return oBlowfish.DecryptString(sEncryptedPassword, ngEncryptKey)

    End Function

    Public Function LimitUsed(ByVal eLimitIndex As Limit,
                              ByVal sProductLimits As String) As Boolean

        ' Returns true if the specified limit is in the product limits string

        If InStr(1, sProductLimits, "," & CStr(eLimitIndex) & ",") > 0 Then
            LimitUsed = True
        Else
            LimitUsed = False
        End If

    End Function

    Private Function EscapeSQL(ByVal sValue As String) As String

        ' Doubles single quotes so that a value can be placed inside a SQL string literal
        Return Replace(sValue, "'", "''")

    End Function

    Public Function GetLicenseSQL(ByVal sUserID As String,
                                  ByVal sProductID As String,
                                  ByVal sLicenseKey As String) As String

        '--- Builds a hard-coded SQL string to be used during a conversion to insert the 
        '    clients license into the Midtier.

        If meDBMSIndex = 0 Then
            Return "IF (SELECT count(*) FROM license_mstr WHERE product_id  = '" & EscapeSQL(sProductID) & "') = 0" & vbNewLine &
                   "    INSERT INTO license_mstr (product_id, license_key, created_by, modified_by, create_timestamp, modify_timestamp)" & vbNewLine &
                   "    VALUES ('" & EscapeSQL(sProductID) & "', '" & EscapeSQL(sLicenseKey) & "', '" & EscapeSQL(sUserID) & "', '" & EscapeSQL(sUserID) & "', getdate(), getdate())" & vbNewLine &
                   "ELSE" & vbNewLine &
                   "    UPDATE license_mstr SET license_key = '" & EscapeSQL(sLicenseKey) & "', modified_by = '" & EscapeSQL(sUserID) & "', modify_timestamp = getdate() WHERE product_id = '" & EscapeSQL(sProductID) & "'"
        Else
            Return String.Empty
        End If

    End Function

    Public Function ValidateLimit(ByVal eProductIndex As Product,
                                  ByVal eLimitIndex As Limit,
                                  ByVal bAddOne As Boolean) As Boolean

        ' Returns true if the current count, number of providers, physicians, or
        ' workstations for the specified productID is less or equal to the license limit.
        ' The count query must query the entire Midtier, not just one DBMS.
        ' This must be done by determining the DBMS location for the specified productID
        ' and running a count query in the master db against sysprocesses to find out how
        ' the Midtier processes are running and how many of them if any are using the specified
        ' productID.

        Dim bValidateLimit As Boolean = False
        Dim bRC As Boolean

        ' Only issue a db call if we need to
        If Not mbLastLicenseValid Or meLastProductIndex <> eProductIndex Then
            bRC = ValidateLicense(eProductIndex)
        End If

        mcTrans.Init()

        ' Improve performance of counts
        If mobjDefinitions.Limits(eLimitIndex).LimitType = LimitType.ngWorkstation Then
            mcTrans.Sql = GetWorkstationCountSQL(eProductIndex)
        Else
            mcTrans.Sql = GetLicenseDetailSQL(eProductIndex, eLimitIndex)
        End If

        mcTrans.GenSQL = gcODBC.mmUseSQL

        miRC = gcODBC.DBLoadArray(mcTrans, masSQL, miNumCols, mlNumRows, Nothing)

        ' Exactly one row counts as a result. Zero rows or several rows fall through to the error
        ' message, and the method returns False.
        If mlNumRows = 1 Then

            mobjDefinitions.Limits(eLimitIndex).CurrentCountValue = CInt(masSQL(1, 1))

            ' If the Note's indicate that an ID can be removed at any time, then there is no
            ' need to count against the limit before it is removed.  This is being done for
            ' RUS.  Remember, All RUS users are required to have an NGEPM license, therefore
            ' certain IDs can be removed at any time as they do not automatically affect the
            ' NGEPM licenses.  They do however have to be counted against the product license
            ' when added.  Many increases for existing clients are done when the number of billable
            ' underwriters increases.  Given that ReportCalls add underwriters to their roster
            ' as needed, it's best NOT to count them against the license limit at any time.

            If bAddOne Then

                ' An empty LimitValue means unlimited. It is tested before CInt, which would throw
                ' on an empty string.
                If mobjDefinitions.Limits(eLimitIndex).LimitValue = String.Empty Then

                    ' limit is unlimited
                    bValidateLimit = True

                Else

                    ' Is (count + 1 <= limit)?
                    If mobjDefinitions.Limits(eLimitIndex).CurrentCountValue + 1 <= CInt(mobjDefinitions.Limits(eLimitIndex).LimitValue) Then
                        bValidateLimit = True
                    End If

                End If
            Else

                If mobjDefinitions.Limits(eLimitIndex).LimitValue = String.Empty Then

                    ' Limit is unlimited
                    bValidateLimit = True

                Else

                    ' Is count less than or equal to the limit?
                    If mobjDefinitions.Limits(eLimitIndex).CurrentCountValue <= CInt(mobjDefinitions.Limits(eLimitIndex).LimitValue) Then
                        bValidateLimit = True
                    End If

                End If
            End If

        Else
            gcMisc.ShowMessageBox("Database error during validation on limit " & mobjDefinitions.Limits(eLimitIndex).LimitName & ".  Please contact GalraNo Customer Support.", MsgBoxStyle.Critical, "GalraNo License Validation")
        End If

        ValidateLimit = bValidateLimit

    End Function

    Public Function GetWorkstationCountSQL(ByVal eProductIndex As Product) As String

        ' Direct SQL to count the number of active workstations on a database that are found in the
        ' sysprocesses table for a specific DBMS.

        If gcODBC.DBMS = 0 Then

            Dim sSPREF As String = "Select count(distinct hostname) from master.dbo.sysprocesses sp (nolock), master.dbo.sysdatabases sd (nolock) where sp.dbid = sd.dbid and sd.name = '" & gcODBC.DBName & "' and program_name like "

            Select Case eProductIndex

                ' Do not count NG EHR Monitor
                Case Product.ngEPM
                    Return sSPREF & "'GalraNo%EPM%'"
                Case Product.ngEMR, Product.ngGalraNoEMRExpress
                    Return sSPREF & "'GalraNo EHR %' and program_name <> 'GalraNo® EMR Application  '"
                Case Product.ngEAS
                    Return sSPREF & "'GalraNo EPM %' and program_name <> 'GalraNo EPM'"
                Case Product.ngICS
                    Return sSPREF & "'GalraNo%ICS%'"
                Case Product.ngICSRemoteScanning
                    Return sSPREF & "'GalraNo ICS Remote Scanning %'"
                Case Product.ngOptik
                    Return sSPREF & "'GalraNo Optik %' and program_name <> 'GalraNo Optik'"
                Case Else
                    Return Nothing
            End Select

        Else

            Return Nothing

        End If

    End Function

    Public Function AddLicenseDetail(ByVal eProductIndex As Product,
                                     ByVal eLimitIndex As Limit,
                                     ByVal sID As String) As Boolean

        ' We need to ensure that there is a value to add.  Overrides have the potential to
        ' add a null ID to the detail table.
        If String.IsNullOrEmpty(sID) Then
            gcMisc.ShowMessageBox("Error: Cannot insert null or empty license_detail limit value.", MsgBoxStyle.Critical, "GalraNo License Validation")
            AddLicenseDetail = False
            Exit Function
        End If

        ' Create a transaction object
        macTransTS(1) = New MITAREXTransTSType
        macTransTS(1).Init()

        ' Add the license key into the Midtier
        macTransTS(1).Sql = GetAddLicenseDetailSQL(eProductIndex, eLimitIndex, sID)
        macTransTS(1).Signature = SignatureFormat.ngSFUseDBName

        miRC = gcODBC.DBExecManyTS(macTransTS, False, False)
        ' Only a return code of -1 counts as success. Any other code returns False.
        If miRC = -1 Then
            AddLicenseDetail = True
        Else
            AddLicenseDetail = False
        End If

    End Function

    Public Function DeleteLicenseDetail(ByVal eProductIndex As Product,
                                        ByVal eLimitIndex As Limit,
                                        ByVal sID As String) As Boolean

        ' Create a transaction object
        macTransTS(1) = New MITAREXTransTSType
        macTransTS(1).Init()

        macTransTS(1).Sql = GetDeleteLicenseDetailSQL(eProductIndex, eLimitIndex, sID)
        macTransTS(1).Signature = SignatureFormat.ngSFUseDBName

        miRC = gcODBC.DBExecManyTS(macTransTS, False, False)

        If miRC = -1 Then
            DeleteLicenseDetail = True
        Else
            DeleteLicenseDetail = False
        End If

    End Function

    Public Sub ProcessValidateID(ByVal bRC As Boolean)

        ' If there were no errors, then there is nothing more that we need to do.

        ' If bRC is False, then there is at least 1 error that is reported in
        ' the NGLicense object.

        If bRC = False Then

            ' Report all known errors to the user
            gcMisc.ShowMessageBox(msLastError, MsgBoxStyle.Critical, "GalraNo License Validation")
        End If

    End Sub

    Public Function GetName(ByVal eLimitIndex As Limit,
                            ByVal sID As String) As String

        ' Returns NGLimits(eLimitIndex).NameSQL string with $ replaced by the value of ID

        If mobjDefinitions.Limits(eLimitIndex).LimitType = LimitType.ngWorkstation Then
            GetName = sID
        Else

            mcTrans.Init()
            mcTrans.Sql = ReplaceString(mobjDefinitions.Limits(eLimitIndex).NameSQL, "$", EscapeSQL(sID))
            mcTrans.GenSQL = gcODBC.mmUseSQL

            miRC = gcODBC.DBLoadArray(mcTrans, masSQL, miNumCols, mlNumRows, Nothing)

            If mlNumRows = 1 Then
                GetName = masSQL(1, 1)
            Else
                GetName = sID
            End If

        End If

    End Function

    Public Function UseLimitedUserLicensing() As Boolean

        ' Purpose:
        '   Find out whether or not the entire Midtier needs to stick to the License Limits.

        Dim bUseLimitedUserLicensing As Boolean = False
        Dim asSQL(,) As String

        ' Build the query against the sys_info table
        With mcTrans

            .Init()

            ' Select clause options
            .Trans = "SELECT"

            .Table = "sys_info"
            .Columns = "limited_user_lic_ind"

        End With

        ' Retrieve the data
        miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asSQL, miNumCols, mlNumRows, Nothing))

        If mlNumRows = 1 Then
            ' The value is trimmed and compared case-insensitively, so " y " gives True. No row,
            ' several rows or any other value gives False.
            If UCase(Trim(asSQL(1, 1))) = "Y" Then
                bUseLimitedUserLicensing = True
            Else
                bUseLimitedUserLicensing = False
            End If
        Else
            bUseLimitedUserLicensing = False
        End If

        UseLimitedUserLicensing = bUseLimitedUserLicensing

    End Function


    Public Function ValidateActiveWorkstations(ByVal eProductIndex As Product,
                                               ByVal eWorkstationLimit As Limit,
                                               ByVal eUserLimit As Limit) As Boolean

        ' Returns true if the current active workstations is less or equal to the license workstation limit.
        ' Does not take into account if multiple user IDs sign into the same workstation.

        ' Note: We only currently support the EPM CIS method of counting only the user IDs that have been
        ' active in the last 24 hours against the number of user licenses.

        Dim asSQL(,) As String = Nothing
        Dim lCount1, lCount2 As Integer
        Dim bValidateActiveWorkstations As Boolean = False

        'Use WS table
        With mcTrans
            .Init()

            ' Select clause options
            .Trans = "SELECT"
            .Table = "active_stations"
            .Columns = "distinct user_id"
            ' Only rows for this numeric product ID whose create_timestamp is at most one day old
            ' by the database's date difference are read.
            .Where = "WHERE product_id = " & CStr(eProductIndex) & " and " & gcODBC.GetDBDateDiff("d", "create_timestamp", "getdate()", "") & " <= 1"

        End With

        miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asSQL, miNumCols, mlNumRows, Nothing))

        ' Is the number of user IDs that have been active in the last 24 hours
        ' less than or equal the maximum user recorded in the license file?
        For lCount1 = 1 To mlNumRows
            If ValidateID(eProductIndex, eUserLimit, asSQL(1, lCount1)) = True Then lCount2 = lCount2 + 1
        Next lCount1

        ' Do not compare the number of active user IDs to limit value,
        ' compare it to the number of user IDs that have permission to enter the
        ' software.

        ' Is MAX_WS unlimited?
        If mobjDefinitions.Limits(eWorkstationLimit).LimitValue = String.Empty Then

            ' Yes, unlimited number of active workstations (user logins).  Set the result to True
            bValidateActiveWorkstations = True

        Else
            ' No, not unlimited.  Check the current number the various limits against the limit value.

            ' Is the number of user IDs that have been active in the last 24 hours
            ' less than or equal the maximum user recorded in the license file?
            If lCount2 <= mobjDefinitions.Limits(eWorkstationLimit).LimitValue Then
                bValidateActiveWorkstations = True
            Else
                bValidateActiveWorkstations = False
            End If

        End If

        ValidateActiveWorkstations = bValidateActiveWorkstations

    End Function

End Class
