' The half of ZENREROLicense that its other file and the suite's callers use and no file declares,
' written from those callers: reading the licences stored in license_mstr, decrypting and parsing
' one (DecryptLicense), the product check (ValidateLicense), the per-ID check (ValidateID), the
' sign-on check (ValidateLoginInfo / ProcessValidateLoginInfo) and the license_detail statements.
' A product passes only with a stored licence that decrypts, names that product, names this
' database and is inside its activation and expiration dates.
Imports GalraNo.[Shared].Crypto

Partial Public Class ZENREROLicense

    ''' <summary>
    ''' Reads every stored licence (license_mstr) into the product definitions, keyed by ProductID,
    ''' and clears what earlier validations remembered.
    ''' </summary>
    Public Sub InitializeLicenseCache()
        Dim asSQL(,) As String = Nothing
        Dim i As Integer

        ReDim mabLicenseCache(ZENRERODefinitions.ngProductCount)
        meLastProductIndex = Product.ngUndefined
        mbLastLicenseValid = False

        For i = 0 To ZENRERODefinitions.ngProductCount - 1
            If mobjDefinitions.Products(CType(i, Product)) IsNot Nothing Then
                mobjDefinitions.Products(CType(i, Product)).LicenseKey = String.Empty
                mobjDefinitions.Products(CType(i, Product)).Validated = False
                mobjDefinitions.Products(CType(i, Product)).ValidLicense = False
            End If
        Next i

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "license_mstr"
            .Columns = "product_id, license_key"
        End With
        miRC = gcODBC.DBLoadArray(mcTrans, asSQL, miNumCols, mlNumRows, Nothing)

        For lRow As Integer = 1 To mlNumRows
            For i = 0 To ZENRERODefinitions.ngProductCount - 1
                If mobjDefinitions.Products(CType(i, Product)) IsNot Nothing AndAlso _
                   String.Equals(Trim(asSQL(1, lRow)), mobjDefinitions.Products(CType(i, Product)).ProductID, StringComparison.OrdinalIgnoreCase) Then
                    mobjDefinitions.Products(CType(i, Product)).LicenseKey = Trim(asSQL(2, lRow))
                End If
            Next i
        Next lRow

        mbLicenseCached = True
    End Sub

    ''' <summary>
    ''' Decrypts a licence key and loads its fields (CR, DT, AUTH, CLIENT, SERV, DBMS, DBNAME, PROD,
    ''' ACTDT, EXPDT and LIMITn) into this object. Returns a DecryptCodes value.
    ''' </summary>
    Public Function DecryptLicense(ByVal sLicenseKey As String) As Integer
        Dim sText As String
        Dim oBlowfish As New Blowfish

        Initialize()
        msLicenseKey = sLicenseKey
        If String.IsNullOrEmpty(sLicenseKey) Then Return DecryptCodes.ngFailedDecryption

        Try
            sText = oBlowfish.DecryptString(sLicenseKey, ngEncryptKey)
        Catch ex As Exception
            Return DecryptCodes.ngFailedDecryption
        End Try
        If String.IsNullOrEmpty(sText) OrElse InStr(sText, "=") = 0 Then Return DecryptCodes.ngFailedDecryption

        Try
            Dim bProduct As Boolean = False
            For Each sField As String In Split(sText, ngDelimiter)
                Dim iEq As Integer = InStr(sField, "=")
                If iEq < 2 Then Continue For
                Dim sName As String = UCase(Trim(Left(sField, iEq - 1)))
                Dim sValue As String = Trim(Mid(sField, iEq + 1))
                Select Case sName
                    Case ngCreatedBy : msCreatedBy = sValue
                    Case ngCreatedOn : msCreatedOn = sValue
                    Case ngAuthorizedBy : msAuthorizedBy = sValue
                    Case lanroVoName : msClientName = sValue
                    Case ngServerName : msServerName = sValue
                    Case ngDBMS : If IsNumeric(sValue) Then meDBMSIndex = CInt(sValue) Else Return DecryptCodes.ngBadContent
                    Case ngDatabaseName : msDatabaseName = sValue
                    Case ngProductIndex
                        If Not IsNumeric(sValue) Then Return DecryptCodes.ngBadContent
                        meProductIndex = CType(CInt(sValue), Product)
                        bProduct = True
                    Case ngActivationDate : msActivationDate = sValue
                    Case ngExpirationDate : msExpirationDate = sValue
                    Case Else
                        If sName.StartsWith(ngLimitIndex) AndAlso IsNumeric(Mid(sName, Len(ngLimitIndex) + 1)) Then
                            Dim iLimit As Integer = CInt(Mid(sName, Len(ngLimitIndex) + 1))
                            If iLimit < 0 OrElse iLimit >= ZENRERODefinitions.ngLimitCount Then Return DecryptCodes.ngBadContent
                            mobjDefinitions.Limits(CType(iLimit, Limit)).LimitValue = If(sValue = ngUnlimited, String.Empty, sValue)
                        End If
                End Select
            Next sField
            If Not bProduct OrElse Not IsDate(msActivationDate) OrElse Not IsDate(msExpirationDate) Then Return DecryptCodes.ngBadContent
        Catch ex As Exception
            Return DecryptCodes.ngGeneralFailure
        End Try

        Return DecryptCodes.ngSuccess
    End Function

    ''' <summary>
    ''' True when the product has a stored licence that decrypts, is for that product and this
    ''' database, and today lies between its activation and expiration dates. The reason of a refusal
    ''' is kept for ProcessValidateID; three days before expiry a warning is shown once.
    ''' </summary>
    Public Function ValidateLicense(ByVal eProductIndex As Product) As Boolean
        Dim bValid As Boolean = False
        Dim oProduct As ZENREROProduct

        meProductIndexBeingValidated = eProductIndex
        If Not mbLicenseCached Then InitializeLicenseCache()

        oProduct = Nothing
        If eProductIndex >= 0 AndAlso eProductIndex < ZENRERODefinitions.ngProductCount Then oProduct = mobjDefinitions.Products(eProductIndex)

        If oProduct Is Nothing OrElse String.IsNullOrEmpty(oProduct.LicenseKey) Then
            SetLastError("There is no license for product " & CStr(eProductIndex) & ".")
        ElseIf DecryptLicense(oProduct.LicenseKey) <> DecryptCodes.ngSuccess Then
            SetLastError("The license for " & oProduct.ProductName & " is not valid.")
        ElseIf meProductIndex <> eProductIndex Then
            SetLastError("The license for " & oProduct.ProductName & " was issued for another product.")
        ElseIf msDatabaseName <> String.Empty AndAlso Not String.Equals(msDatabaseName, gcODBC.DBName, StringComparison.OrdinalIgnoreCase) Then
            SetLastError("The license for " & oProduct.ProductName & " was issued for another database.")
        ElseIf Today < CDate(msActivationDate) Then
            SetLastError("The license for " & oProduct.ProductName & " is not active yet.")
        ElseIf Today > CDate(msExpirationDate) Then
            SetLastError("The license for " & oProduct.ProductName & " has expired.")
        Else
            bValid = True
            If Not mbExpirationWarning AndAlso DateDiff(DateInterval.Day, Today, CDate(msExpirationDate)) <= 3 Then
                mbExpirationWarning = True
                gcMisc.ShowMessageBox("The license for " & oProduct.ProductName & " expires on " & msExpirationDate & ".", MsgBoxStyle.Exclamation, ngMessageBoxTitle)
            End If
        End If

        If oProduct IsNot Nothing Then
            oProduct.Validated = True
            oProduct.ValidLicense = bValid
        End If
        meLastProductIndex = eProductIndex
        mbLastLicenseValid = bValid
        Return bValid
    End Function

    ''' <summary>
    ''' True when the product is licensed and sID is one of the IDs recorded against the limit
    ''' (license_detail); workstation limits take the station name as ID.
    ''' </summary>
    Public Function ValidateID(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit, ByVal sID As String) As Boolean
        If Not ValidateLicense(eProductIndex) Then Return False

        If gcODBC.GetDataBaseClient().ExecuteScalar("select count(*) from license_detail where product_id = @product_id and limit_id = @limit_id and detail_id = @detail_id", _
                New GalraNo.Data.SmartParam("@product_id", CInt(eProductIndex)), New GalraNo.Data.SmartParam("@limit_id", CInt(eLimitIndex)), _
                New GalraNo.Data.SmartParam("@detail_id", sID)) > 0 Then Return True
        SetLastError("ID " & sID & " is not licensed for " & mobjDefinitions.Limits(eLimitIndex).LimitName & ".")
        Return False
    End Function

    ''' <summary>
    ''' The sign-on check: the product must be licensed and the user one of its licensed users, and
    ''' the enterprise and practice within the product's enterprise and practice limits.
    ''' </summary>
    Public Function ValidateLoginInfo(ByVal eProductIndex As Product, ByVal sUserID As String, ByVal sEnterpriseID As String, ByVal sPracticeID As String) As ValidateLoginInfoMsg
        If Not ValidateLicense(eProductIndex) Then Return ValidateLoginInfoMsg.ngValidateLoginInfoMsgInvalidLicense

        Dim sLimits As String = mobjDefinitions.Products(eProductIndex).ProductLimits
        For i As Integer = 0 To ZENRERODefinitions.ngLimitCount - 1
            If LimitUsed(CType(i, Limit), sLimits) Then
                Dim sID As String = String.Empty
                Select Case mobjDefinitions.Limits(CType(i, Limit)).LimitType
                    Case LimitType.ngUser : sID = sUserID
                    Case LimitType.ngEnterprise : sID = sEnterpriseID
                    Case LimitType.ngPractice : sID = sPracticeID
                End Select
                If sID <> String.Empty AndAlso mobjDefinitions.Limits(CType(i, Limit)).LimitValue <> String.Empty Then
                    If Not ValidateID(eProductIndex, CType(i, Limit), sID) Then Return ValidateLoginInfoMsg.ngValidateLoginInfoMsgInvalidLimits
                End If
            End If
        Next i

        Return ValidateLoginInfoMsg.ngValidateLoginInfoMsgSuccess
    End Function

    ''' <summary>Shows the reason of a failed ValidateLoginInfo.</summary>
    Public Sub ProcessValidateLoginInfo(ByVal eValidate As ValidateLoginInfoMsg)
        If eValidate <> ValidateLoginInfoMsg.ngValidateLoginInfoMsgSuccess Then
            gcMisc.ShowMessageBox(msLastError, MsgBoxStyle.Critical, ngMessageBoxTitle)
        End If
    End Sub

    Private Function GetLicenseDetailSQL(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit) As String
        Return "select count(*) from license_detail where product_id = " & CStr(CInt(eProductIndex)) & " and limit_id = " & CStr(CInt(eLimitIndex))
    End Function

    Private Function GetAddLicenseDetailSQL(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit, ByVal sID As String) As String
        Return "insert into license_detail (product_id, limit_id, detail_id) values (" & CStr(CInt(eProductIndex)) & ", " & CStr(CInt(eLimitIndex)) & ", '" & EscapeSQL(sID) & "')"
    End Function

    Private Function GetDeleteLicenseDetailSQL(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit, ByVal sID As String) As String
        Return "delete from license_detail where product_id = " & CStr(CInt(eProductIndex)) & " and limit_id = " & CStr(CInt(eLimitIndex)) & " and detail_id = '" & EscapeSQL(sID) & "'"
    End Function

    Private Sub SetLastError(ByVal sError As String)
        msLastError = sError
        msAllErrors = msAllErrors & sError & vbNewLine
    End Sub

End Class
