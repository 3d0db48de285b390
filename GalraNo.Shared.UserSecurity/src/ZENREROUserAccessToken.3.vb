Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.[Shared].UserSecurity
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System.DirectoryServices.AccountManagement
Imports GalraNo.Core
Imports GalraNo.Data

Partial Public Class ZENREROUserAccessToken

    'Private types and members
    'System Information Group 2 permissions

    Private moPermissionSet As GalraNo.[Shared].PermissionSets.PermissionSet

    'MAR 4581 - Single Sign On Support
    Private Function CreateGalraNoGatewaySSOClient() As GatewaySSO.GalraNoGatewaySSOClient
        'Real channel
        Dim securityMode As System.ServiceModel.BasicHttpSecurityMode = System.ServiceModel.BasicHttpSecurityMode.None
        If String.Equals(New Uri(SSOUrl).Scheme, Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase) Then
            securityMode = System.ServiceModel.BasicHttpSecurityMode.Transport
        End If
        Dim bind As System.ServiceModel.Channels.Binding = New System.ServiceModel.BasicHttpBinding(securityMode)
        Dim point As System.ServiceModel.EndpointAddress = New System.ServiceModel.EndpointAddress(SSOUrl)

        Dim client As New GatewaySSO.GalraNoGatewaySSOClient(bind, point)
        Return client

    End Function

    Private Sub SSOError(ByVal errorMsg As String, ByVal ex As Exception)
        MsgBox(errorMsg, MsgBoxStyle.Critical, "AMA SSO Token Login Failure")

        If ex IsNot Nothing Then
            errorMsg = errorMsg & vbCrLf & "Exception: " & ex.Message
        End If

        WriteToLogFile(mbSSOErrorLog, errorMsg)
    End Sub


    Private Sub SSOLog(ByVal logMsg As String)
        logMsg = "AMA SSO Token Login Log: " & logMsg

        WriteToLogFile(mbSSOErrorLog, logMsg)
    End Sub

    Private Sub StartupSSOLog()
        SSOLog("Full command-line received: " & System.Environment.CommandLine)
    End Sub

    ''' <summary>
    ''' 'Overrides in interface cannot be Shared
    ''' 'MAR 4581 - Single Sign On Support
    ''' Validates the given AMA single sign on token against the SSO server and returns the user_id from the AD/User Mapper
    ''' This method will attempt to convert the acuired NG user id to the NG user token.
    ''' </summary>
    ''' <param name="sToken">Unique AMA token that represents the user on the AD/User Mapper</param>
    ''' <returns>USER_VALIDATION_ERROR_CODES </returns>
    ''' <remarks></remarks>
    Public Function VerifyToken(ByVal sToken As String) As USER_VALIDATION_ERROR_CODES Implements IUserAccessToken.VerifyToken
        WriteToLoginLogFile("Entering VerifyToken")
        StartupSSOLog()

        Dim it As New StringBuilder
        Dim pars As New List(Of SmartParam)

        Dim retCode As USER_VALIDATION_ERROR_CODES = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED

        Try
            'Make server call to retrieve user_id from AD/User Mapper
            Dim client = CreateGalraNoGatewaySSOClient()
            Try
                msUserID = client.VerifyToken(sToken)
                client.Close()
            Catch
                client.Abort()
                Throw
            End Try
            If msUserID = "-1" Then
                SSOError("Unable to Authenticate Single Sign on", New Exception("AMA SSO Token rejected: " & sToken))
                Return USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
            Else
                SSOLog("AMA SSO Token accepted: " & sToken & " - user id returned: " & msUserID)
            End If

        Catch exc As Exception
            SSOError("The GalraNo Gateway SSO - AMA token verification service call failed.", exc)
            Return USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
        End Try

        pars.Add(New SmartParam("@user_id", msUserID, ParameterDirection.Input))

        it.Append("SELECT last_name,first_name FROM user_mstr where user_id = @user_id ")

        Using db As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
            Using dr = New SmartDataReader(it.ToString, db, pars.ToArray())
                If dr.Read Then
                    SSOLog("GalraNo user found: " & dr("last_name").GetString() & ", " & dr("first_name").GetString())
                Else
                    SSOError("The GalraNo Gateway SSO - AMA token verification service returned an invalid user_id: (" & msUserID & ").", New Exception("No user_mstr record for user_id:" & msUserID))
                    Return USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                End If
            End Using
        End Using

        Dim bool As Boolean

        bool = GetPracticeList(Nothing, Nothing, CInt(msUserID))

        'is for userServiceMapping
        If bool = True Then
            If String.IsNullOrEmpty(GSMEnterpriseID) Or String.IsNullOrEmpty(GSMPracticeID) Then
                If EntPractCancelled = True Then Exit Function
                MessageBox.Show("Invalid enterprise and/or practice.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            Else
                msEnterpriseID = GSMEnterpriseID
                msPracticeID = GSMPracticeID
            End If
            'practice_to_user_mstr_assoc record exists the practice from table will be used but let the user be able to override it in the form
        End If


        ClearSecurity()

        pars.Clear()
        pars.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))
        pars.Add(New SmartParam("@user_id", msUserID, ParameterDirection.Input))

        it = it.Clear
        it.Append("SELECT sg.enterprise_id, sg.practice_id, um.user_id, ugx.group_id, um.pin_id, um.login_id, um.password, um.privacy_level, um.last_logon_date, ")
        it.Append("e.enterprise_name, p.practice_name ")
        it.Append("FROM security_groups sg, user_group_xref ugx, user_mstr um, enterprise e, practice p ")
        it.Append("WHERE sg.group_id = ugx.group_id ")
        it.Append("AND um.user_id = ugx.user_id ")
        it.Append("AND sg.practice_id = @practice_id ")
        it.Append("AND p.practice_id = sg.practice_id ")
        it.Append("AND e.enterprise_id = sg.enterprise_id ")
        it.Append("AND um.user_id = @user_id ")
        it.Append("AND um.delete_ind = 'N' ")

        Using db As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
            Using dr = New SmartDataReader(it.ToString, db, pars.ToArray())
                If dr.Read Then
                    'BUG 4944 : BOG inits user group items.
                    If Not Me.ValidateLicense(msEnterpriseID, msPracticeID, CInt(msUserID)) Then
                        retCode = USER_VALIDATION_ERROR_CODES.LICENSE_ERROR
                    Else
                        retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                        mlPrivacyLevel = dr("privacy_level").GetInt32Safe()
                        If Not dr("group_id").IsDBNull Then
                            msGroupID = dr("group_id").GetString
                        End If
                        msLoginID = dr("login_id").GetString
                        msUserName = msLoginID
                        msEnterpriseName = dr("enterprise_name").GetString
                        msPracticeName = dr("practice_name").GetString
                        msEncryptedPassword = dr("password").GetString
                        msEncryptedPinID = dr("pin_id").GetString.Trim
                        If dr("last_logon_date").GetString.Trim.Length > 0 Then
                            gsLastLogonDate = dr("last_logon_date").GetString.Trim
                        Else
                            gsLastLogonDate = System.DateTime.Now.ToString("yyyyMMdd")
                        End If
                        LoadSecurityAndPermissions()
                    End If
                Else
                    retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                End If
            End Using
        End Using ' db

        Return retCode

    End Function

    ''' <summary>
    ''' '
    ''' </summary>
    ''' <param name="sUserID"></param>
    ''' <param name="sLoginID"></param>
    ''' <param name="sPracticeID"></param>
    ''' <param name="sEnterPriseID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LoginUserTemp(ByVal sUserID As Int32, ByVal sLoginID As String, ByVal sPracticeID As String, ByVal sEnterPriseID As String) As Boolean Implements IUserAccessToken.LoginUserTemp

        msLoginID = sLoginID
        msUserID = sUserID
        msEnterpriseID = sEnterPriseID
        msPracticeID = sPracticeID

        LoadSecurityAndPermissions()
        Return True
    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sUserID"></param>
    ''' <param name="sPracticeID"></param>
    ''' <returns>boolean - validated</returns>
    ''' <remarks></remarks>
    Public Function LoginUser(ByVal sUserID As String, ByVal sPracticeID As String) As Boolean Implements IUserAccessToken.LoginUser
        Dim retCode As USER_VALIDATION_ERROR_CODES
        Dim sPassword As String = String.Empty
        Dim it As New StringBuilder
        Dim bReturn As Boolean = False
        Dim pars As New List(Of SmartParam)
        Try
            WriteToLoginLogFile("Entering ZENREROUserAccessToken.LoginUser sUserID=" & sUserID & " prac=" & sPracticeID)
            retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
            ClearSecurity()
            pars.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))
            pars.Add(New SmartParam("@user_id", Convert.ToInt32(sUserID.Trim), ParameterDirection.Input))

            it.Append("SELECT sg.enterprise_id, sg.practice_id, um.user_id, ug.group_id, um.pin_id, ")
            it.Append("um.login_id, um.password, um.privacy_level, um.last_logon_date ")
            it.Append("FROM security_groups sg, user_group_xref ug, user_mstr um ")
            it.Append("WHERE sg.group_id = ug.group_id ")
            it.Append("AND um.user_id = ug.user_id ")
            it.Append("AND sg.practice_id = @practice_id ")
            it.Append("AND um.user_id = @user_id")

            Using db As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                Using dr = New SmartDataReader(it.ToString, db, pars.ToArray())
                    If dr.Read Then ' Valid User
                        mlPrivacyLevel = dr("privacy_level").GetInt32Safe()
                        msEnterpriseID = dr("enterprise_id").GetString
                        msPracticeID = sPracticeID
                        msUserID = sUserID.Trim
                        If dr("last_logon_date").GetString.Trim.Length > 0 Then
                            gsLastLogonDate = dr("last_logon_date").GetString.Trim
                        Else
                            gsLastLogonDate = DateTime.Now.ToString("yyyyMMdd")
                        End If

                        If Not dr("group_id").IsDBNull Then
                            msGroupID = Convert.ToString(dr("group_id").GetInt32Safe())
                        End If
                        msLoginID = dr("login_id").GetString.Trim
                        msEncryptedPassword = dr("password").GetString.Trim
                        msEncryptedPinID = dr("pin_id").GetString.Trim
                        LoadSecurityAndPermissions()
                        retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                    Else
                        retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                    End If
                End Using 'dr
            End Using 'db

            If retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then
                bReturn = True
                GalraNo.Audit.Client.AuditLog.SetContext(ProductDescription, msEnterpriseID, msPracticeID, CInt(msUserID), UserName)
            End If
        Finally

        End Try
        WriteToLoginLogFile("Returning ZENREROUserAccessToken.LoginUser msUserID=" & msUserID & " msPracticeID=" & msPracticeID)
        LoginUser = bReturn

    End Function
    ''' <summary>
    ''' Tears down permissions.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearPermissions() Implements IUserAccessToken.ClearPermissions
        moPermissionSet = Nothing
        moPermissionSet = New GalraNo.[Shared].PermissionSets.PermissionSet
        mcolSecurityItems = Nothing
        mcolSecurityItems = New ZENREROSecurityItems
        moPermissionSet.ClearPermissions()
    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sEnterpriseID"></param>
    ''' <param name="sPracticeID"></param>
    ''' <param name="lUserID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValidateLicense(ByVal sEnterpriseID As String, ByVal sPracticeID As String, ByVal lUserID As Int32) As Boolean Implements IUserAccessToken.ValidateLicense
        Dim sMsg As String = String.Empty
        Dim bReturn As Boolean = False 'assume fail
        Dim eValidate As ZENREROLicense.ValidateLoginInfoMsg

        ' MAR EMR exemption - Security team will not respect our recommendation on this
        If meProduct <> -1 And meProduct <> CType(91, Product) And meProduct <> CType(41, Product) Then

            If mbSetLicense = False Then
                mobjLicense = New GalraNo.[Shared].Licensing.License.ZENREROLicense
            End If
            '-- Bug 4472
            If mbCoreLicenseCheck = True Then


                mobjLicense.CoreLicenseCheck = True 'set before first call
                'check to see if user is valid for EPM, EMR and EAS.  If so, return true
                If mobjLicense.ValidateLoginInfo(Product.ngEPM, CStr(lUserID), sEnterpriseID, sPracticeID) = ZENREROLicense.ValidateLoginInfoMsg.ngValidateLoginInfoMsgSuccess Or mobjLicense.ValidateLoginInfo(Product.ngEMR, CStr(lUserID), sEnterpriseID, sPracticeID) = ZENREROLicense.ValidateLoginInfoMsg.ngValidateLoginInfoMsgSuccess Or mobjLicense.ValidateLoginInfo(Product.ngEAS, CStr(lUserID), sEnterpriseID, sPracticeID) = ZENREROLicense.ValidateLoginInfoMsg.ngValidateLoginInfoMsgSuccess Then
                    bReturn = True

                Else
                    MsgBox("GalraNo License Validation Failed.  GalraNo EPM, EMR, or EAS must be licensed to use this application.", MsgBoxStyle.Exclamation, MESSAGE_BOX_TITLE)
                    bReturn = False
                End If

            Else
                eValidate = mobjLicense.ValidateLoginInfo(meProduct, CStr(lUserID), sEnterpriseID, sPracticeID)
                mobjLicense.ProcessValidateLoginInfo(eValidate)

                If eValidate <> 0 Then
                    'BUG 4073/3514 - Changed message box title to VB6 application
                    MsgBox("GalraNo License Validation Failed.  User must be licensed to use this application.", MsgBoxStyle.Exclamation, MESSAGE_BOX_TITLE)
                    bReturn = False
                Else
                    bReturn = True
                End If
            End If

            If bReturn Then
                LoadLicenseCache()
            End If

            If (mobjLicense IsNot Nothing) And (mbSetLicense = False) Then
                'don't logoff if in EDICommands
                mobjLicense.DBDisconnect()
                mobjLicense = Nothing
            End If
        Else
            Return True
        End If
        Return bReturn
    End Function

    Friend Function IsUserLicensedForProduct(product As Product, limit As Limit, userIdToCheck As Integer) As Boolean
        Dim lic As ZENREROLicense = Me.mobjLicense

        Return lic.ValidateID(product, limit, CStr(userIdToCheck))
    End Function

    Public Function IsProductLicensed(ByVal iProduct As Int32) As Boolean Implements IUserAccessToken.IsProductLicensed

        IsProductLicensed = False
        Dim iLow As Int32
        Dim iHigh As Int32

        iLow = LBound(mabIsProductLicensedCache)
        iHigh = UBound(mabIsProductLicensedCache)

        If iLow > iProduct OrElse iHigh < iProduct Then
            Return False ' was specified limit is NOT highest limit or it is lower than lowest limit.
        End If

        Return mabIsProductLicensedCache(iProduct)
    End Function
    Public Function IsLimitUnlimited(ByVal iLimit As Int32) As Boolean Implements IUserAccessToken.IsLimitUnlimited
        'TFS5968 - looks like we haven't determined if products are licensed yet.
        If mabIsLimitUnlimitedCache Is Nothing Then
            Return False
        End If

        Dim iLow As Int32
        Dim iHigh As Int32

        iLow = LBound(mabIsLimitUnlimitedCache)
        iHigh = UBound(mabIsLimitUnlimitedCache)

        If iLow > iLimit OrElse iHigh < iLimit Then
            Return False ' was specified limit is NOT highest limit or it is lower than lowest limit.
        End If

        Return mabIsLimitUnlimitedCache(iLimit)
    End Function
    Private Sub LoadLicenseCache()
        Dim ProductLimits() As String
        Dim ThisLimit As Limit
        Dim ThisProduct As Product
        Dim LimitSetPosition As Short
        Dim LimitsStr As String
        ReDim mabIsProductLicensedCache(mobjLicense.Definitions.ProductCount - 1)
        ReDim mabIsLimitUnlimitedCache(mobjLicense.Definitions.LimitCount - 1)

        For ThisProduct = 0 To mobjLicense.Definitions.ProductCount - 1
            If mobjLicense.ValidateLicense(ThisProduct) = True Then
                mabIsProductLicensedCache(ThisProduct) = True
                'Find All Limits for given product and determine unlimited
                'Limits stored like [1,2,3,4,] [3,5,7,12,] This is parsed into MyLimits(x) array
                'grab limit code with after parsing MyLimits into 
                'limit code from  MyLimits(x)

                LimitsStr = mobjLicense.Definitions.Products(ThisProduct).ProductLimits
                If LimitsStr <> Nothing Then
                    ProductLimits = Split(Mid(LimitsStr, 2, Len(LimitsStr) - 2), ",")
                    For LimitSetPosition = 0 To UBound(ProductLimits)
                        ThisLimit = CShort(ProductLimits(LimitSetPosition))
                        Select Case mobjLicense.Definitions.Limits(ThisLimit).LimitValue
                            'max accounts
                            Case Nothing
                                '0 constant means value is unlimited.
                                mabIsLimitUnlimitedCache(ThisLimit) = True 'must be true for reverse case
                            Case Else
                                mabIsLimitUnlimitedCache(ThisLimit) = False
                        End Select
                    Next
                End If
            Else
                mabIsProductLicensedCache(ThisProduct) = False
            End If
        Next
    End Sub
#Region "validate license key"
    Public Function IsLicenseKeyValid(ByVal productID As Integer) As Boolean Implements IUserAccessToken.IsLicenseKeyValid
        'ValidLicense means no error and not expired 
        If mobjLicense Is Nothing Then
            mobjLicense = New GalraNo.[Shared].Licensing.License.ZENREROLicense
            mobjLicense.InitializeLicenseCache()
        End If

        Dim result As Integer = mobjLicense.DecryptLicense( _
            (mobjLicense.Definitions.Products(CType(productID, Product)).LicenseKey))

        If result <> 0 Then
            Return False '*NG00001
        Else
            Return True
        End If

    End Function

#End Region
    Public Sub ClearSecurity() Implements IUserAccessToken.ClearSecurity
        moPermissionSet = Nothing
        moPermissionSet = New GalraNo.[Shared].PermissionSets.PermissionSet
        mcolSecurityItems = Nothing
        mcolSecurityItems = New ZENREROSecurityItems
    End Sub

    Public Sub LoadGroupPermissions()

        Dim it As StringBuilder = New StringBuilder
        Dim pars As New List(Of SmartParam)

        Dim uSecItem As ZENREROSecurityItem
        Dim psUserTempPerms As GalraNo.[Shared].PermissionSets.PermissionSet
        Dim sGroupToken As String
        Dim sSecurityItemToken As String
        Dim iLoop As Short
        Dim bHasRow As Boolean
        Dim sRowGroupID As String
        Dim iColPos As Short
        Dim lMaxColPos As Short
        Dim uParentSecItem As ZENREROSecurityItem
        Dim sParentToken As String
        Dim ePositionType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE
        Dim eSecItemType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE
        Dim eParentSecItemType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE

        Try
            'Find the total number of group permissions to retrieve

            pars.Add(New SmartParam("@UserID", msUserID, ParameterDirection.Input))
            pars.Add(New SmartParam("@EnterpriseID", msEnterpriseID, ParameterDirection.Input))
            pars.Add(New SmartParam("@PracticeID", msPracticeID, ParameterDirection.Input))

            it.Append("SELECT max(gperms.seqno) ")
            it.Append("From gperms, user_group_xref, security_groups ")
            it.Append("WHERE (user_group_xref.user_id=@UserID) AND ")
            it.Append("(user_group_xref.group_id = gperms.group_id)AND ")
            it.Append("(gperms.group_id = security_groups.group_id AND ")
            it.Append("security_groups.enterprise_id =@EnterpriseID AND ")
            it.Append("security_groups.practice_id =@PracticeID) ")

            Using db As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                Dim temp = db.ExecuteSmartValue(it.ToString, pars.ToArray)
                If temp.Value IsNot Nothing Then
                    lMaxColPos = CShort(temp.GetInt32Safe)
                Else
                    lMaxColPos = PermissionSets.PermissionSet.MAX_GROUP_PERMISSIONS
                End If
            End Using

            pars.Clear()
            pars.Add(New SmartParam("@user_id", msUserID, ParameterDirection.Input))
            pars.Add(New SmartParam("@enterprise_id", msEnterpriseID, ParameterDirection.Input))
            pars.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))

            it = it.Clear
            it.Append("SELECT user_group_xref.user_id, gperms.group_id, gperms.seqno, gperms.info ")
            it.Append("FROM gperms, user_group_xref, security_groups ")
            it.Append("WHERE user_group_xref.user_id = @user_id ")
            it.Append("AND user_group_xref.group_id = gperms.group_id ")
            it.Append("AND gperms.group_id = security_groups.group_id ")
            it.Append("AND security_groups.enterprise_id = @enterprise_id ")
            it.Append("AND security_groups.practice_id = @practice_id ")
            it.Append("ORDER BY gperms.group_id, seqno ")

            Using db As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                Using dr = New SmartDataReader(it.ToString, db, pars.ToArray())
                    bHasRow = dr.Read
                    Do While bHasRow
                        'For all group permissions
                        psUserTempPerms = New GalraNo.[Shared].PermissionSets.PermissionSet
                        sRowGroupID = dr("group_id").GetString
                        Do
                            iColPos = dr("seqno").GetInt32Safe()
                            If iColPos < 5 Then
                                iColPos = iColPos - 1
                                ePositionType = PermissionSets.PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN
                            Else
                                iColPos = iColPos - 5
                                ePositionType = PermissionSets.PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN 'use as 0 index vs standard 1 index
                            End If

                            psUserTempPerms.MergePermissionString(iColPos, ePositionType, dr("info").GetString)
                            bHasRow = dr.Read()
                        Loop While bHasRow AndAlso dr("group_id").GetString = sRowGroupID 'go to next field in permission set

                        'for all security items, set the group portion of permissions based on security structure
                        For Each uSecItem In mcolSecurityItems.Values
                            eSecItemType = PermissionSets.PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN
                            Select Case uSecItem.ItemType
                                Case "T"
                                    eSecItemType = PermissionSets.PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN
                                Case "D"
                                    eSecItemType = PermissionSets.PERMISSION_TOKEN_TYPE.DOCUMENT_TOKEN
                            End Select

                            sGroupToken = psUserTempPerms.GetToken(eSecItemType, uSecItem.PermissionPosition)
                            sSecurityItemToken = sGroupToken

                            'if the security item has a parent
                            uParentSecItem = uSecItem.ParentSecurityItem
                            Do Until uParentSecItem Is Nothing
                                'get parent item
                                'get the permission token as a long value
                                eParentSecItemType = PermissionSets.PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN
                                Select Case uParentSecItem.ItemType
                                    Case "T"
                                        eParentSecItemType = PermissionSets.PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN
                                    Case "D"
                                        eParentSecItemType = PermissionSets.PERMISSION_TOKEN_TYPE.DOCUMENT_TOKEN
                                End Select
                                If IsSysInfoHideEncVoidIndSet And eParentSecItemType = PermissionSets.PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN And uParentSecItem.PermissionPosition = ZENREROSecurityItems.SECURITY_ITEM_ENC_VOID_IND Then
                                    'if the ability to view voidind encounters is set in system_info, set the parent token to 64
                                    sParentToken = 64
                                Else
                                    sParentToken = psUserTempPerms.GetToken(eParentSecItemType, uParentSecItem.PermissionPosition)
                                End If
                                'and the parent permission token with the groups security item token
                                sSecurityItemToken = CStr(CShort(sParentToken) And CShort(sSecurityItemToken))
                                uParentSecItem = uParentSecItem.ParentSecurityItem
                            Loop

                            'if the security item permission is different than the group permission, update the group permission
                            If sSecurityItemToken <> sGroupToken Then
                                psUserTempPerms.UpdateToken(eSecItemType, uSecItem.PermissionPosition, sSecurityItemToken)
                            End If

                        Next uSecItem

                        'bug 2508 fix...do the collapse to column position 1 here below the permission string from group store procedure
                        For iLoop = 1 To lMaxColPos
                            If iLoop < 5 Then
                                iColPos = iLoop - 1
                                ePositionType = PermissionSets.PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN
                            Else
                                iColPos = iLoop - 5
                                ePositionType = PermissionSets.PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN 'use as 0 index vs standard 1 index
                            End If

                            moPermissionSet.MergePermissionString(iColPos, ePositionType, psUserTempPerms.GetPermissionString(iColPos, ePositionType))

                        Next
                    Loop
                End Using
            End Using

            'Load the security item and locations in the group tab fields
            Me.LoadSecurityGroupInfo()
            Me.LoadLocationOverrides()
        Finally
        End Try
    End Sub
End Class
